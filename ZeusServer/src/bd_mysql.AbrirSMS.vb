' Opens the SMS table of a MySQL database, either as a reader over a query or as a transaction for
' writing, and returns the live connection, command and reader inside a
' bd.valores_devueltos_funcion_bd. The query text is built once from the optional station, date
' range and sort order, and then a loop opens the connection and runs it. Failures are logged, and
' mailed at most once an hour, only on the first failing attempt of a call. With hacer_reintentos
' set, every pass that does not end the loop is followed by a 30-second pause and another attempt;
' without it, exactly one attempt is made.
Imports System.Data.SqlClient
Imports System.Data.SQLite

Imports MySqlConnector

Partial Module bd_mysql

    '********************************************************************************************
    '* Abre la tabla de mensajes SMS con posibilidad de meter criterios                         *
    '********************************************************************************************
    Async Function abrir_sms_MySQL(ByVal base_datos As BaseDatos_MySQL, ByVal escritura As bd.LecturaEscritura, _
                                   Optional ByVal nombre_estacion As String = "", _
                                   Optional ByVal ordenacion As bd.MetodoOrdenacionBD = bd.MetodoOrdenacionBD.PrimeroMasAntiguo, _
                                   Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "", _
                                   Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "", _
                                   Optional ByVal consulta As String = "", _
                                   Optional ByVal hacer_reintentos As Boolean = True) As Task(Of bd.valores_devueltos_funcion_bd)

        Dim hay_resultados As Boolean = False
        Dim cadena_consulta As String = ""
        ' primera_pasada limits error logging and the incidence email to the first failing
        ' attempt, so a long run of retries writes one log entry and not one per pass.
        Dim primera_pasada As Boolean = True

        Dim tipo_orden As String
        Dim fechacompleta1 As String = ""
        Dim fechacompleta2 As String = ""

        ' Any ordering other than PrimeroMasAntiguo sorts newest first.
        If ordenacion = bd.MetodoOrdenacionBD.PrimeroMasAntiguo Then
            tipo_orden = "ASC"
        Else
            tipo_orden = "DESC"
        End If

        ' A caller-supplied consulta is used verbatim, and no parameters are bound to it.
        If consulta <> "" Then
            cadena_consulta = consulta
        Else
            If escritura = bd.LecturaEscritura.Escritura Then
                cadena_consulta = "SELECT * FROM SMS ORDER BY Fecha " + tipo_orden
            Else
                If fecha1 <> "" Then
                    ' Reorders a day/month/year string by fixed positions, so dd/MM/yyyy plus
                    ' hora1 hh:mm:ss becomes "yyyy-MM-dd hh:mm:ss". A string in any other layout
                    ' yields a malformed value.
                    fechacompleta1 = Mid(fecha1, 7, 4) + "-" + Mid(fecha1, 4, 2) + "-" + Mid(fecha1, 1, 2) + " " + hora1
                    fechacompleta2 = Mid(fecha2, 7, 4) + "-" + Mid(fecha2, 4, 2) + "-" + Mid(fecha2, 1, 2) + " " + hora2
                    If nombre_estacion <> "" Then
                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS where Estacion = @estacion AND "
                    Else
                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS where "
                    End If
                    ' fecha2 and hora2 are only read when fecha1 is non-empty. BETWEEN includes
                    ' both end points. When a station is given, the station filter and the date
                    ' filter are joined with AND.
                    cadena_consulta = cadena_consulta + " Fecha BETWEEN @fecha1 AND @fecha2 ORDER BY Fecha " + tipo_orden
                Else
                    If nombre_estacion <> "" Then
                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS where Estacion = @estacion ORDER BY Fecha " + tipo_orden
                    Else
                        cadena_consulta = "SELECT Estacion, Numero, Fecha, Motivo, Canal, Dato FROM SMS ORDER BY Fecha " + tipo_orden
                    End If
                End If
            End If
        End If

        Dim sal_bucle_while As Boolean = False
        ' ejecutar_consulta becomes acceso_bd_correcto. It starts True and is cleared only on the
        ' failure paths below.
        Dim ejecutar_consulta As Boolean = True

        While sal_bucle_while = False
            ' With retries off, the exit flag is set before the attempt, so the loop body runs
            ' once whatever happens.
            If hacer_reintentos = False Then
                sal_bucle_while = True
            End If

            Try
                Try
                    ' Reuses the module's existing connection when it still has a connection
                    ' string. If that object was already disposed, the check throws
                    ' ObjectDisposedException, and a fresh connection replaces it.
                    If base_datos.SQLconnect Is Nothing OrElse base_datos.SQLconnect.ConnectionString Is Nothing OrElse base_datos.SQLconnect.ConnectionString = "" Then
                        base_datos.SQLconnect = New MySqlConnection(cadena_conexion_mysql)
                    End If
                Catch ex As ObjectDisposedException
                    base_datos.SQLconnect = New MySqlConnection(cadena_conexion_mysql)
                End Try

                Await base_datos.SQLconnect.OpenAsync.ConfigureAwait(False)

                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand()

                If escritura = bd.LecturaEscritura.Lectura Then
                    base_datos.SQLcommand.CommandText = cadena_consulta
                    ' All three parameters are bound even when the built query uses none of them.
                    If consulta = "" Then
                        base_datos.SQLcommand.Parameters.AddWithValue("@estacion", nombre_estacion)
                        base_datos.SQLcommand.Parameters.AddWithValue("@fecha1", fechacompleta1)
                        base_datos.SQLcommand.Parameters.AddWithValue("@fecha2", fechacompleta2)
                    End If
                    ' Only unfiltered queries, those with neither a station nor a date range, get
                    ' CommandTimeout 0, which means no timeout in MySqlConnector. Full-table reads
                    ' may run long.
                    If cadena_consulta.Contains("where Estacion") = False AndAlso cadena_consulta.Contains("BETWEEN") = False Then
                        base_datos.SQLcommand.CommandTimeout = 0
                    End If
                    Try
                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync.ConfigureAwait(False)
                        ' The reader is advanced once here, so on return it already sits on the
                        ' first row when one exists.
                        Await base_datos.SQLreader.ReadAsync.ConfigureAwait(False)
                        Try
                            ' If HasRows cannot be read, the call reports both no results and a
                            ' failed access.
                            hay_resultados = base_datos.SQLreader.HasRows
                        Catch ex As Exception
                            hay_resultados = False
                            ejecutar_consulta = False
                        End Try
                        sal_bucle_while = True

                    Catch ex As Exception

                        If primera_pasada = True Then
                            addtoErrorlog(ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta)
                            Try
                                ' The incidence email goes out only when the configured address is
                                ' non-empty and contains both "@" and ".".
                                Dim email_incidence As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then

                                    ' The last-sent time lives on InstanciaCommsServer and is
                                    ' shared with every other database alarm. Any email sent
                                    ' within the past hour therefore suppresses this one.
                                    If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then

                                        InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}),
                                            ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "MySQL Error")
                                        InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                    End If

                                End If
                            Catch
                            End Try

                        End If
                        primera_pasada = False
                        'Si el error es distinto de tiemout (un Time Out puede no ser incidencia porque por ejemplo una consulta puede durar más de 1 minuto)
                        sal_bucle_while = ex.ToString.Contains("Timeout") = False
                        ' Errors other than timeouts end the loop and mark the access as failed. A
                        ' timeout leaves the loop running so the query is tried again.
                        If sal_bucle_while = True Then
                            ejecutar_consulta = False
                        End If

                        'si no hay reintentos siempre salgo
                        If hacer_reintentos = False Then
                            sal_bucle_while = True
                            ejecutar_consulta = False
                        End If
                        If sal_bucle_while = False Then
                            ' On a timeout retry, the connection is passed to
                            ' cerrar_base_datos_MySQL before the next pass reopens it.
                            cerrar_base_datos_MySQL(base_datos)
                        End If
                    End Try
                Else
                    Try
                        ' Write mode sets no command text. The caller receives a command bound to
                        ' an open transaction, and hay_resultados True here means only that the
                        ' transaction started.
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        hay_resultados = True
                        sal_bucle_while = True

                    Catch ex As Exception

                        If primera_pasada = True Then
                            addtoErrorlog(ex.ToString)
                            Try
                                Dim email_incidence As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then

                                    If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                        InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}),
                                            ex.ToString, Lang.Translate("Aviso de incidencia en ZeusServer"), "MySQL Error")
                                        InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now

                                    End If

                                End If
                            Catch

                            End Try

                        End If
                        primera_pasada = False
                        'Si el error es distinto de tiemout (un Time Out puede no ser incidencia porque por ejemplo una consulta puede durar más de 1 minuto)
                        sal_bucle_while = ex.ToString.Contains("Timeout") = False

                        'si no hay reintentos siempre salgo
                        If hacer_reintentos = False Then
                            sal_bucle_while = True
                            ejecutar_consulta = False
                        End If

                    End Try
                End If

            Catch ex As Exception
                ' This outer handler catches failures while creating or opening the connection or
                ' the command. Unlike the inner handlers, it does not test for timeouts, so with
                ' retries enabled any such error is retried every 30 seconds with no attempt
                ' limit.
                If primera_pasada = True Then
                    addtoErrorlog(ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta)
                    Try
                        Dim email_incidence As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                        If email_incidence <> "" AndAlso email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then

                            If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}),
                                        ex.ToString + vbCrLf + "Cadena de consulta: " + cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer"), "MySQL Error")
                                InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                            End If

                        End If
                    Catch
                    End Try
                End If
                primera_pasada = False
                ' The connection is passed to cerrar_base_datos_MySQL on every outer failure,
                ' whether or not another attempt follows.
                cerrar_base_datos_MySQL(base_datos)
                'si no hay reintentos siempre salgo
                If hacer_reintentos = False Then
                    sal_bucle_while = True
                    ejecutar_consulta = False
                End If
            Finally
                If sal_bucle_while = False Then
                    ' Thread.Sleep blocks the current thread for the whole pause instead of
                    ' awaiting. The pause is reached on each pass that leaves sal_bucle_while
                    ' False, including every timeout retry.
                    Threading.Thread.Sleep(30000)
                End If
            End Try
        End While
        ' acceso_bd_correcto is False when an attempt failed with retries disabled, when the read
        ' failed with an error that is not retried, or when HasRows could not be read.
        Return New bd.valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = hay_resultados, .acceso_bd_correcto = ejecutar_consulta}
    End Function

End Module
