' Runs the server's background housekeeping as endless loops that wake on fixed sleeps and act on
' state shared through Globales.InstanciaCommsServer, ZeusWeb and comunicaciones_con_ui. One loop
' resets the daily counters for each hardware client after midnight, works out the monthly
' database maintenance day and starts the daily cleanup of expired records. Other loops drop stale
' software clients, raise no-connection alarms for stations and forward queued alarm SMS through
' Twilio or a GSM modem. Alarms and database writes are not done inline but pushed as messages
' into channels owned by the comms server. A startup helper blocks until the database initializes,
' and the service wrapper passes start and stop to myStart and myStop.
Imports System.Net
Imports System.ServiceProcess
Imports System.Threading
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports System.Security.Permissions
Imports System.Threading.Channels

Partial Public Module GeneralConsole

#Region "Threads"

    ''' <summary>
    ''' Wakes about once a minute; each time check compares only the hour and minute of Now, so each
    ''' scheduled action matches during a single minute of the day.
    ''' </summary>
    Private Sub HebraCaducidadBBDDyVarios()
        While (True)
            Thread.Sleep(60000)
            If Hour(Now) = 00 AndAlso Minute(Now) = 18 Then
                ' Keys are copied to a list first, so the dictionaries can be written by index
                ' while the loop runs.
                Dim keys = Globales.InstanciaCommsServer.consumo_diario_clientes_hardware.Keys.ToList
                For Each id_central In keys
                    Globales.InstanciaCommsServer.consumo_diario_clientes_hardware(id_central) = 0
                    ' The daily historical value is cleared only while it is below
                    ' MAX_HISTORICOS_DIARIOS_CLIENTES_HARDWARE; a client that reached the maximum
                    ' keeps its value across the reset.
                    If Globales.InstanciaCommsServer.historicos_diarios_clientes_hardware.Item(id_central) < Globales.InstanciaCommsServer.MAX_HISTORICOS_DIARIOS_CLIENTES_HARDWARE Then
                        Globales.InstanciaCommsServer.historicos_diarios_clientes_hardware(id_central) = 0.0
                    End If
                    Globales.InstanciaCommsServer.alarmas_recibidas_diarias_clientes_hardware(id_central) = 0
                    Globales.InstanciaCommsServer.cambios_diarios_numero_serie_clientes_hardware(id_central) = 0
                    Globales.InstanciaCommsServer.conexiones_en_menos_de_40_seg_clientes_hardware(id_central) = 0
                    Globales.InstanciaCommsServer.conexiones_diarias_clientes_hardware(id_central) = 0
                Next
            End If

            Try
                ' The maintenance day is recomputed only when the month changes, using the date on
                ' the first pass of that month.
                If mes_ultimo_calculo_dia_toca_mantenimiento <> Now.Month Then
                    Select Case configuracion_dia_mantenimiento_bd_programado
                        Case "FirstSunday"
                            dia_este_mes_que_toca_mantenimiento = GetFirstSundayInMonth(Now).Day
                        Case "FirstSaturday"
                            dia_este_mes_que_toca_mantenimiento = GetFirstSaturdayInMonth(Now).Day
                        Case "LastSunday"
                            dia_este_mes_que_toca_mantenimiento = GetLastSundayInMonth(Now).Day
                        Case "LastSaturday"
                            dia_este_mes_que_toca_mantenimiento = GetLastSaturdayInMonth(Now).Day
                        ' Example: in a month whose 1st is a Wednesday, the first Sunday is day 5
                        ' and the middle Sunday is day 19; day 5 is chosen when the calculation
                        ' runs on day 7 or earlier, day 19 after that.
                        Case "EveryTwoSundays"
                            If Now.Day > 7 Then
                                dia_este_mes_que_toca_mantenimiento = GetMiddleSundayInMonth(Now).Day
                            Else
                                dia_este_mes_que_toca_mantenimiento = GetFirstSundayInMonth(Now).Day
                            End If
                        Case "EveryTwoSaturdays"
                            If Now.Day > 7 Then
                                dia_este_mes_que_toca_mantenimiento = GetMiddleSaturdayInMonth(Now).Day
                            Else
                                dia_este_mes_que_toca_mantenimiento = GetFirstSaturdayInMonth(Now).Day
                            End If
                        ' An unknown or empty setting gives -1, which never equals Now.Day, so
                        ' scheduled maintenance never runs.
                        Case Else
                            dia_este_mes_que_toca_mantenimiento = -1
                    End Select
                    mes_ultimo_calculo_dia_toca_mantenimiento = Now.Month
                End If

                ' Database optimisation takes precedence: if it falls in the same minute as the
                ' expired-record cleanup, the cleanup is skipped for that day. OptimizarBBDD is
                ' called directly on this loop's thread, while the cleanup tasks below get their
                ' own threads.
                If Now.Day = dia_este_mes_que_toca_mantenimiento AndAlso Hour(Now) = Hour(hora_mantenimiento_bd_programado) AndAlso Minute(Now) = Minute(hora_mantenimiento_bd_programado) Then
                    MantenimientoBBDDConsole.OptimizarBBDD()
                Else
                    If Hour(Now) = Hour(hora_borrado_registros_bd_caducados) AndAlso Minute(Now) = Minute(hora_borrado_registros_bd_caducados) Then
                        ' Each task starts on its own thread so a slow purge or web request does
                        ' not hold up this minute loop; a failure to start is ignored.
                        Try : Dim hebra_mto_bd As New Thread(AddressOf Globales.mantenimiento_registros_caducados_BBDD) : hebra_mto_bd.Start() : Catch ex As Exception : End Try
                        Try : Dim hebra_mto_bd As New Thread(AddressOf ObtenerIPpublica_y_tokenAppleMaps) : hebra_mto_bd.Start() : Catch ex As Exception : End Try
                        Try
                            ' ToList takes a snapshot so entries can be removed from the
                            ' dictionary during the loop; self sign-up requests whose request time
                            ' is more than 48 hours old are dropped at the cleanup minute.
                            For Each keyvalue In ZeusWeb.emails_cuentas_pendientes_verificar_auto_dar_de_alta.ToList
                                Try
                                    If keyvalue.Value.fecha_peticion_auto_alta < Now.AddHours(-48) Then ' /!\ metodo https://www.visualbasic-tips.com/usar-diccionarios-collections-en-vb-net/
                                        ZeusWeb.emails_cuentas_pendientes_verificar_auto_dar_de_alta.Remove(keyvalue.Key)
                                    End If
                                Catch ex As Exception

                                End Try
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                End If

            Catch ex As Exception

            End Try

        End While
    End Sub

    ''' <summary>
    ''' DayOfWeek counts Sunday as 0 through Saturday as 6, so 7 minus that value is the distance to
    ''' the next Sunday. Example: the 1st is a Thursday (4), add 3 days, so the first Sunday is the
    ''' 4th.
    ''' </summary>
    Private Function GetFirstSundayInMonth(ByVal month As Date) As Date
        Dim sundayMonth As New Date(month.Year, month.Month, 1)
        If sundayMonth.DayOfWeek = DayOfWeek.Sunday Then
            Return sundayMonth
        Else
            Return sundayMonth.AddDays(7 - sundayMonth.DayOfWeek)
        End If
    End Function

    ''' <summary>
    ''' Saturday is 6, so 6 minus the day-of-week value reaches it. Example: the 1st is a Thursday
    ''' (4), add 2 days, so the first Saturday is the 3rd.
    ''' </summary>
    Private Function GetFirstSaturdayInMonth(ByVal month As Date) As Date
        Dim saturdayMonth As New Date(month.Year, month.Month, 1)
        If saturdayMonth.DayOfWeek = DayOfWeek.Saturday Then
            Return saturdayMonth
        Else
            Return saturdayMonth.AddDays(6 - saturdayMonth.DayOfWeek)
        End If
    End Function

    ''' <summary>
    ''' Steps back one week from the first Sunday of the following month. Example: if next month's
    ''' first Sunday is its 3rd, the last Sunday of a 31-day month is the 27th.
    ''' </summary>
    Private Function GetLastSundayInMonth(ByVal month As Date) As Date
        Return GetFirstSundayInMonth(month.AddMonths(1)).AddDays(-7)
    End Function

    Private Function GetLastSaturdayInMonth(ByVal month As Date) As Date
        Return GetFirstSaturdayInMonth(month.AddMonths(1)).AddDays(-7)
    End Function

    ''' <summary>
    ''' Adds two weeks to the first Sunday, giving the third Sunday, which always falls between day
    ''' 15 and day 21.
    ''' </summary>
    Private Function GetMiddleSundayInMonth(ByVal month As Date) As Date
        Return GetFirstSundayInMonth(month).AddDays(14)
    End Function

    ''' <summary>
    ''' Works like the Sunday version: it gives the third Saturday, between day 15 and day 21.
    ''' </summary>
    Private Function GetMiddleSaturdayInMonth(ByVal month As Date) As Date
        Return GetFirstSaturdayInMonth(month).AddDays(14)
    End Function

    ''' <summary>
    ''' Once a minute removes web, Android and iOS entries whose stored value, a last-seen timestamp
    ''' as text, is two minutes old or more; while RefuseSoftwareClients is set, every entry is
    ''' removed regardless of age.
    ''' </summary>
    Private Sub HebraPurgeConnectedWebAndAndroidAndIosClients()
        While (True)
            Thread.Sleep(60000)
            Dim hay_que_refusar_clientes_SW As Boolean = False
            hay_que_refusar_clientes_SW = Globales.InstanciaCommsServer.RefuseSoftwareClients.valor

            For Each key In Globales.InstanciaCommsServer.ConnectedWebClients
                If key.Key IsNot Nothing Then
                    ' The value must match dd/MM/yyyy HH:mm:ss exactly; the escaped separators
                    ' stop the culture from replacing them. Example: a client last seen at
                    ' 10:00:00 is removed on the first pass at or after 10:02:00.
                    Dim pc = DateTime.ParseExact(key.Value, "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                    If pc <= Now.AddMinutes(-2) Or hay_que_refusar_clientes_SW = True Then
                        Dim resultado_eliminacion As String = ""
                        ' The removed value lands in resultado_eliminacion and is not used.
                        Globales.InstanciaCommsServer.ConnectedWebClients.TryRemove(key.Key, resultado_eliminacion)
                    End If
                End If
            Next
            For Each key In Globales.InstanciaCommsServer.ConnectedAndroidClients
                If key.Key IsNot Nothing Then
                    Dim pc = DateTime.ParseExact(key.Value, "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                    If pc <= Now.AddMinutes(-2) Or hay_que_refusar_clientes_SW = True Then
                        Dim resultado_eliminacion As String = ""
                        Globales.InstanciaCommsServer.ConnectedAndroidClients.TryRemove(key.Key, resultado_eliminacion)
                    End If
                End If
            Next
            For Each key In Globales.InstanciaCommsServer.ConnectedIosClients
                If key.Key IsNot Nothing Then
                    Dim pc = DateTime.ParseExact(key.Value, "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
                    If pc <= Now.AddMinutes(-2) Or hay_que_refusar_clientes_SW = True Then
                        Dim resultado_eliminacion As String = ""
                        Globales.InstanciaCommsServer.ConnectedIosClients.TryRemove(key.Key, resultado_eliminacion)
                    End If
                End If
            Next


        End While
    End Sub

    ''' <summary>
    ''' Once a minute checks every station in Nemos and raises a no-connection alarm for each
    ''' non-virtual station that is past its allowed hours without connecting.
    ''' </summary>
    Private Sub HebraAccionesEstaciones()
        While (True)
            Thread.Sleep(60000)
            Try
                For Each nemo In Nemos.Keys.ToList
                    Try
                        ' An alarm is raised once Now passes the last alarm time plus
                        ' minutes_resend_without_connection_alarm; with 30 minutes and a last
                        ' alarm at 10:00, the next one goes out after 10:30. With zero minutes the
                        ' date is set to the fixed marker date below, and the last condition then
                        ' stays false, so only one alarm is sent until that date changes.
                        With Nemos(nemo)
                            ' SI HA PASADO UNA HORA DE INACTIVIDAD, Y AÚN NO SE HA ENVÍADO ALARMA DE INACTIVIDAD
                            If .Model <> VIRTUAL_ALIAS AndAlso estacion_ha_pasado_limite_horas_sin_conectarse(nemo) AndAlso
                                Now > .DateOfLastSentWithoutConnectionAlarm.AddMinutes(.minutes_resend_without_connection_alarm) AndAlso
                                (.DateOfLastSentWithoutConnectionAlarm <> #6/5/1985# OrElse .minutes_resend_without_connection_alarm > 0) Then
                                ' The alarm text is built as a "#FF"-prefixed, comma-separated
                                ' record with a yyMMddHHmmss timestamp, the station's ZeusID and a
                                ' translated title and description; it goes to the new-alarms
                                ' channel with "GPRS" as its number.
                                Dim estacion_alarma As String = "#FF" & Now.ToString("yyMMddHHmmss") & ",9999," & CStr(9) & "," & .ZeusID & "," & Lang.Translate("Estación sin conexión", -1) & "," & Lang.Translate("lleva demasiado tiempo sin conectar", -1)
                                Dim datos_alarma_a_guardar_o_modificar_en_BD As CommsServerClass.Datos_alarma_a_guardar_o_modificar_en_BD = New CommsServerClass.Datos_alarma_a_guardar_o_modificar_en_BD With {.accion_a_realizar = "nueva_alarma", .Numero = "GPRS", .Dato = estacion_alarma}
                                Globales.InstanciaCommsServer.ChannelAlarmasNuevasPorTratar.Writer.TryWrite(datos_alarma_a_guardar_o_modificar_en_BD)
                                .DateOfLastSentWithoutConnectionAlarm = If(.minutes_resend_without_connection_alarm > 0, Now, #6/5/1985#)
                                ' Asks the station database writer to store the new alarm date for
                                ' this station; TryWrite only queues the request.
                                Globales.InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("guardar_fecha_ultima_alarma_enviada_no_conexion" & ";" & nemo)
                            End If
                        End With
                    Catch ex As Exception

                    End Try

                Next
            Catch ex As Exception
            End Try
        End While
    End Sub

#End Region

#Region "Mantenimiento ficheros"
    ''' <summary>
    ''' Keeps one older generation: when the log exceeds the byte limit, any existing .old copy is
    ''' deleted and the .txt file is renamed to .old. Replace changes every ".txt" in the name, and
    ''' errors such as a missing log file are swallowed.
    ''' </summary>
    Private Sub comprobar_truncar_archivo_log(ByVal ruta_archivo_log As String, nombre_archivo_txt As String, ByVal tamaño_maximo_bytes As Long)
        Try
            If My.Computer.FileSystem.GetFileInfo(ruta_archivo_log & nombre_archivo_txt).Length > tamaño_maximo_bytes Then
                If My.Computer.FileSystem.FileExists(ruta_archivo_log & nombre_archivo_txt.Replace(".txt", ".old")) Then My.Computer.FileSystem.DeleteFile(ruta_archivo_log & nombre_archivo_txt.Replace(".txt", ".old"))
                My.Computer.FileSystem.RenameFile(ruta_archivo_log & nombre_archivo_txt, nombre_archivo_txt.Replace(".txt", ".old"))
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Rebote de alarmas por SMS"

    ''' <summary>
    ''' Forwards queued alarm SMS one at a time, taking the head of sms_rebote_alarmas_clientes and
    ''' removing it only after it is sent or discarded.
    ''' </summary>
    Private Sub HebraReboteAlarmasPorSMS()
        While True
            ' Sleeps 10 seconds when the queue is empty or no Twilio account is stored; with
            ' Twilio set and items pending it loops without pausing, so sending through the modem
            ' alone is paced at one try every 10 seconds.
            If InstanciaCommsServer.sms_rebote_alarmas_clientes.Count = 0 OrElse DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", "")) = "" Then Thread.Sleep(10000) ' 10 seg  ' si no hay sms que enviar, se espera 10 seg hasta que haya
            If InstanciaCommsServer.sms_rebote_alarmas_clientes.Count > 0 Then
                If InstanciaCommsServer.sms_rebote_alarmas_clientes.Count > 100 Then
                    ' aviso en TXT y email de desbordamiento de buffer de sms reenviados
                    Try
                        ' A backlog of more than 100 items is reported to the error log and, if an
                        ' incidence address is set, by email, but at most once every 10 minutes.
                        If Now >= fecha_ultimo_envio_email_incidencia_demasiados_sms_rebote_alarmas.AddMinutes(10) Then ' minimo 10 min entre avisos por este motivo
                            fecha_ultimo_envio_email_incidencia_demasiados_sms_rebote_alarmas = Now
                            addtoErrorlog("******************************************************************************************************************************************************" & vbCrLf &
                                                  "**************************************************" & vbCrLf &
                                                  "**************************************************" & vbCrLf &
                                                  "ERROR CRÍTICO, SE HA LLENADO EL BUFFER DE RENVÍO DE ALARMAS POR SMS" & vbCrLf & vbCrLf &
                                                  "**************************************************" & vbCrLf &
                                                  "**************************************************" & vbCrLf &
                                                  "**************************************************")
                            Dim email_recipient = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")
                            ' The address is accepted only if it contains both "@" and ".".
                            If email_recipient <> "" AndAlso email_recipient.Contains("@") AndAlso email_recipient.Contains(".") Then
                                InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)({email_recipient}), Lang.Translate("Error crítico, se ha llenado el buffer de reenvío de alarmas por SMS", -1), Lang.Translate("Aviso de incidencia en ZeusServer", -1), Lang.Translate("Error crítico, se ha llenado el buffer de reenvío de alarmas por SMS", -1), "", "", "", "", "", "")
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If

                Dim text As String = ""
                Dim Addres As String = ""

                ' First reads the head without removing it; TryDequeue later removes the head,
                ' which must still be this same item, so this loop has to remain the only one that
                ' dequeues.
                text = InstanciaCommsServer.sms_rebote_alarmas_clientes.First.Texto
                Addres = InstanciaCommsServer.sms_rebote_alarmas_clientes.First.Addres
                Dim msgId As Integer = InstanciaCommsServer.sms_rebote_alarmas_clientes.First.MsgID

                Dim SMSRV As Integer

                ' Twilio is used whenever its decrypted account id is longer than one character,
                ' even if the GSM modem is enabled; the modem is used only otherwise.
                If GetSetting(MANUFACTURER, PNAME, "GsmModemSMSEnabled", "0") = "1" Or (DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", "")) <> "" AndAlso DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", "")).Length > 1) Then
                    addtoCommandslog("SMS ALARM FORWARDING,   NUMBER: " & Addres & "   ALARM TEXT: " & text)
                    If DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", "")) <> "" AndAlso DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", "")).Length > 1 Then ' Enviamos el SMS con Twilio
                        ' The lock serialises use of the shared Twilio gateway with other code
                        ' that takes cerrojoGatewaySMS.
                        SyncLock InstanciaCommsServer.cerrojoGatewaySMS
                            SMSRV = DirectCast(InstanciaCommsServer.my_gateway_sms, SMS_gateway_Twilio).EnviarSMS(msgId, text, Addres)
                        End SyncLock
                    Else ' Enviamos el SMS con el Modem GSM
                        SMSRV = InstanciaCommsServer.Raltefen.SendSMS(msgId, text, Addres)
                    End If
                    ' Return values 1 and 2 count as sent; any other value leaves the item at the
                    ' head so it is retried on the next pass, holding back later messages until it
                    ' succeeds.
                    If SMSRV = 1 Or SMSRV = 2 Then ' si el sms ha sido enviado correctamente, se borra
                        ' The database is told to drop the matching stored command with
                        ' "desencolar_comando;" followed by the address, a semicolon and the
                        ' message id.
                        Dim timestamp_id_string As String = Addres & ";" & CStr(msgId)
                        InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("desencolar_comando;" & timestamp_id_string)
                        Dim dato_leido As CommsServerClass.DatosSMS
                        InstanciaCommsServer.sms_rebote_alarmas_clientes.TryDequeue(dato_leido)
                    End If
                Else ' Si no hay configurado ningún módem de GSM, se desencola la alarma para que no se quede bloqueado el buffer
                    ' With no sender configured, the message is logged, removed from the database
                    ' and dequeued anyway, so one unsendable item cannot hold up the queue.
                    addtoCommandslog("SMS ALARM FORWARDING DISCARDED AS THERE IS NO GSM MODEM WITH SMS ENABLED OR TWILIO ACCOUNT,   NUMBER: " & Addres & "   ALARM TEXT: " & text)
                    Dim timestamp_id_string As String = Addres & ";" & CStr(msgId)
                    InstanciaCommsServer.ChannelEscrituraBDestaciones.Writer.TryWrite("desencolar_comando;" & timestamp_id_string)
                    Dim dato_leido As CommsServerClass.DatosSMS
                    InstanciaCommsServer.sms_rebote_alarmas_clientes.TryDequeue(dato_leido)
                End If

            End If
        End While
    End Sub

#End Region

    ''' <summary>
    ''' Blocks startup until the database answers: an empty string from inicializar_base_datos means
    ''' success, and the DBMS setting defaults to SQLite.
    ''' </summary>
    Private Sub InicializarBD()
        ' Compruebo que se inicializa la BBDD correctamente al arrancar, si no es así, no arranca el Server de Comunicaciones
        Dim BD_correcta As String = ""
        Dim BD_correcta_disparo_alarma As String = ""
        ' salir is reversed in meaning: the loop ends when it becomes False.
        Dim salir As Boolean = True
        Do
            Dim tipo_DBMS As String = GetSetting(MANUFACTURER, PNAME, "DBMS", "SQLite")
            Select Case tipo_DBMS
                Case "SQLite"
                    ' .Result waits synchronously for the asynchronous initialization.
                    BD_correcta = bd.inicializar_base_datos(bd.tipo_DBMS.SQLite).Result
                Case "MySQL"
                    BD_correcta = bd.inicializar_base_datos(bd.tipo_DBMS.MySQL).Result
                Case "SQL Server"
                    BD_correcta = bd.inicializar_base_datos(bd.tipo_DBMS.SQLServer).Result
            End Select
            If BD_correcta = "" Then
                BD_inicializada_correctamente_al_arranque = True
                salir = False
            Else
                ' The first failure is remembered and retried after 10 seconds; a second failure
                ' publishes its message to the UI and ends the loop without setting
                ' BD_inicializada_correctamente_al_arranque.
                If BD_correcta_disparo_alarma = "" Then ' así no quedamos a la espera pero siempre reviso la primera vez que haya conexión con la BD.
                    BD_correcta_disparo_alarma = BD_correcta
                    Thread.Sleep(10000)
                Else
                    comunicaciones_con_ui.mensaje_inicializacion_bd = BD_correcta
                    salir = False
                End If
            End If
        Loop Until salir = False
    End Sub

    ''' <summary>
    ''' Stopping refuses both software and hardware clients through the shared flags and reports
    ''' "STOPPED" to the UI; the purge loop then drops all web and mobile clients on its next pass.
    ''' </summary>
    Private Sub PararReanudarServicio(parar As Boolean)
        If parar Then
            Globales.InstanciaCommsServer.RefuseSoftwareClients.valor = True
            Globales.InstanciaCommsServer.RefuseHardwareClients.valor = True
            comunicaciones_con_ui.estado_server_comunicaciones = "STOPPED"
        Else
            Globales.InstanciaCommsServer.RefuseSoftwareClients.valor = False
            Globales.InstanciaCommsServer.RefuseHardwareClients.valor = False
            comunicaciones_con_ui.estado_server_comunicaciones = "RUNNING"
        End If
    End Sub

    ''' <summary>
    ''' Fetches the public IP and the map token from one web response split on the word "separador":
    ''' part 0 is the IP and part 1 the token.
    ''' </summary>
    Private Sub ObtenerIPpublica_y_tokenAppleMaps()

        Try
            Using client = New WebClient()
                System.Net.ServicePointManager.Expect100Continue = True
                ' These ServicePointManager settings apply to the whole process, so they also
                ' affect other HTTP calls made afterwards.
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                Dim respuesta_websrv As String = client.DownloadString("https://www.ip-service.example/ipv2.php" & If(licenciado_a <> "", "?k=" & licenciado_a, ""))
                comunicaciones_con_ui.IP_publica = Split(respuesta_websrv, "separador")(0)
                ' If the response has no separator, this index throws after the IP was already
                ' set, and the catch then overwrites the IP with "Error".
                ZeusWeb.token_apple_maps = Split(respuesta_websrv, "separador")(1)
                ' A public IP different from ip_publica_licenciado_a switches on
                ' mostrar_copyright; nothing here switches it back.
                If comunicaciones_con_ui.IP_publica <> ip_publica_licenciado_a Then
                    ZeusWeb.mostrar_copyright = True
                End If
            End Using
        Catch ex As Exception
            comunicaciones_con_ui.IP_publica = "Error"
        End Try
        ' Runs whether or not the request failed, so the UI gets either the IP or "Error".
        comunicaciones_con_ui.enviar_IP_publica = True
    End Sub

    ''' <summary>
    ''' Windows service wrapper that passes start and stop to the module's myStart and myStop; pause
    ''' and continue are disabled and AutoLog is off, so ServiceBase writes no automatic event log
    ''' entries.
    ''' </summary>
    Public Class Service
        Inherits ServiceProcess.ServiceBase
        Public Sub New()
            Me.ServiceName = GeneralConsole.ServiceName
            Me.CanStop = True
            Me.CanPauseAndContinue = False
            Me.AutoLog = False
        End Sub

        Protected Overrides Sub OnStart(ByVal args() As String)
            myStart()
        End Sub
        Protected Overrides Sub OnStop()
            myStop()
        End Sub
    End Class

    Partial Friend Class ThreadExceptionHandler
    End Class

End Module
