' Brings the MySQL SMS and sms_desconocidos tables up to a newer layout by running DELETE and
' ALTER statements on a connection the caller has already opened, then wraps that same connection
' in a result object. Each statement runs in its own Try, so an error such as a column or
' constraint that already exists does not stop the steps after it, and the function can be run
' again on an upgraded database. Many of these errors are dropped without being logged. Both
' functions set the success flags to True whatever the statements did.
Option Strict On
Imports System.Data.SQLite
Imports MySqlConnector


Partial Module bd_mysql


#Region "fUNCIONES SERVICIO SMS"

    ''' <summary>
    ''' Removes duplicate Dato rows first, then adds a unique constraint on Dato, then adds five
    ''' columns to SMS.
    ''' </summary>
    Public Async Function actualizar_estructura_bd_sms_MySQL(SQLconnect As MySqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim SQLcommand As MySqlCommand

        If 1 = 1 Then

            ' Entre 0.1 y 0.5 versión 5.8.5 -- 2023.03.12


            If 1 = 1 Then

                Try
                    SQLcommand = New MySqlCommand
                    SQLcommand = SQLconnect.CreateCommand
                    ' A timeout of zero lets the self-join delete run as long as it needs to on a
                    ' large table.
                    SQLcommand.CommandTimeout = 0

                    ' ELIMINAMOS RECORDS DUPLICADOS
                    SQLcommand.CommandText = "DELETE t1 FROM SMS t1 INNER JOIN SMS t2 WHERE t1.Dato = t2.Dato AND t1.N_ORDEN < t2.N_ORDEN;"

                    ' For each Dato, only the row with the highest N_ORDEN is kept; for example,
                    ' rows (N_ORDEN 3, 'x') and (7, 'x') lose row 3.
                    Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
                    SQLcommand.Dispose()
                Catch ex As Exception
                    addtoErrorlog(ex.ToString)
                End Try


                Try
                    SQLcommand = New MySqlCommand
                    SQLcommand = SQLconnect.CreateCommand

                    ' CREAMOS INDICE RECORDS DUPLICADOS
                    SQLcommand.CommandText = "ALTER TABLE SMS ADD CONSTRAINT unique_dato UNIQUE (Dato);"

                    ' This can only succeed once no duplicates remain, so it must run after the
                    ' delete; on a later run it fails because the constraint exists, and that
                    ' error is not logged.
                    Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
                    SQLcommand.Dispose()
                Catch ex As Exception
                End Try

            End If
            ' fin entre 0.1 y 0.5 versión 5.8.5 

        End If

        If 1 = 1 Then
            Try
                SQLcommand = New MySqlCommand
                SQLcommand = SQLconnect.CreateCommand

                ' Each ALTER has its own inner Try, so an existing column does not skip the
                ' others; the outer handler logs only failures outside these, such as
                ' CreateCommand.
                Try
                    SQLcommand.CommandText = "ALTER TABLE SMS ADD Fecha_reconocida datetime;"
                    Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
                Catch ex As Exception
                End Try
                SQLcommand.Dispose()

                SQLcommand = New MySqlCommand
                SQLcommand = SQLconnect.CreateCommand

                Try
                    ' Rows that already exist get the fixed marker default, since the column is
                    ' NOT NULL.
                    SQLcommand.CommandText = "ALTER TABLE SMS ADD reconocida_por varchar(100) NOT NULL DEFAULT '$$_ZEUS__$$';"
                    Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
                Catch ex2 As Exception
                End Try
                SQLcommand.Dispose()

                SQLcommand = New MySqlCommand
                SQLcommand = SQLconnect.CreateCommand

                Try
                    SQLcommand.CommandText = "ALTER TABLE SMS ADD Fecha_cerrada datetime;"
                    Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
                Catch ex1 As Exception
                End Try
                SQLcommand.Dispose()

                SQLcommand = New MySqlCommand
                SQLcommand = SQLconnect.CreateCommand

                Try
                    SQLcommand.CommandText = "ALTER TABLE SMS ADD cerrada_por varchar(100) NOT NULL DEFAULT '$$_ZEUS__$$';"
                    Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
                Catch ex1 As Exception
                End Try
                SQLcommand.Dispose()

                SQLcommand = New MySqlCommand
                SQLcommand = SQLconnect.CreateCommand

                Try
                    SQLcommand.CommandText = "ALTER TABLE SMS ADD comentarios varchar(900) NOT NULL DEFAULT '';"
                    Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
                Catch ex1 As Exception
                End Try
                SQLcommand.Dispose()

            Catch ex As Exception
                addtoErrorlog(ex.ToString)
            End Try
        End If

        ' The result reuses the caller's connection, so the caller can keep working on it.
        Dim resultado As New bd.valores_devueltos_funcion_bd

        With resultado
            .base_datos = New BaseDatos_MySQL With {.SQLconnect = SQLconnect}
            .hay_resultados = True
            .acceso_bd_correcto = True
        End With

        Return resultado

    End Function


    ''' <summary>
    ''' Drops the N_ORDEN column from sms_desconocidos; once it is gone, the error on later runs is
    ''' ignored.
    ''' </summary>
    Public Async Function actualizar_estructura_bd_sms_desconocidos_MySQL(SQLconnect As MySqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)


        If 1 = 1 Then

            Try
                Dim SQLcommand2 As MySqlCommand = SQLconnect.CreateCommand()

                Try
                    SQLcommand2.CommandText = "ALTER TABLE sms_desconocidos DROP N_ORDEN;"
                    Await SQLcommand2.ExecuteNonQueryAsync.ConfigureAwait(False)
                Catch ex As Exception
                End Try

                SQLcommand2.Dispose()

            Catch ex As Exception
                addtoErrorlog(ex.ToString)
            End Try

        End If

        Dim resultado As New bd.valores_devueltos_funcion_bd

        With resultado
            .base_datos = New BaseDatos_MySQL With {.SQLconnect = SQLconnect}
            .hay_resultados = True
            .acceso_bd_correcto = True
        End With

        Return resultado

    End Function
#End Region


End Module
