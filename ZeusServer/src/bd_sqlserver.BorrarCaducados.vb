' Deletes expired rows from one of six SQL Server tables, chosen by ModoBorrado, using a cutoff
' counted back from today. The function opens the matching database for writing through a
' mode-specific open helper and keeps the connection object that helper returns. It then runs the
' delete on that connection inside its transaction, closes it with cerrar_base_datos_SQLServer,
' and logs a finishing message. Historicos and Estadisticas delete through a temporary view that
' is created, deleted from and dropped in turn, while the other modes run a single parameterized
' DELETE. Errors raised while running the commands are logged rather than rethrown, and every
' return yields True.
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Web.Script.Serialization
Imports System.Security.Cryptography.X509Certificates
Imports SpreadsheetLight
Imports System.Data.SqlClient

Partial Module bd_sqlserver

#Region "INSERT"

    '*****************************************************
    'Borrar registros caducados en la base de datos
    '*****************************************************
    Async Function BorrarRegistrosBDCaducados_SQLServer(ModoBorrado As bd.ModoBorradoRegistrosCaducados, intervalo As Int16) As Task(Of Boolean)

        ' A fresh, unopened object that is passed to the open helper below and then replaced by
        ' the one the helper returns.
        Dim base_datos_SQLServer As New BaseDatos_SQLServer

        ' A zero or negative interval deletes nothing and opens no database, so the caller still
        ' gets True.
        If intervalo <= 0 Then
            Return True
        End If

        Dim hasta_fecha As Date
        ' Push devices count the interval in days and every other mode counts it in months, so
        ' intervalo = 3 gives a cutoff three days back for push devices and three months back for
        ' the rest.
        If ModoBorrado = bd.ModoBorradoRegistrosCaducados.DispositivosPush Then
            hasta_fecha = DateAdd(DateInterval.Day, -1 * intervalo, Today)
        Else
            hasta_fecha = DateAdd(DateInterval.Month, -1 * intervalo, Today)
        End If


        ' Today carries a midnight time, so the string always ends in 00:00:00.000 and only rows
        ' dated before the start of the cutoff day match. The colons are escaped so the culture's
        ' time separator is not substituted, and the compact yyyyMMdd form is read by SQL Server
        ' the same way under any language setting.
        Dim hasta_fechaString As String = hasta_fecha.ToString("yyyyMMdd HH\:mm\:ss.fff")

        Select Case ModoBorrado
            Case bd.ModoBorradoRegistrosCaducados.Historicos
                addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de Historicos")

                ' The open call hands back the object to use, so base_datos_SQLServer must be taken from its result
                ' and not kept from the New above.
                Dim result = Await abrir_historicos_SQLServer(base_datos_SQLServer, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", Nothing, "", True, "", "00:00:00", 0).ConfigureAwait(False)
                base_datos_SQLServer = result.base_datos
            Case bd.ModoBorradoRegistrosCaducados.SMS
                addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de SMS")

                Dim result = Await abrir_sms_SQLServer(base_datos_SQLServer, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", "", True).ConfigureAwait(False)
                base_datos_SQLServer = result.base_datos
            Case bd.ModoBorradoRegistrosCaducados.Estadisticas
                addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de estadisticas de estaciones")

                Dim result = Await abrir_estadisticas_SQLServer(base_datos_SQLServer, bd.LecturaEscritura.Escritura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").ConfigureAwait(False)
                base_datos_SQLServer = result.base_datos
            Case bd.ModoBorradoRegistrosCaducados.ComandosEncoladosEstaciones
                addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de estaciones para los comandos encolados a estaciones")

                ' The table name tells the stations open helper which table to open for writing.
                Dim result = Await abrir_estaciones_SQLServer(base_datos_SQLServer, bd.LecturaEscritura.Escritura, "comandos_encolados_estaciones").ConfigureAwait(False)
                base_datos_SQLServer = result.base_datos
            Case bd.ModoBorradoRegistrosCaducados.SMSDesconocidos
                addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de sms con formato desconocido")

                Dim result = Await abrir_sms_desconocidos_SQLServer(base_datos_SQLServer, bd.LecturaEscritura.Escritura, bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "00:00:00", "", "00:00:00", "").ConfigureAwait(False)
                base_datos_SQLServer = result.base_datos
            Case bd.ModoBorradoRegistrosCaducados.DispositivosPush
                addToSQLErrors("-- Iniciando borrado de registros caducados en la base de datos de dispositivos push")

                ' Push devices live in the users database, opened here on the
                ' dispositivosPushCliente table.
                Dim result = Await abrir_usuarios_SQLServer(base_datos_SQLServer, bd.LecturaEscritura.Escritura, "dispositivosPushCliente", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "").ConfigureAwait(False)
                base_datos_SQLServer = result.base_datos

        End Select

        Try

            ' The command must be bound to the transaction the open helper started, because
            ' ADO.NET rejects a command on a connection with a pending transaction unless the
            ' command is enlisted in it.
            Dim command As SqlCommand = base_datos_SQLServer.SQLconnect.CreateCommand()
            command.Transaction = base_datos_SQLServer.transaccion


            Select Case ModoBorrado
                Case bd.ModoBorradoRegistrosCaducados.Historicos
                    'para borrar la fila es mas rapido crear una vista y borrar despues las filas en la vista
                    command.CommandText = "create view vista_historicos_caducados as (SELECT * from Historicos where Fecha < '" & hasta_fechaString & "');"
                    ' A view definition cannot take parameters, so the cutoff is written into the
                    ' SQL text. Each step has its own Try, so if creating the view fails, the
                    ' error is logged and the following steps still run.
                    Try
                        Await command.ExecuteNonQueryAsync().ConfigureAwait(False)
                        command.Dispose()
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString)
                    End Try
                    ' The view selects from a single table, so deleting through it removes the
                    ' matching Historicos rows.
                    command.CommandText = "DELETE from vista_historicos_caducados"
                    Try
                        Await command.ExecuteNonQueryAsync().ConfigureAwait(False)
                        command.Dispose()
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString)
                    End Try
                    ' The drop is run by the shared execute further down. Leaving the view in
                    ' place would make the next create view with the same name fail.
                    command.CommandText = "drop view vista_historicos_caducados"
                Case bd.ModoBorradoRegistrosCaducados.SMS
                    ' The same formatted string is sent as a parameter rather than as a Date
                    ' value, so SQL Server converts it when comparing with Fecha.
                    command.CommandText = "DELETE FROM SMS WHERE Fecha < @hasta_fecha"
                    command.Parameters.AddWithValue("@hasta_fecha", hasta_fechaString)
                Case bd.ModoBorradoRegistrosCaducados.Estadisticas
                    'para borrar la fila es mas rapido crear una vista y borrar despues las filas en la vista
                    command.CommandText = "create view vista_estadisticas_caducadas_estaciones as (SELECT * from estadisticas_estaciones where Fecha < '" & hasta_fechaString & "');"
                    Try
                        Await command.ExecuteNonQueryAsync().ConfigureAwait(False)
                        command.Dispose()
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString)
                    End Try
                    ' This works the same way as the Historicos branch: deleting through the view
                    ' removes the rows from estadisticas_estaciones.
                    command.CommandText = "DELETE from vista_estadisticas_caducadas_estaciones"
                    Try
                        Await command.ExecuteNonQueryAsync().ConfigureAwait(False)
                        command.Dispose()
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString)
                    End Try
                    ' As with Historicos, the drop waits for the shared execute below so the view
                    ' name is free for the next run.
                    command.CommandText = "drop view vista_estadisticas_caducadas_estaciones"
                Case bd.ModoBorradoRegistrosCaducados.ComandosEncoladosEstaciones
                    command.CommandText = "DELETE from comandos_encolados_estaciones where fecha < @hasta_fecha"
                    command.Parameters.AddWithValue("@hasta_fecha", hasta_fechaString)
                Case bd.ModoBorradoRegistrosCaducados.SMSDesconocidos
                    command.CommandText = "DELETE from sms_desconocidos where fecha < @hasta_fecha"
                    command.Parameters.AddWithValue("@hasta_fecha", hasta_fechaString)
                Case bd.ModoBorradoRegistrosCaducados.DispositivosPush
                    command.CommandText = "DELETE from dispositivosPushCliente where Fecha < @hasta_fecha"
                    command.Parameters.AddWithValue("@hasta_fecha", hasta_fechaString)
            End Select

            ' This is the single execute point for the parameterized deletes and for dropping
            ' either view.
            Try
                Await command.ExecuteNonQueryAsync().ConfigureAwait(False)
                command.Dispose()
            Catch ex2 As Exception
                addtoErrorlog(ex2.ToString)
            End Try

        Catch ex As Exception
            ' The outer catch covers failures in creating or setting up the command, which happen
            ' before any inner Try is reached.
            addtoErrorlog(ex.ToString)
        End Try

        ' Because every exception above is caught, this close runs whatever happened to the
        ' delete.
        cerrar_base_datos_SQLServer(base_datos_SQLServer)

        ' Each finishing message mirrors the starting message logged for the same mode when the
        ' database was opened.
        Select Case ModoBorrado
            Case bd.ModoBorradoRegistrosCaducados.Historicos
                addToSQLErrors("-- Borrado de registros caducados en la base de datos de Historicos terminado")
            Case bd.ModoBorradoRegistrosCaducados.SMS
                addToSQLErrors("-- Borrado de registros caducados en la base de datos de SMS terminado")
            Case bd.ModoBorradoRegistrosCaducados.Estadisticas
                addToSQLErrors("-- Borrado de registros caducados en la base de datos de estadisticas de estaciones terminado")
            Case bd.ModoBorradoRegistrosCaducados.ComandosEncoladosEstaciones
                addToSQLErrors("-- Borrado de registros caducados en la base de datos de estaciones para los comandos encolados a estaciones terminado")
            Case bd.ModoBorradoRegistrosCaducados.SMSDesconocidos
                addToSQLErrors("-- Borrado de registros caducados en la base de datos de sms con formato desconocido terminado")
            Case bd.ModoBorradoRegistrosCaducados.DispositivosPush
                addToSQLErrors("-- Borrado de registros caducados en la base de datos de dispositivos push terminado")
        End Select

        ' True comes back even when a delete failed and was only logged, so callers cannot tell
        ' success from failure by this result.
        Return True

    End Function

#End Region

End Module
