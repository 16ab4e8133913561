' Runs a SQL Server maintenance pass over one connection. It switches the configured database to
' simple recovery, then rebuilds indexes on Historicos, SMS, canales_estaciones,
' tags_sinopticos_estaciones and vistas_canales_estaciones, in that order. Each step creates its
' own command. The first failure logs to logMantenimiento and addToSQLErrors, disposes the command
' and connection, returns False, and skips every later step. When redireccion_http contains the
' hosting host string, the Historicos rebuild is skipped and SMS gets only one index rebuilt.
Imports System.Data.SqlClient

Partial Module bd_sqlserver

    ''' <summary>
    ''' Groups the connection, reader, command, transaction and bulk-copy handles for one SQL Server
    ''' session; OptimizarBD_SQLServer below declares its own locals instead of using it.
    ''' </summary>
    Public Structure BaseDatos_SQLServer
      Public SQLconnect As SqlClient.SqlConnection
        Public SQLreader As SqlClient.SqlDataReader
        Public SQLcommand As SqlClient.SqlCommand
        Public transaccion As  SqlTransaction
        Public bulk_copy As SqlClient.SqlBulkCopy
    End Structure

    ''' <summary>
    ''' Returns True only after every statement has run and the connection is closed, and False at
    ''' the first statement that throws.
    ''' </summary>
    Public Async Function OptimizarBD_SQLServer() As Task(Of Boolean)

        Dim SQLconnect As SqlConnection
        SQLconnect = New SqlConnection(cadena_conexion_sqlserver)

        Await (SQLconnect.OpenAsync.ConfigureAwait(False))

        Dim SQLcommand As SqlCommand
        SQLcommand = SQLconnect.CreateCommand
        ' Zero removes the command timeout, so long ALTER DATABASE and REBUILD statements run
        ' until the server finishes instead of failing at the default limit.
        SQLcommand.CommandTimeout = 0

        Try
            ' Brackets the database name and doubles each closing bracket, so a name such as a]b
            ' becomes [a]]b] and is read as one identifier. Under simple recovery the log space
            ' can be reused after checkpoints, which keeps the log from growing during the
            ' rebuilds.
            SQLcommand.CommandText = "ALTER DATABASE [" & If(nombre_base_datos_sqlserver, "").Replace("]", "]]") & "] SET RECOVERY SIMPLE;"
            Await (SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False))
        
            SQLcommand.Dispose()
        Catch ex As Exception
            ' Each failure path disposes the command and connection itself, because the cleanup at
            ' the end of the function is never reached after an early Return False.
            logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            SQLcommand.Dispose()
            SQLconnect.Dispose()
            Return False

        End Try

        logMantenimiento.Enqueue(Lang.Translate("Iniciando regeneración de indices en la base de datos", -1))

        ' reconstruir los indices
        If Not (Not InstanciaCommsServer.redireccion_http Is Nothing AndAlso InstanciaCommsServer.redireccion_http <> "" AndAlso InstanciaCommsServer.redireccion_http.Contains("hosting.example")) Then

            Globales.addToSQLErrors(" -- Iniciando regeneración de indices de Historicos")
            ' A fresh command is needed for each step, since the previous one was disposed after
            ' its statement ran.
            SQLcommand = SQLconnect.CreateCommand
            SQLcommand.CommandTimeout = 0

            Try
                ' With ONLINE = OFF the rebuild runs offline, so the table stays locked until the
                ' statement ends.
                SQLcommand.CommandText = "alter index ALL on Historicos REBUILD WITH (ONLINE = OFF);"
                Await (SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False))
                SQLcommand.Dispose()

            Catch ex As Exception

                logMantenimiento.Enqueue("ERROR: " & ex.ToString)
                addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
                SQLcommand.Dispose()
                SQLconnect.Dispose()
                Return False

            End Try

        End If

        Globales.addToSQLErrors(" -- Iniciando regeneración de indices de SMS")
        SQLcommand = SQLconnect.CreateCommand
        SQLcommand.CommandTimeout = 0

        Try

            ' Uses the same host test as the Historicos check: on the hosting setup only IndiceSMS
            ' is rebuilt, and everywhere else all SMS indexes are.
            If Not InstanciaCommsServer.redireccion_http Is Nothing AndAlso InstanciaCommsServer.redireccion_http <> "" AndAlso InstanciaCommsServer.redireccion_http.Contains("hosting.example") Then
                SQLcommand.CommandText = "alter index IndiceSMS on SMS REBUILD WITH (ONLINE = OFF);"
            Else
                SQLcommand.CommandText = "alter index ALL on SMS REBUILD WITH (ONLINE = OFF);"
            End If

            Await (SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False))
            SQLcommand.Dispose()
        Catch ex As Exception
            logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            SQLcommand.Dispose()
            SQLconnect.Dispose()
            Return False

        End Try


        Globales.addToSQLErrors(" -- Iniciando regeneración de indices de canales_estaciones")
        SQLcommand = SQLconnect.CreateCommand
        SQLcommand.CommandTimeout = 0

        Try
            SQLcommand.CommandText = "alter index ALL on canales_estaciones REBUILD WITH (ONLINE = OFF);"
            Await (SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False))
            SQLcommand.Dispose()
        Catch ex As Exception
            logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            SQLcommand.Dispose()
            SQLconnect.Dispose()
            Return False

        End Try


        Globales.addToSQLErrors(" -- Iniciando regeneración de indices de tags_sinopticos_estaciones")
        SQLcommand = SQLconnect.CreateCommand
        SQLcommand.CommandTimeout = 0

        Try
            SQLcommand.CommandText = "alter index ALL on tags_sinopticos_estaciones REBUILD WITH (ONLINE = OFF);"
            Await (SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False))
            SQLcommand.Dispose()
        Catch ex As Exception
            logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            SQLcommand.Dispose()
            SQLconnect.Dispose()
            Return False

        End Try

        Globales.addToSQLErrors(" -- Iniciando regeneración de indices de vistas_canales_estaciones")
        SQLcommand = SQLconnect.CreateCommand
        SQLcommand.CommandTimeout = 0

        Try
            SQLcommand.CommandText = "alter index ALL on vistas_canales_estaciones REBUILD WITH (ONLINE = OFF);"
            Await (SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False))
            SQLcommand.Dispose()
        Catch ex As Exception
            logMantenimiento.Enqueue("ERROR: " & ex.ToString)
            addToSQLErrors(" -- ERROR MANTENIMIENTO BD: " & ex.ToString)
            SQLcommand.Dispose()
            SQLconnect.Dispose()
            Return False
        End Try

        logMantenimiento.Enqueue(Lang.Translate("Regeneración de indices terminada", -1))
        addToSQLErrors(" -- Regeneración de indices terminada")

        ' Close errors are swallowed, so the function still returns True once all the rebuilds
        ' have succeeded.
        Try
            SQLconnect.Close()
            SQLconnect.Dispose()
        Catch ex As Exception

        End Try


        Try

            ' This command was already disposed inside its Try block; the Try here keeps a second
            ' Dispose from affecting the result.
            SQLcommand.Dispose()
        Catch ex As Exception
        End Try

        Return True


    End Function

End Module
