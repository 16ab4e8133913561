' Brings the SMS and sms_desconocidos tables of a SQL Server database to a newer layout by running
' a fixed series of statements on a connection the caller has already opened. Each statement runs
' in its own command inside its own Try, so a failure, such as a column or constraint that already
' exists, is caught and the next statement still runs. Because of this, the functions can run
' again on a database that was already updated. Both functions return the same connection wrapped
' in valores_devueltos_funcion_bd and report success whatever the individual statements did.
Imports System.Data.SqlClient



Partial Module bd_sqlserver

    ''' <summary>
    ''' Each step keeps its exception in its own local and does not rethrow it, so the result never
    ''' depends on which steps failed.
    ''' </summary>
    Async Function actualizar_estructura_bd_sms_SQLServer(ByVal SQLconnect As SqlClient.SqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim SQLcommand As SqlClient.SqlCommand
        Dim ex_, ex_2, ex_3, ex_4, ex_5, ex_6_1, ex_7_1 As Exception

        '(5.0.0.0)
        SQLcommand = SQLconnect.CreateCommand
        ' A timeout of 0 removes the time limit so the duplicate delete is not cut off on a large
        ' table; later commands keep the default timeout.
        SQLcommand.CommandTimeout = 0
        Try
            'eliminar duplicados
            SQLcommand.CommandText = "DELETE FROM SMS FROM SMS INNER JOIN SMS b ON SMS.Dato = b.Dato AND SMS.N_ORDEN < b.N_ORDEN;"
            ' The self-join deletes every row whose Dato also appears in a row with a higher
            ' N_ORDEN. For example, rows with Dato 'x' and N_ORDEN 1, 4 and 7 lose 1 and 4 and
            ' keep 7. This must run before the UNIQUE constraint, which would fail while
            ' duplicates exist.
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
        Catch ex_exec1 As Exception
            ex_ = ex_exec1
        End Try
        SQLcommand.Dispose()

        SQLcommand = New SqlClient.SqlCommand
        SQLcommand = SQLconnect.CreateCommand
        Try
            SQLcommand.CommandText = "ALTER TABLE SMS ADD CONSTRAINT unique_dato UNIQUE(Dato);"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
        Catch ex_exec1 As Exception
            ex_2 = ex_exec1
        End Try
        SQLcommand.Dispose()

        SQLcommand = New SqlClient.SqlCommand
        SQLcommand = SQLconnect.CreateCommand
        Try
            SQLcommand.CommandText = "ALTER TABLE SMS ADD Fecha_reconocida datetime;"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
        Catch ex_exec1 As Exception
            ex_3 = ex_exec1
        End Try
        SQLcommand.Dispose()

        SQLcommand = New SqlClient.SqlCommand
        SQLcommand = SQLconnect.CreateCommand
        Try
            ' NOT NULL with a default fills rows that already exist with that default, so the
            ' column can be added to a table that has data.
            SQLcommand.CommandText = "ALTER TABLE SMS ADD reconocida_por varchar(100) not null default '$$_ZEUS__$$';"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
        Catch ex_exec1 As Exception
            ex_4 = ex_exec1
        End Try
        SQLcommand.Dispose()

        SQLcommand = New SqlClient.SqlCommand
        SQLcommand = SQLconnect.CreateCommand
        Try
            SQLcommand.CommandText = "ALTER TABLE SMS ADD Fecha_cerrada datetime;"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
        Catch ex_exec1 As Exception
            ex_5 = ex_exec1
        End Try
        SQLcommand.Dispose()

        SQLcommand = New SqlClient.SqlCommand
        SQLcommand = SQLconnect.CreateCommand
        Try
            SQLcommand.CommandText = "ALTER TABLE SMS ADD cerrada_por varchar(100) not null default '$$_ZEUS__$$';"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
        Catch ex_exec1 As Exception
            ex_6_1 = ex_exec1
        End Try
        SQLcommand.Dispose()

        SQLcommand = New SqlClient.SqlCommand
        SQLcommand = SQLconnect.CreateCommand
        Try
            SQLcommand.CommandText = "ALTER TABLE SMS ADD comentarios varchar(900) not null default '';"
            Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
        Catch ex_exec1 As Exception
            ex_7_1 = ex_exec1
        End Try
        SQLcommand.Dispose()

        ' The result is built the same way whether or not any statement above failed.
        Dim valor_devuelto As New bd.valores_devueltos_funcion_bd
        With valor_devuelto
            .base_datos = New bd_sqlserver.BaseDatos_SQLServer
            .base_datos.SQLconnect = SQLconnect
        End With
        valor_devuelto.hay_resultados = True
        valor_devuelto.acceso_bd_correcto = True
        Return valor_devuelto
    End Function


    Async Function actualizar_estructura_bd_sms_desconocidos_SQLServer(ByVal SQLconnect As SqlClient.SqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim SQLcommand As SqlClient.SqlCommand
        Dim ex_, ex_2 As Exception

        ' A failed DROP COLUMN, for example when the column is already gone, is swallowed by the
        ' inner Try. Only errors outside it reach the error log.
        Try
            SQLcommand = SQLconnect.CreateCommand
            Try
                SQLcommand.CommandText = "ALTER TABLE sms_desconocidos DROP COLUMN N_ORDEN;"
                Await SQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            Catch ex_exec1 As Exception
                ex_ = ex_exec1
            End Try
            SQLcommand.Dispose()
        Catch ex_general As Exception
            ex_2 = ex_general
            addtoErrorlog(ex_2.ToString)
        End Try

        Dim valor_devuelto As New bd.valores_devueltos_funcion_bd
        With valor_devuelto
            .base_datos = New bd_sqlserver.BaseDatos_SQLServer
            .base_datos.SQLconnect = SQLconnect
        End With
        valor_devuelto.hay_resultados = True
        valor_devuelto.acceso_bd_correcto = True
        Return valor_devuelto
    End Function


End Module
