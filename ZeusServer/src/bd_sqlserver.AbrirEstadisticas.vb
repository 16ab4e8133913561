' Opens a SQL Server connection for the station statistics table and hands it back ready to use,
' either with a reader already on the first row or with a transaction begun. The query text is
' built once, before any connection attempt, from the optional station, date range and sort
' direction, unless the caller supplies a full query. The connection is then attempted in a loop
' that retries transient errors with fixed pauses. The returned structure wraps the same
' BaseDatos_SQLServer object, whose connection, command, reader and transaction stay open for the
' caller to use and later close.
Imports System.Data.SqlClient
Partial Module bd_sqlserver

    ''' <summary>
    ''' fecha1 and fecha2 are expected as dd/mm/yyyy and hora1 and hora2 as HH:MM:ss. A non-empty
    ''' consulta overrides every filter argument and is run without parameters.
    ''' </summary>
    Public Async Function abrir_estadisticas_SQLServer(ByVal base_datos As BaseDatos_SQLServer, ByVal escritura As bd.LecturaEscritura, Optional ByVal nombre_estacion As String = "",
                                                         Optional ByVal ordenacion As bd.MetodoOrdenacionBD = bd.MetodoOrdenacionBD.PrimeroMasAntiguo, Optional ByVal fecha1 As String = "", Optional ByVal hora1 As String = "00:00:00",
                                                         Optional ByVal fecha2 As String = "", Optional ByVal hora2 As String = "00:00:00", Optional ByVal consulta As String = "") As Task(Of bd.valores_devueltos_funcion_bd)
        Dim salir As Boolean
        Dim hay_resultado As Boolean = False
        Dim acceso_bd_correcto As Boolean
        Dim cadena_consulta As String = ""
        Dim primer_intento_consulta As Boolean = True
        Dim orden As String
        Dim fecha_hora1 As String
        Dim fecha_hora2 As String
        'Obtengo el sentido de la ordenación.
        If ordenacion = bd.MetodoOrdenacionBD.PrimeroMasAntiguo Then orden = "ASC" Else orden = "DESC"
        If consulta <> "" Then
            cadena_consulta = consulta
        Else
            ' When escritura is not Lectura and no consulta is given, cadena_consulta stays empty,
            ' because the write path only begins a transaction and sets no command text.
            If escritura = bd.LecturaEscritura.Lectura Then 'Si es una consulta de lectura.
                If fecha1 <> "" Then
                    'SQL_Server requier el siguiente formato para las fechas, tanto para los campos DATETIME COMO SMALLDATETIME 'YYYYMMDD HH:MM:ss.nnn'
                    fecha_hora1 = Mid(fecha1, 7, 4) & Mid(fecha1, 4, 2) & Mid(fecha1, 1, 2) & " " & hora1 & ".000"
                    ' fecha2 is only read when fecha1 is set. An empty fecha2 yields a value with
                    ' no date part.
                    fecha_hora2 = Mid(fecha2, 7, 4) & Mid(fecha2, 4, 2) & Mid(fecha2, 1, 2) & " " & hora2 & ".000"
                    If nombre_estacion <> "" Then
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios FROM estadisticas_estaciones WITH (NOLOCK) where Estacion = @estacion AND"
                    Else
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios FROM estadisticas_estaciones WITH (NOLOCK) where"
                    End If
                    ' BETWEEN includes both ends, so rows stamped exactly at either bound are
                    ' returned.
                    cadena_consulta = cadena_consulta & " Fecha BETWEEN @fecha_hora1 AND @fecha_hora2 ORDER BY Fecha " & orden
                Else
                    If nombre_estacion <> "" Then
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios FROM estadisticas_estaciones WITH (NOLOCK) where Estacion = @estacion"
                    Else
                        cadena_consulta = "SELECT Estacion, Fecha, num_historicos, num_alarmas, num_bytes_enviados, num_bytes_recibidos, nueva_conexion, comentarios FROM estadisticas_estaciones WITH (NOLOCK)"
                    End If
                    cadena_consulta = cadena_consulta & " ORDER BY Fecha " & orden
                End If
            End If
        End If
        'Fin de obtencion cadena consulta.
        salir = False
        acceso_bd_correcto = False
        ' Each pass opens a fresh connection. The loop ends only when salir becomes True, which
        ' happens on success or on an error judged not retryable.
        While salir = False
            Try
                base_datos.SQLconnect = New SqlClient.SqlConnection(cadena_conexion_sqlserver)
                Await base_datos.SQLconnect.OpenAsync.ConfigureAwait(False)
                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand()
                If escritura = bd.LecturaEscritura.Lectura Then 'Si es una consulta de lectura.
                    base_datos.SQLcommand.CommandText = cadena_consulta
                    If consulta = "" Then
                        ' Parameters are added only for the generated query, matching the
                        ' placeholders chosen above, while a caller-supplied query gets none.
                        If nombre_estacion <> "" Then base_datos.SQLcommand.Parameters.AddWithValue("@estacion", nombre_estacion)
                        If fecha1 <> "" Then
                            base_datos.SQLcommand.Parameters.AddWithValue("@fecha_hora1", fecha_hora1)
                            base_datos.SQLcommand.Parameters.AddWithValue("@fecha_hora2", fecha_hora2)
                        End If
                    End If
                    ' This exact-text comparison can only match a caller-supplied consulta. A
                    ' CommandTimeout of zero removes the command time limit for that full-table
                    ' read.
                    If cadena_consulta = "SELECT * FROM estadisticas_estaciones" Then base_datos.SQLcommand.CommandTimeout = 0
                    Try
                        With base_datos
                            base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
                        End With
                        ' The reader is advanced to the first row here, so the caller must use the
                        ' current row before calling Read again or that row is skipped.
                        Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)
                        Try
                            'Compruebo si se ha obtenido alguna respuesta a la query.
                            hay_resultado = base_datos.SQLreader.HasRows
                            ' acceso_bd_correcto is set only here, so every other exit returns it
                            ' as False.
                            acceso_bd_correcto = True
                        Catch ex As Exception
                            Dim error_al_comprobar As Exception = ex
                            hay_resultado = False
                        End Try
                        salir = True
                    Catch ex As Exception
                        Dim error_con_datareader As Exception = ex
                        addtoErrorlog(error_con_datareader.ToString & vbNewLine & "Cadena de consulta: " & cadena_consulta & " primer intento = " & primer_intento_consulta)
                        ' On the read path the first failure is only logged, and the incidence
                        ' email is sent from the second failed attempt onwards.
                        If primer_intento_consulta Then
                        Else
                            ' Any failure while sending is swallowed, so a mail problem never
                            ' interrupts the retry loop.
                            Try
                                Dim email_incidencia = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                ' Mail goes only to an address containing "@" and ".", and at most
                                ' once an hour, because every failure path checks and updates the
                                ' same timestamp on InstanciaCommsServer.
                                If email_incidencia <> "" AndAlso email_incidencia.Contains("@") AndAlso email_incidencia.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    Dim email As New List(Of String)({email_incidencia})
                                    InstanciaCommsServer.EnviarEmailsAlarma(email, error_con_datareader.ToString & vbNewLine & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try
                        End If
                        primer_intento_consulta = False
                        ' Only errors whose text contains "Timeout", "tiempo de espera" or
                        ' "0x80004005" are retried, and any other error ends the loop with
                        ' hay_resultado False. A retried attempt closes the database, waits 5
                        ' seconds here, then 30 more in Finally, so it starts about 35 seconds
                        ' later.
                        salir = Not (error_con_datareader.ToString.Contains("Timeout") Or error_con_datareader.ToString.Contains("tiempo de espera") Or error_con_datareader.ToString.Contains("0x80004005")) 'Microsoft Discovery detectó un error en este motor de bases de datos (error 0x80004005). Ponerse en contacto con el administrador del sistema.'Se agotó el tiempo de espera
                        If salir = False Then cerrar_base_datos_SQLServer(base_datos)
                        If salir = False Then System.Threading.Thread.Sleep(5000)
                    End Try
                Else
                    Try
                        ' The transaction is begun on the open connection and bound to the
                        ' command, leaving the caller to set the command text, execute, and commit
                        ' or roll back.
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        hay_resultado = True
                        salir = True
                    Catch ex As Exception
                        Dim error_transaccion As Exception = ex
                        addtoErrorlog(error_transaccion.ToString & " primer intento = " & primer_intento_consulta)
                        ' Unlike the read path, a transaction failure sends the incidence email on
                        ' the first attempt and skips it on later ones.
                        If primer_intento_consulta Then
                            Try
                                Dim email_incidencia = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email_incidencia <> "" AndAlso email_incidencia.Contains("@") AndAlso email_incidencia.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                                    Dim email As New List(Of String)({email_incidencia})
                                    InstanciaCommsServer.EnviarEmailsAlarma(email, error_transaccion.ToString, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                                End If
                            Catch
                            End Try
                        End If
                        primer_intento_consulta = False
                        ' This retryable set matches the one on the read path.
                        salir = Not (error_transaccion.ToString.Contains("Timeout") Or error_transaccion.ToString.Contains("tiempo de espera") Or error_transaccion.ToString.Contains("0x80004005")) '"Microsoft Discovery detectó un error en este motor de bases de datos (error 0x80004005). Ponerse en contacto con el administrador del sistema."
                        If salir = False Then cerrar_base_datos_SQLServer(base_datos)
                        If salir = False Then System.Threading.Thread.Sleep(5000)
                    End Try
                End If
            Catch ex As Exception
                ' Errors outside the inner handlers, such as failing to open the connection,
                ' always reach here with salir False. They are therefore retried every 30 seconds
                ' with no limit.
                Dim error_llenando_datareader As Exception = ex
                addtoErrorlog(error_llenando_datareader.ToString & vbNewLine & "Cadena de consulta: " & cadena_consulta & " primer intento = " & primer_intento_consulta)
                If primer_intento_consulta Then
                Else
                    Try
                        Dim email_incidencia = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                        If email_incidencia <> "" AndAlso email_incidencia.Contains("@") AndAlso email_incidencia.Contains(".") AndAlso InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then
                            Dim email As New List(Of String)({email_incidencia})
                            InstanciaCommsServer.EnviarEmailsAlarma(email, error_llenando_datareader.ToString & vbNewLine & "Cadena de consulta: " & cadena_consulta, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLServer Error", "", "", "", "", "", "")
                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now
                        End If
                    Catch
                    End Try
                End If
                primer_intento_consulta = False
                cerrar_base_datos_SQLServer(base_datos)
            Finally
                ' This blocking sleep runs after every unsuccessful pass, including passes already
                ' delayed 5 seconds by an inner handler.
                If salir = False Then System.Threading.Thread.Sleep(30000)
            End Try
        End While
        ' The same base_datos passed in is returned, still holding its open connection and any
        ' reader or transaction created above.
        Return New bd.valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = hay_resultado, .acceso_bd_correcto = acceso_bd_correcto} 'Devuelvo el objeto de la base de datos, el valor si hay respuesta en la consulta y el valor de si se ha accedido correctamente a la bd.
    End Function

End Module
