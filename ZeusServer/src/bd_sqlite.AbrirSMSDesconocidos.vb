' Opens the SQLite database of unknown SMS messages for reading or writing, and separately adds
' columns to the statistics database. The open routine creates sms.db3 if it is absent and picks
' an SQL string. It then opens a new connection on the caller's base_datos. In read mode it runs a
' reader under the shared read lock; in write mode it takes the write lock and begins a
' transaction. On success the lock, connection, reader or transaction stay open in base_datos for
' the caller. On failure it logs, may send a throttled alert email, closes, waits 30 seconds and
' tries again.
Imports System.Device.Location
Imports System.Threading
Imports SpreadsheetLight
Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports System.Web.Script.Serialization
Imports MySqlConnector
Imports System.Data.SQLite
Partial Module bd_sqlite

#Region "BD mensajes desconocidos SMS"

    ''' <summary>
    ''' Returns base_datos with hay_resultados and acceso_bd_correcto. fecha1 and fecha2 are read as
    ''' dd/mm/yyyy. hora1 and hora2 are appended verbatim. In write mode only the lock and
    ''' transaction are set up; no SQL text is assigned to the command here.
    ''' </summary>
    Public Async Function abrir_sms_desconocidos_SQLite(base_datos As BaseDatos_SQLite,
                                                        escritura As LecturaEscritura,
                                                        Optional ordenacion As MetodoOrdenacionBD = MetodoOrdenacionBD.PrimeroMasAntiguo,
                                                        Optional fecha1 As String = "",
                                                        Optional hora1 As String = "00:00:00",
                                                        Optional fecha2 As String = "",
                                                        Optional hora2 As String = "00:00:00",
                                                        Optional consulta As String = "") As Task(Of valores_devueltos_funcion_bd)

        Dim hay_datos As Boolean = False
        Dim sql_consulta As String = ""
        ' Starts True, so only the first failed attempt of this call is logged and may trigger an
        ' email. Every catch sets it False, so later retries fail silently.
        Dim email_incidente_ya_enviado As Boolean = True
        Dim fecha1_query_aux As String = ""
        Dim fecha2_query_aux As String = ""

        ' Dir returns the file name only when sms.db3 exists. Any other result means the database
        ' must be created first.
        If StrComp(Dir(BDPath_SQLite & "\sms.db3", FileAttribute.Normal), "sms.db3", CompareMethod.Text) <> 0 Then
            Await crear_bd_sms_SQLite().ConfigureAwait(False)
        End If

        Dim orden_query As String
        If ordenacion = MetodoOrdenacionBD.PrimeroMasAntiguo Then orden_query = "ASC" Else orden_query = "DESC"

        ' A caller-supplied query replaces the built one and gets no date parameters. In write
        ' mode with no query, sql_consulta stays empty.
        If consulta <> "" Then
            sql_consulta = consulta
        Else
            If escritura = LecturaEscritura.Lectura Then
                If fecha1 <> "" Then
                    ' Mid picks characters 7-10, 4-5 and 1-2. So dd/mm/yyyy with hora1 hh:mm:ss
                    ' becomes yyyy-mm-dd hh:mm:ss.000, which compares as text in date order.
                    fecha1_query_aux = Mid(fecha1, 7, 4) & "-" & Mid(fecha1, 4, 2) & "-" & Mid(fecha1, 1, 2) & " " & hora1 & ".000"
                    fecha2_query_aux = Mid(fecha2, 7, 4) & "-" & Mid(fecha2, 4, 2) & "-" & Mid(fecha2, 1, 2) & " " & hora2 & ".000"
                    ' BETWEEN is inclusive at both ends. The bounds are bound as parameters rather
                    ' than concatenated.
                    sql_consulta = "SELECT texto_sms, fecha, numero_telefono FROM sms_desconocidos where fecha BETWEEN @fecha1 AND @fecha2 ORDER BY fecha " & orden_query
                Else
                    sql_consulta = "SELECT texto_sms, fecha, numero_telefono FROM sms_desconocidos ORDER BY fecha " & orden_query
                End If
            End If
        End If

        Dim consulta_check_data As Boolean = False
        Dim acceso_correcto As Boolean = True
        ' Loops until one attempt completes its read or write setup. There is no retry limit.
        While consulta_check_data = False
            Try
                ' Each attempt replaces the connection and command held in base_datos, so a retry
                ' never reuses a failed connection.
                base_datos.SQLconnect = New SQLiteConnection

                base_datos.SQLconnect.ConnectionString = "Data Source=" & BDPath_SQLite & "\sms.db3;"

                Await base_datos.SQLconnect.OpenAsync().ConfigureAwait(False)

                base_datos.SQLcommand = base_datos.SQLconnect.CreateCommand

                base_datos.SQLcommand.CommandTimeout = 300

                If escritura = LecturaEscritura.Lectura Then

                    base_datos.SQLcommand.CommandText = sql_consulta
                    ' Parameters are added only when a date range was built, matching the
                    ' placeholders in the query from the date branch.
                    If fecha1_query_aux <> "" Then
                        base_datos.SQLcommand.Parameters.AddWithValue("@fecha1", fecha1_query_aux)
                        base_datos.SQLcommand.Parameters.AddWithValue("@fecha2", fecha2_query_aux)
                    End If

                    Try
                        ' The read lock is taken before executing and is still held on success,
                        ' alongside the open reader returned to the caller.
                        rwl_SMS_SQLite.EnterReadLock()
                        base_datos.SQLreader = Await base_datos.SQLcommand.ExecuteReaderAsync().ConfigureAwait(False)
                        ' Advances the reader to its first row, so the caller finds the first
                        ' result already current rather than before it.
                        Await base_datos.SQLreader.ReadAsync().ConfigureAwait(False)
                        Try
                            ' If HasRows throws, the call still counts as done but reports no data
                            ' and a failed access.
                            hay_datos = base_datos.SQLreader.HasRows
                        Catch ex As Exception
                            hay_datos = False
                            acceso_correcto = False
                        End Try
                        consulta_check_data = True
                        'Na Zona de leitura non semella manexarse, polo de agora, o concepto de transacions
                    Catch ex As Exception
                        If email_incidente_ya_enviado = True Then
                            addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & sql_consulta)
                            Try
                                ' The alert address comes from the application settings. It must
                                ' contain "@" and "." to be used.
                                Dim email_incidence As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email_incidence <> "" Then
                                    If email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then

                                        ' The timestamp on the comms server instance is shared by
                                        ' every place that checks it. Alerts therefore go out at
                                        ' most once per hour across them, regardless of which
                                        ' database failed.
                                        If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then

                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString() + vbCrLf + "Cadena de consulta: " + sql_consulta, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLite Error", "", "", "", "", "", "")

                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now

                                        End If
                                    End If
                                End If
                            Catch

                            End Try
                        End If
                        ' From here on, failures in this call are neither logged nor emailed, but
                        ' the loop keeps retrying.
                        email_incidente_ya_enviado = False
                        ' The lock may not be held if EnterReadLock itself threw, so it is
                        ' released only when held.
                        If rwl_SMS_SQLite.IsReadLockHeld Then rwl_SMS_SQLite.ExitReadLock()
                        cerrar_base_datos_sms_desconocidos_SQLite(base_datos)
                        consulta_check_data = False
                    End Try
                Else
                    'Zona de escritura
                    'ENTERING IN WRITELOCK
                    Try
                        ' On success the write lock and the transaction remain open. Committing
                        ' and releasing are left to whoever receives base_datos.
                        rwl_SMS_SQLite.EnterWriteLock()
                        base_datos.transaccion = base_datos.SQLconnect.BeginTransaction()
                        base_datos.SQLcommand.Transaction = base_datos.transaccion
                        ' In write mode hay_resultados just signals that the transaction is ready.
                        hay_datos = True
                        consulta_check_data = True
                    Catch ex As Exception
                        If email_incidente_ya_enviado = True Then
                            addtoErrorlog(ex.ToString)
                            Try
                                Dim email_incidence As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                                If email_incidence <> "" Then
                                    If email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then

                                        If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then

                                            InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString(), Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLite Error", "", "", "", "", "", "")

                                            InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now

                                        End If
                                    End If
                                End If
                            Catch

                            End Try
                        End If
                        email_incidente_ya_enviado = False
                        ' Same guard as the read path: release only if EnterWriteLock succeeded.
                        If rwl_SMS_SQLite.IsWriteLockHeld Then rwl_SMS_SQLite.ExitWriteLock()
                        cerrar_base_datos_sms_desconocidos_SQLite(base_datos)
                        consulta_check_data = False
                    End Try
                    'SALIENDO DE WRITELOCK
                End If

            Catch ex As Exception
                ' Reached when the connection or command setup fails, before either lock is taken.
                If email_incidente_ya_enviado = True Then
                    addtoErrorlog(ex.ToString & vbCrLf & "Cadena de consulta: " & sql_consulta)
                    Try
                        Dim email_incidence As String = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                        If email_incidence <> "" Then
                            If email_incidence.Contains("@") AndAlso email_incidence.Contains(".") Then

                                If InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos < Now.AddHours(-1) Then

                                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_incidence}), ex.ToString() + vbCrLf + "Cadena de consulta: " + sql_consulta, Lang.Translate("Aviso de incidencia en ZeusServer", -1), "SQLite Error", "", "", "", "", "", "")

                                    InstanciaCommsServer.fecha_ultimo_envio_email_incidencia_base_datos = Now

                                End If
                            End If
                        End If
                    Catch

                    End Try
                End If
                email_incidente_ya_enviado = False
                cerrar_base_datos_historicos_SQLite(base_datos)
                'La reapertura se hara en el siguiente ciclo de bucle
            Finally
                ' Only failed attempts pause. Thread.Sleep blocks the thread for 30 seconds inside
                ' this async method.
                If consulta_check_data = False Then
                    System.Threading.Thread.Sleep(30000)
                End If
            End Try
        End While

        ' acceso_bd_correcto is False only when reading HasRows threw.
        Return New valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = hay_datos, .acceso_bd_correcto = acceso_correcto}

    End Function

#End Region
#Region "Bases de Datos SQLite"

    ''' <summary>
    ''' Adds nueva_conexion and comentarios to estadisticas_estaciones. Each ALTER sits in its own
    ''' empty Try, so a column that already exists only raises an ignored error. The function always
    ''' returns True, even when nothing could be changed.
    ''' </summary>
    Public Async Function actualizar_estructura_bd_estadisticas_SQLite() As Task(Of Boolean)

        Dim ZeusSQLconnect As SQLiteConnection
        Dim ZeusSQLcommand As SQLiteCommand

        ZeusSQLconnect = New SQLiteConnection

        ' A failed open is only logged. The ALTER commands below then fail and are swallowed.
        Try
            ZeusSQLconnect.ConnectionString = "Data Source=" & BDPath_SQLite & "\estadisticas.db3;"

            Await ZeusSQLconnect.OpenAsync().ConfigureAwait(False)
        Catch ex As Exception
            addtoErrorlog(ex.ToString)
        End Try

        'estadisticas_estaciones

        ZeusSQLcommand = ZeusSQLconnect.CreateCommand
        Try
            ' NOT NULL with default 0 gives existing rows 0 in the new column.
            ZeusSQLcommand.CommandText = "ALTER TABLE estadisticas_estaciones ADD nueva_conexion INTEGER NOT NULL default 0;"
            Await ZeusSQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            ZeusSQLcommand.Dispose()
        Catch ex As Exception
        End Try

        'Añadiendo campo comentarios
        ZeusSQLcommand = ZeusSQLconnect.CreateCommand
        Try
            ' No default, so existing rows get NULL in comentarios.
            ZeusSQLcommand.CommandText = "ALTER TABLE estadisticas_estaciones ADD comentarios TEXT;"
            Await ZeusSQLcommand.ExecuteNonQueryAsync().ConfigureAwait(False)
            ZeusSQLcommand.Dispose()
        Catch ex As Exception
        End Try

        Try
            ' The connection is closed even if every ALTER failed. Errors from closing are
            ' ignored.
            ZeusSQLconnect.Close()
        Catch ex As Exception
        End Try

        Return True
    End Function

#End Region

End Module
