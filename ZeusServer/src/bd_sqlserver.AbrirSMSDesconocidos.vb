' Opens SQL Server access to the sms_desconocidos table in one of two ways: it runs a read query
' for those SMS, optionally between two date-times and ordered by fecha, or it begins an explicit
' transaction for writing. The open connection, command, reader or transaction goes back to the
' caller inside a valores_devueltos_funcion_bd, to be used and later closed. Failures are logged
' and retried in a loop whose pauses depend on the error text. From the second failed attempt on,
' they are also reported by incidence email at most once an hour. A second function applies three
' schema changes to estadisticas_estaciones on an already open connection.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Runtime.CompilerServices

Partial Module bd_sqlserver

    ''' <summary>
    ''' Entrega una table con los SMS de desconocidos que cumplen los criterios para pasarle desde un bind_source
    ''' </summary>
    ''' <param name="base_datos"></param>
    ''' <param name="escritura"></param>
    ''' <param name="ordenacion"></param>
    ''' <param name="fecha1"></param>
    ''' <param name="hora1"></param>
    ''' <param name="fecha2"></param>
    ''' <param name="hora2"></param>
    ''' <returns></returns>
    <DebuggerStepThrough()>
    Async Function abrir_sms_desconocidos_SQLServer(base_datos As BaseDatos_SQLServer, escritura As LecturaEscritura, Optional ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo, Optional fecha1 As String = "", Optional hora1 As String = "00:00:00", Optional fecha2 As String = "", Optional hora2 As String = "00:00:00", Optional consulta As String = "") As Task(Of valores_devueltos_funcion_bd)


        ' hay_resultados becomes True after a read that found rows or after a transaction starts,
        ' but acceso_bd_correcto is set True only on the read path, so on the write path success
        ' shows through hay_resultados alone.
        Dim hay_resultados As Boolean = False ' contendra el valor devuelto por la funcion
        Dim cadena_consulta As String = ""
        Dim primer_intento As Boolean = True
        Dim tipo_ordenacion As String
        Dim fecha_desde_compuesta As String = ""
        Dim fecha_hasta_compuesta As String = ""
        Dim acceso_bd_correcto As Boolean
        Dim bucle_interno As Boolean

        ' Any ordering other than PrimeroMasAntiguo sorts newest first.
        If ordenacion = MetodoOrdenacionBD.PrimeroMasAntiguo Then
            tipo_ordenacion = "ASC"
        Else
            tipo_ordenacion = "DESC"
        End If

        ' A caller-supplied consulta replaces the built query and runs without parameters; in
        ' write mode with no consulta, cadena_consulta stays empty because that path only opens a
        ' transaction.
        If consulta <> "" Then
            cadena_consulta = consulta
        Else
            If escritura = LecturaEscritura.Lectura Then
                If fecha1 <> "" Then
                    'SQLServer espera las fechas escritas como "YYYYMMDD HH:MM:SS.000"
                    fecha_desde_compuesta = Mid(fecha1, 7, 4) + Mid(fecha1, 4, 2) + Mid(fecha1, 1, 2) + " " + hora1 + ".000"
                    ' fecha1 and fecha2 must be laid out as DD/MM/YYYY: characters 7-10 give the
                    ' year, 4-5 the month and 1-2 the day, so "DD/MM/YYYY" with hora "hh:mm:ss"
                    ' becomes "YYYYMMDD hh:mm:ss.000". fecha2 is read only when fecha1 is
                    ' non-empty, so a range needs both.
                    fecha_hasta_compuesta = Mid(fecha2, 7, 4) + Mid(fecha2, 4, 2) + Mid(fecha2, 1, 2) + " " + hora2 + ".000"
                    ' The dates are bound as parameters, while the ordering word is concatenated,
                    ' and that word can only be ASC or DESC.
                    cadena_consulta = "SELECT texto_sms, fecha, numero_telefono FROM sms_desconocidos where fecha BETWEEN @fecha_desde AND @fecha_hasta ORDER BY fecha " + tipo_ordenacion
                Else
                    cadena_consulta = "SELECT texto_sms, fecha, numero_telefono FROM sms_desconocidos ORDER BY fecha " + tipo_ordenacion
                End If
            End If
        End If

        acceso_bd_correcto = False
        bucle_interno = False

        ' The loop ends only when bucle_interno turns True, either on success or on a read or
        ' transaction error not recognised as a timeout. Errors caught by the outer Try, such as
        ' failing to open the connection, never set it, so those retry every 30 seconds without
        ' limit.
        Do While Not bucle_interno 'bucle_interno

            Try

                ' Each pass puts a fresh connection on the shared base_datos; on the retry paths
                ' the previous one was closed by cerrar_base_datos_SQLServer.
                base_datos.SQLconnect = New SqlConnection(cadena_conexion_sqlserver)
                Await base_datos.SQLconnect.OpenAsync.ConfigureAwait(False)

                '***********************************
                ' acceso al registro propiamente dicho
                '***********************************
                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand
                If escritura = LecturaEscritura.Lectura Then
                    base_datos.SQLcommand.CommandText = cadena_consulta
                    If consulta = "" AndAlso fecha1 <> "" Then
                        base_datos.SQLcommand.Parameters.AddWithValue("@fecha_desde", fecha_desde_compuesta)
                        base_datos.SQLcommand.Parameters.AddWithValue("@fecha_hasta", fecha_hasta_compuesta)
                    End If
                    Try

                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync.ConfigureAwait(False)
                        ' ReadAsync moves the reader onto the first row, so the caller can read
                        ' that row from base_datos.SQLreader straight away; its return value is
                        ' ignored and HasRows decides hay_resultados.
                        Await base_datos.SQLreader.ReadAsync.ConfigureAwait(False)
                        Try
                            hay_resultados = (base_datos.SQLreader.HasRows)
                            acceso_bd_correcto = True
                        Catch ex As Exception
                            hay_resultados = False
                        End Try
                        bucle_interno = True

                    Catch ex As Exception
                        addtoErrorlog(ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta + " primer intento = " & primer_intento)
                        If Not primer_intento Then 'no es el primer intento de conexion
                            Try
                                Dim email_incidence As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                ' The email goes out only if the setting contains "@" and "." and
                                ' the last incidence email is over an hour old. That time is kept
                                ' on InstanciaCommsServer and shared by all three handlers, and
                                ' any failure while emailing is swallowed so it cannot break the
                                ' retry logic.
                                If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email_incidence}), ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta, Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try
                        End If
                        primer_intento = False
                        ' A retry is chosen only when the exception text mentions "Timeout",
                        ' "tiempo de espera" or 0x80004005; any other error ends the loop with
                        ' acceso_bd_correcto False. Example: a timeout on the first try closes the
                        ' connection, waits 5 s here plus 30 s in Finally, then reconnects on the
                        ' next pass.
                        bucle_interno = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005"))
                        If Not bucle_interno Then
                            cerrar_base_datos_SQLServer(base_datos)
                            Threading.Thread.Sleep(5000)
                        End If
                    End Try

                Else 'parte de la transaccion explicita

                    Try
                        ' The transaction is bound to the command so the caller's later statements
                        ' run inside it; commit or rollback is left to the caller.
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        hay_resultados = True
                        bucle_interno = True
                    Catch ex As Exception
                        addtoErrorlog(ex.ToString + " primer intento = " & primer_intento)
                        If Not primer_intento Then 'no es el primer intento de conexion
                            Try
                                Dim email_incidence As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email_incidence}), ex.ToString, Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try
                        End If
                        primer_intento = False
                        ' The same timeout rule decides whether a failure to start the transaction
                        ' is retried.
                        bucle_interno = Not (ex.ToString.Contains("Timeout") Or ex.ToString.Contains("tiempo de espera") Or ex.ToString.Contains("0x80004005"))
                        If Not bucle_interno Then
                            cerrar_base_datos_SQLServer(base_datos)
                            Threading.Thread.Sleep(5000)
                        End If
                    End Try
                End If


            Catch ex As Exception

                addtoErrorlog(ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta + " primer intento = " & primer_intento)
                If Not primer_intento Then 'no es el primer intento de conexion
                    Try
                        Dim email_incidence As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                        If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {email_incidence}), ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta, Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                        End If
                    Catch
                    End Try
                End If
                primer_intento = False


                ' Closing here makes the next pass start from a fresh connection; bucle_interno
                ' stays False, so the Finally pause follows.
                cerrar_base_datos_SQLServer(base_datos)


            Finally
                ' This runs after every pass that will repeat, including after the 5 s pause of
                ' the inner handlers, so a timeout retry waits 35 s in total; Thread.Sleep blocks
                ' the thread running the async continuation.
                If Not bucle_interno Then
                    Threading.Thread.Sleep(30000)
                End If
            End Try


        Loop

        ' The returned base_datos keeps the open connection and the reader or transaction, and the
        ' caller must close them.
        Return New valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = hay_resultados, .acceso_bd_correcto = acceso_bd_correcto}


    End Function




    ''' <summary>
    ''' Adds nueva_conexion, drops N_ORDEN and adds comentarios on estadisticas_estaciones, using
    ''' the caller's open connection. Each of the three changes has its own Try with an empty Catch,
    ''' so one that is already applied or otherwise fails does not stop the rest.
    ''' </summary>
    <DebuggerStepThrough()>
    Async Function actualizar_estructura_bd_estadisticas_SQLServer(SQLconnect As SqlConnection) As Task(Of valores_devueltos_funcion_bd)


        Try

            'preparacion del objeto comando
            Dim SQLcommand As SqlCommand
            SQLcommand = SQLconnect.CreateCommand
            Try
                ' The default 0 lets a NOT NULL column be added to a table that already has rows.
                SQLcommand.CommandText = "ALTER TABLE estadisticas_estaciones ADD nueva_conexion bit NOT NULL default 0;"
                Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try
            SQLcommand.Dispose()

            SQLcommand = New SqlCommand
            SQLcommand = SQLconnect.CreateCommand
            Try
                SQLcommand.CommandText = "ALTER TABLE estadisticas_estaciones DROP COLUMN N_ORDEN;"
                Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try
            SQLcommand.Dispose()

            SQLcommand = New SqlCommand
            SQLcommand = SQLconnect.CreateCommand
            Try
                SQLcommand.CommandText = "ALTER TABLE estadisticas_estaciones ADD comentarios varchar(300);"
                Await SQLcommand.ExecuteNonQueryAsync.ConfigureAwait(False)
            Catch ex As Exception
            End Try
            SQLcommand.Dispose()

        Catch ex As Exception

            ' This is reached only if something outside the per-statement handlers fails, for
            ' example SQLconnect being Nothing so that CreateCommand throws.
            addtoErrorlog(ex.ToString)
        End Try

        ' Always reports success whatever the statements did, wrapping the same still-open
        ' connection in a new BaseDatos_SQLServer.
        Return New valores_devueltos_funcion_bd With {.base_datos = New BaseDatos_SQLServer With {.SQLconnect = SQLconnect}, .hay_resultados = True, .acceso_bd_correcto = True}

    End Function


End Module
