' Opens MySQL access to the sms_desconocidos table and updates the estadisticas_estaciones schema.
' The first function either runs a read query, ordered by fecha, or starts a transaction for
' writing. It keeps the connection, command, reader or transaction on the caller's BaseDatos_MySQL
' object and returns that object inside a bd.valores_devueltos_funcion_bd with two status flags.
' Failures are written to the error log, and an alarm email is sent at most once per hour.
' Attempts repeat every 30 seconds while the error text mentions a timeout. The second function
' runs column changes on a connection the caller has already opened.
Imports System.Threading
Imports MySqlConnector

Partial Module bd_mysql


    ''' <summary>
    ''' A non-empty consulta is run exactly as given and no date parameters are bound. Otherwise, in
    ''' read mode, rows are filtered by fecha only when fecha1 is set. In write mode no command text
    ''' is set, and the caller gets an open transaction already attached to SQLcommand.
    ''' </summary>
    Public Async Function abrir_sms_desconocidos_MySQL(ByVal base_datos As BaseDatos_MySQL, ByVal escritura As bd.LecturaEscritura, _
                                                 Optional ByVal ordenacion As bd.MetodoOrdenacionBD = bd.MetodoOrdenacionBD.PrimeroMasAntiguo, _
                                                 Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "00:00:00", _
                                                 Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "00:00:00", _
                                                 Optional ByVal consulta As String = "") As Task(Of bd.valores_devueltos_funcion_bd)


        Dim hay_resultados As Boolean = False

        Dim sql_texto_consulta As String = ""
        Dim sacar_mensaje_error As Boolean = True
        Dim string_orden As String
        Dim texto_fecha1 As String
        Dim texto_fecha2 As String

        ' Any ordering value other than PrimeroMasAntiguo gives descending order.
        If ordenacion = bd.MetodoOrdenacionBD.PrimeroMasAntiguo Then
            string_orden = "ASC"
        Else
            string_orden = "DESC"
        End If

        If consulta <> "" Then
            sql_texto_consulta = consulta
        Else
            If escritura = bd.LecturaEscritura.Lectura Then
                If fecha1 <> "" Then
                    ' Dates must be dd/mm/yyyy: characters 7–10, 4–5 and 1–2 become year, month
                    ' and day. For example, "dd/mm/yyyy" with hora1 "00:00:00" becomes "yyyy-mm-dd
                    ' 00:00:00.000". fecha2 is read only here, so it must use the same format
                    ' whenever fecha1 is given.
                    texto_fecha1 = Mid(fecha1, 7, 4) + "-" + Mid(fecha1, 4, 2) + "-" + Mid(fecha1, 1, 2) + " " + hora1 + ".000"
                    texto_fecha2 = Mid(fecha2, 7, 4) + "-" + Mid(fecha2, 4, 2) + "-" + Mid(fecha2, 1, 2) + " " + hora2 + ".000"
                    ' BETWEEN includes both limits, so rows stamped exactly at fecha1 or fecha2
                    ' are returned.
                    sql_texto_consulta = "SELECT texto_sms, fecha, numero_telefono FROM sms_desconocidos where fecha BETWEEN @fecha1 AND @fecha2 ORDER BY fecha " + string_orden
                Else
                    sql_texto_consulta = "SELECT texto_sms, fecha, numero_telefono FROM sms_desconocidos ORDER BY fecha " + string_orden
                End If
            End If
        End If

        ' cerrar_consulta ends the retry loop. acceso_bd_correcto is cleared only when a read
        ' fails in a way that is not retried.
        Dim cerrar_consulta As Boolean = False
        Dim acceso_bd_correcto As Boolean = True

        Do While cerrar_consulta = False

            Try

                Try
                    ' Each attempt builds a new connection, so a retry after
                    ' cerrar_base_datos_MySQL starts from a fresh state.
                    base_datos.SQLconnect = New MySqlConnection(cadena_conexion_mysql)
                    Await base_datos.SQLconnect.OpenAsync.ConfigureAwait(False)
                    base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand
                    If escritura = bd.LecturaEscritura.Lectura Then
                        base_datos.SQLcommand.CommandText = sql_texto_consulta
                        If consulta = "" AndAlso fecha1 <> "" Then
                            base_datos.SQLcommand.Parameters.AddWithValue("@fecha1", texto_fecha1)
                            base_datos.SQLcommand.Parameters.AddWithValue("@fecha2", texto_fecha2)
                        End If
                        Try
                            base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync.ConfigureAwait(False)
                            ' The reader is advanced once here, so when rows exist the caller
                            ' receives it already positioned on the first row.
                            Await base_datos.SQLreader.ReadAsync.ConfigureAwait(False)
                            Try
                                hay_resultados = base_datos.SQLreader.HasRows
                            Catch ex As Exception
                                hay_resultados = False
                                acceso_bd_correcto = False
                            End Try
                            cerrar_consulta = True
                        Catch ex As Exception
                            ' sacar_mensaje_error is cleared after the first failure, so repeated
                            ' timeouts log and email only once per call.
                            If sacar_mensaje_error = True Then
                                addtoErrorlog(ex.ToString + vbCrLf & "Cadena de consulta: " + sql_texto_consulta)

                                Try
                                    Dim email_incidence As String
                                    email_incidence = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                                    If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then
                                        ' The one-hour throttle uses a timestamp stored on
                                        ' InstanciaCommsServer. It is shared by every caller that
                                        ' sends database incidence emails, so an email from
                                        ' elsewhere also suppresses this one.
                                        If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString & vbCrLf & "Cadena de consulta: " & sql_texto_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "MySQL Error")
                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                Catch ex2 As Exception

                                End Try
                            End If
                            sacar_mensaje_error = False
                            ' Errors whose text contains "Timeout" keep cerrar_consulta False so
                            ' the loop retries. Any other error ends the loop with hay_resultados
                            ' False and acceso_bd_correcto False.
                            cerrar_consulta = Not ex.ToString.Contains("Timeout")
                            If cerrar_consulta Then
                                acceso_bd_correcto = False
                            End If
                            cerrar_base_datos_MySQL(base_datos)
                        End Try
                    Else
                        Try
                            ' On success the write path reports hay_resultados True even though no
                            ' statement has run yet.
                            base_datos.transaccion = base_datos.SQLconnect.BeginTransaction
                            base_datos.SQLcommand.Transaction = base_datos.transaccion
                            hay_resultados = True
                            cerrar_consulta = True
                        Catch ex As Exception
                            If sacar_mensaje_error = True Then
                                addtoErrorlog(ex.ToString)

                                Try
                                    Dim email_incidence As String
                                    email_incidence = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                                    If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then
                                        If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString, Lang.Translate("Aviso de incidencia en ZeusServer"), "MySQL Error")
                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                Catch ex2 As Exception

                                End Try
                            End If
                            sacar_mensaje_error = False
                            ' A non-timeout error here ends the loop with hay_resultados False,
                            ' but acceso_bd_correcto is left unchanged.
                            cerrar_consulta = Not ex.ToString.Contains("Timeout")
                        End Try
                    End If
                Catch ex As Exception
                    ' This catch handles failures in opening the connection or creating the
                    ' command. It never sets cerrar_consulta, so such failures are retried every
                    ' 30 seconds with no limit.
                    If sacar_mensaje_error = True Then
                        addtoErrorlog(ex.ToString + vbCrLf & "Cadena de consulta: " + sql_texto_consulta)

                        Try
                            Dim email_incidence As String
                            email_incidence = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                            If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then
                                If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString & vbCrLf & "Cadena de consulta: " & sql_texto_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "MySQL Error")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            End If
                        Catch ex2 As Exception

                        End Try
                    End If
                    sacar_mensaje_error = False
                    cerrar_base_datos_MySQL(base_datos)
                End Try

            Finally
                ' Thread.Sleep holds the running thread for the whole 30-second wait between
                ' attempts.
                If cerrar_consulta = False Then
                    Thread.Sleep(30000)
                End If
            End Try
        Loop

        ' base_datos is returned even after failures, so callers must check the two flags before
        ' using its reader or transaction.
        Dim valores_devueltos As New bd.valores_devueltos_funcion_bd

        valores_devueltos.base_datos = base_datos
        valores_devueltos.hay_resultados = hay_resultados
        valores_devueltos.acceso_bd_correcto = acceso_bd_correcto

        Return valores_devueltos

    End Function


    ''' <summary>
    ''' Applies three ALTER TABLE statements in a fixed order on the caller's open connection. Each
    ''' statement's error is caught and discarded on its own, so a change that cannot be applied
    ''' does not stop the later ones, and the function can be run repeatedly.
    ''' </summary>
    Public Async Function actualizar_estructura_bd_estadisticas_MySQL(ByVal SQLconnect As MySqlConnection) As Task(Of bd.valores_devueltos_funcion_bd)
        Try
            Dim SQLcommand As MySqlCommand
            SQLcommand = SQLconnect.CreateCommand

            Try
                ' Adds nueva_conexion as a non-null flag defaulting to 0, so existing rows get 0.
                SQLcommand.CommandText = "ALTER TABLE estadisticas_estaciones ADD nueva_conexion tinyint(1) NOT NULL default 0;"
                Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception

            End Try
            SQLcommand.Dispose()

            SQLcommand = New MySqlCommand
            SQLcommand = SQLconnect.CreateCommand
            Try
                ' Drops the N_ORDEN column.
                SQLcommand.CommandText = "ALTER TABLE estadisticas_estaciones DROP N_ORDEN;"
                Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception

            End Try
            SQLcommand.Dispose()

            SQLcommand = New MySqlCommand
            SQLcommand = SQLconnect.CreateCommand
            Try
                ' Adds comentarios as a nullable varchar(300) column.
                SQLcommand.CommandText = "ALTER TABLE estadisticas_estaciones ADD comentarios varchar(300);"
                Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception

            End Try
            SQLcommand.Dispose()

        Catch ex As Exception
            ' Only errors outside the individual statements, such as from CreateCommand, reach the
            ' log.
            addtoErrorlog(ex.ToString)
        End Try

        ' The result wraps the given connection in a new BaseDatos_MySQL and always reports both
        ' flags as True, whatever happened above.
        Dim valores_devueltos As New bd.valores_devueltos_funcion_bd

        Dim base_datos As New BaseDatos_MySQL
        base_datos.SQLconnect = SQLconnect
        valores_devueltos.base_datos = base_datos
        valores_devueltos.hay_resultados = True
        valores_devueltos.acceso_bd_correcto = True

        Return valores_devueltos
    End Function

End Module
