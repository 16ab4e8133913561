' Opens a MySQL connection to the station statistics table and either runs a read query on
' estadisticas_estaciones or starts a transaction for writing. The SQL text is built once before
' the loop: it is either the caller's query or one assembled from an optional station name, an
' optional date range and an order direction. The loop then opens a connection, creates a command
' and either executes the query or begins a transaction. Timeouts and connection failures wait 30
' seconds and try again, while other errors end the loop. On success the connection, command,
' reader or transaction stays open inside base_datos, and the result flags are returned with it.
Imports System.Threading
Imports MySqlConnector
Partial Module bd_mysql

    ''' <summary>
    ''' Dates are read as dd/MM/yyyy text and hours as HH:mm:ss. A non-empty consulta replaces the
    ''' built query and binds no parameters. In write mode with no consulta, the query text stays
    ''' empty and only a transaction is opened.
    ''' </summary>
    Public Async Function abrir_estadisticas_MySQL(ByVal base_datos As BaseDatos_MySQL, ByVal escritura As LecturaEscritura, Optional ByVal nombre_estacion As String = "",
                                             Optional ByVal ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo,
                                             Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "00:00:00", Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "00:00:00", Optional ByVal consulta As String = "") As Task(Of valores_devueltos_funcion_bd)

        Dim hay_resultados As Boolean = False
        Dim cadena_consulta As String
        ' Logging and alert emails happen only for the first failure in a call; every error path
        ' sets this to False, so later retries fail silently.
        Dim envio_email As Boolean = True

        cadena_consulta = ""
        Dim sentido_ordenacion As String
        Dim cadena_fecha1 As String = "", cadena_fecha2 As String = ""

        ' Any value other than PrimeroMasAntiguo sorts newest first.
        If ordenacion = MetodoOrdenacionBD.PrimeroMasAntiguo Then
            sentido_ordenacion = "ASC"
        Else
            sentido_ordenacion = "DESC"
        End If


        If consulta <> "" Then
            cadena_consulta = consulta
        Else
            If escritura = LecturaEscritura.Lectura Then
                ' The date range is applied only when fecha1 is non-empty, and fecha2 is then
                ' reformatted in the same way.
                If fecha1 <> "" Then

                    ' Characters 7-10 give the year, 4-5 the month and 1-2 the day, so DD/MM/YYYY
                    ' with hour hh:mm:ss becomes "YYYY-MM-DD hh:mm:ss.000".
                    cadena_fecha1 = Mid(fecha1, 7, 4) + "-" + Mid(fecha1, 4, 2) + "-" + Mid(fecha1, 1, 2) + " " + hora1 + ".000"
                    cadena_fecha2 = Mid(fecha2, 7, 4) + "-" + Mid(fecha2, 4, 2) + "-" + Mid(fecha2, 1, 2) + " " + hora2 + ".000"

                    If nombre_estacion <> "" Then
                        ' The trailing AND joins the BETWEEN clause appended below, which starts
                        ' with a space.
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios FROM estadisticas_estaciones where Estacion = @estacion AND"
                    Else
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios FROM estadisticas_estaciones where"
                    End If


                    ' BETWEEN includes both ends, so rows stamped exactly at fecha2 hora2 are
                    ' returned.
                    cadena_consulta = cadena_consulta + " Fecha BETWEEN @fecha1 AND @fecha2 ORDER BY Fecha " + sentido_ordenacion


                Else

                    If nombre_estacion <> "" Then
                        ' Without fecha1 there is no time filter, and the whole history of the
                        ' station or table is read.
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios FROM estadisticas_estaciones where Estacion = @estacion"
                    Else

                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios FROM estadisticas_estaciones"

                    End If


                    cadena_consulta = cadena_consulta + " ORDER BY Fecha " + sentido_ordenacion

                End If

            End If
        End If

        Dim acceso_completado As Boolean = False
        Dim acceso_bd_correcto As Boolean = True
        While acceso_completado = False

            Try

                ' A new connection object is created on every pass, including retries after
                ' cerrar_base_datos_MySQL.
                base_datos.SQLconnect = New MySqlConnection(cadena_conexion_mysql)
                Await base_datos.SQLconnect.OpenAsync().ConfigureAwait(False)
                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand


                If escritura = LecturaEscritura.Lectura Then
                    base_datos.SQLcommand.CommandText = cadena_consulta
                    ' Parameters are bound only for queries built here, so a caller's query cannot
                    ' use @estacion, @fecha1 or @fecha2 through this function.
                    If consulta = "" Then
                        If nombre_estacion <> "" Then
                            base_datos.SQLcommand.Parameters.AddWithValue("@estacion", nombre_estacion)
                        End If
                        If fecha1 <> "" Then
                            base_datos.SQLcommand.Parameters.AddWithValue("@fecha1", cadena_fecha1)
                            base_datos.SQLcommand.Parameters.AddWithValue("@fecha2", cadena_fecha2)
                        End If
                    End If
                    ' The built queries list their columns, so this exact text can only arrive
                    ' through consulta. A timeout of 0 lets that full-table read run without a
                    ' command time limit.
                    If cadena_consulta = "SELECT * FROM estadisticas_estaciones" Then
                        base_datos.SQLcommand.CommandTimeout = 0
                    End If
                    Try


                        ' The reader is advanced once here, so if there is a row, the caller finds
                        ' it already current.
                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
                        Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)


                        Try
                            ' If HasRows throws, the call ends with no results and the access is
                            ' reported as failed.
                            hay_resultados = base_datos.SQLreader.HasRows
                        Catch ex As Exception
                            hay_resultados = False
                            ' This path and a query failing with a non-timeout error report
                            ' acceso_bd_correcto as False.
                            acceso_bd_correcto = False
                        End Try
                        acceso_completado = True

                    Catch ex As Exception

                        If envio_email = True Then

                            ' The query text is logged with the exception so that the failing SQL
                            ' can be identified.
                            addtoErrorlog(ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta)

                            Try
                                Dim email_address As String

                                ' The address is read from the application settings. It is used
                                ' only if it contains both "@" and ".".
                                email_address = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If Not email_address = "" Then
                                    If email_address.Contains("@") = True AndAlso email_address.Contains(".") = True Then
                                        'Si han pasado más de 1 hora entre el envio del lultimo email avisando de incidencias con la base de datos, volvemos a mandar el email.
                                        If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then

                                            ' The shared timestamp on InstanciaCommsServer limits
                                            ' these alerts to one per hour across all calls, not
                                            ' just within this call.
                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_address}), ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta,
                                                       Lang.Translate("Aviso de incidencia en ZeusServer", -1),
                                                       "MySQL Error", "", "", "", "", "", "")
                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                End If

                            Catch ex2 As Exception

                            End Try
                        End If
                        envio_email = False

                        ' Only errors whose text contains "Timeout" are retried. Any other error
                        ' ends the loop with hay_resultados False and acceso_bd_correcto False.
                        If Not (ex.ToString().Contains("Timeout")) Then
                            acceso_bd_correcto = False
                            acceso_completado = True
                        Else
                            ' The connection is closed so the next pass can reopen it. The Finally
                            ' block waits 30 seconds first because acceso_completado stays False.
                            cerrar_base_datos_MySQL(base_datos)
                            acceso_completado = False
                        End If

                    End Try

                Else
                    Try
                        ' In write mode the transaction is attached to the command. Neither commit
                        ' nor rollback happens here.
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction
                        base_datos.SQLcommand.Transaction = base_datos.transaccion

                        ' For writes, hay_resultados True means that the transaction is ready.
                        hay_resultados = True
                        acceso_completado = True
                    Catch ex As Exception

                        If envio_email = True Then

                            addtoErrorlog(ex.ToString)

                            Try
                                Dim email_address As String

                                email_address = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If Not email_address = "" Then
                                    If email_address.Contains("@") = True AndAlso email_address.Contains(".") = True Then
                                        'Si han pasado más de 1 hora entre el envio del lultimo email avisando de incidencias con la base de datos, volvemos a mandar el email.
                                        If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then

                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_address}), ex.ToString,
                                                       Lang.Translate("Aviso de incidencia en ZeusServer", -1),
                                                       "MySQL Error", "", "", "", "", "", "")
                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                        End If
                                    End If
                                End If

                            Catch ex2 As Exception

                            End Try
                        End If

                        envio_email = False

                        ' A non-timeout failure here ends the loop while acceso_bd_correcto
                        ' remains True, so only hay_resultados being False shows the failure.
                        If Not (ex.ToString().Contains("Timeout")) Then
                            acceso_completado = True
                        Else
                            acceso_completado = False
                        End If

                    End Try


                End If

            Catch ex As Exception

                ' Failures to open the connection or create the command land here. Because
                ' acceso_completado is never set on this path, every such failure is retried, with
                ' no limit on attempts.
                If envio_email = True Then

                    addtoErrorlog(ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta)

                    Try
                        Dim email_address As String

                        email_address = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                        If Not email_address = "" Then
                            If email_address.Contains("@") = True AndAlso email_address.Contains(".") = True Then
                                'Si han pasado más de 1 hora entre el envio del lultimo email avisando de incidencias con la base de datos, volvemos a mandar el email.
                                If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then

                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_address}), ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta,
                                               Lang.Translate("Aviso de incidencia en ZeusServer", -1),
                                               "MySQL Error", "", "", "", "", "", "")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            End If
                        End If

                    Catch ex2 As Exception

                    End Try
                End If
                envio_email = False

                ' Closes whatever was partly opened before the next attempt.
                cerrar_base_datos_MySQL(base_datos)
            Finally
                If acceso_completado = False Then
                    ' This blocks the current thread instead of awaiting a delay, and it runs
                    ' after every unfinished attempt.
                    Thread.Sleep(30000)
                End If

            End Try

        End While

        ' base_datos is returned with its open objects, so the caller reads from or commits
        ' through the same connection.
        Dim valores_retorno As New valores_devueltos_funcion_bd
        valores_retorno.base_datos = base_datos
        valores_retorno.hay_resultados = hay_resultados
        valores_retorno.acceso_bd_correcto = acceso_bd_correcto
        Return valores_retorno

    End Function
End Module
