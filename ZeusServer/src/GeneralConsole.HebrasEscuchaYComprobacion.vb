' Runs the server's background threads that link it with the UI. One thread accepts UI connections
' on Host and PortRead and hands each one to JobWorker on its own thread. Polling loops read the
' shared queues, flags and strings in comunicaciones_con_ui every few seconds, send them through
' SendCommand to Host and PortWrite, and then clear the flags or dequeue what they sent. Most
' loops run until ShutdownEvent is set; the download loop instead starts scheduled GSM data calls
' once a minute. The file also splits a stations INI into one file per station and reports whether
' the users are loaded.
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

Partial Public Module GeneralConsole

#Disable Warning BC42105, BC42106, BC42107
#Enable Warning BC42105, BC42106, BC42107

    '############################################################################################################################################################################################
    ' HEBRAS
    '############################################################################################################################################################################################

    Private Sub ListenComunicacionesUI()

        Dim servidor As TcpListener
        servidor = New TcpListener(System.Net.IPAddress.Parse(Host), PortRead)
        servidor.Start()

        ' WaitOne(0) tests ShutdownEvent without blocking, but AcceptTcpClient below does block,
        ' so the test is reached again only after a client connects or the accept throws.
        While Not ShutdownEvent.WaitOne(0)

            Try

                Dim cliente As TcpClient
                cliente = servidor.AcceptTcpClient()

                Dim hebraCliente As Thread
                ' Each accepted client gets its own thread running JobWorker with the TcpClient as
                ' its Object argument, and the loop goes straight back to accepting, so several
                ' clients are served at once.
                hebraCliente = New Thread(New ParameterizedThreadStart(AddressOf JobWorker))
                hebraCliente.Start(cliente)

            Catch ex As Exception

            End Try

        End While

        Console.WriteLine("HEBRA LISTEN TERMINADA.")

    End Sub

    Private Sub CheckVariables()

        ' Both timestamps start at the time the thread starts, so the first throttled station or
        ' user refresh can go out no sooner than 30 seconds after this loop begins.
        Dim timeLastSendAllStations As DateTime = Now
        Dim timeLastSendAllUsers As DateTime = Now

        While Not ShutdownEvent.WaitOne(0)

            ' The synoptic list is cleared only when SendCommand reports success; after a failure
            ' it is kept and sent again on the next pass, five seconds later.
            If comunicaciones_con_ui.nuevo_listado_sinopticos.Count <> 0 Then
                If Not comunicaciones_con_ui.SendCommand("CMD_SET_nuevo_listado_sinopticos", comunicaciones_con_ui.nuevo_listado_sinopticos, Host, PortWrite) Then
                Else
                    comunicaciones_con_ui.nuevo_listado_sinopticos.Clear()
                End If
            End If

            ' Unlike the synoptic list, the initialization message is cleared whether or not the
            ' send succeeds, so a failed send loses it.
            If comunicaciones_con_ui.mensaje_inicializacion_bd <> "" Then
                If Not comunicaciones_con_ui.SendCommand("CMD_SET_mensaje_inicializacion_bd", comunicaciones_con_ui.mensaje_inicializacion_bd, Host, PortWrite) Then
                Else
                End If
                comunicaciones_con_ui.mensaje_inicializacion_bd = ""
            End If

            ' The request flag is cleared even when IP_publica is empty; in that case nothing is
            ' sent and the request is dropped.
            If comunicaciones_con_ui.enviar_IP_publica Then
                If comunicaciones_con_ui.IP_publica <> "" Then
                    If Not comunicaciones_con_ui.SendCommand("CMD_SET_IP_publica", comunicaciones_con_ui.IP_publica, Host, PortWrite) Then
                    Else
                    End If
                End If
                comunicaciones_con_ui.enviar_IP_publica = False
            End If


            ' Refresh requests are throttled. The flag stays set until 30 seconds have passed
            ' since the last full send. Example: last send at 10:00:00 and flag set at 10:00:10
            ' gives a send on the first pass after 10:00:30, and any requests raised meanwhile
            ' merge into that one send.
            If comunicaciones_con_ui.refrescar_todas_estaciones_en_ui_por_parte_del_server Then
                If timeLastSendAllStations.AddSeconds(30) < Now Then
                    comunicaciones_con_ui.SendCommandCMD_SET_NEMOS_Reduced(False)
                    timeLastSendAllStations = Now
                    comunicaciones_con_ui.refrescar_todas_estaciones_en_ui_por_parte_del_server = False
                End If
            End If

            ' Uses the same 30-second throttle as the station refresh, with its own timestamp, and
            ' sends the whole DatosUsuarios collection.
            If comunicaciones_con_ui.refrescar_todos_usuarios_en_ui_por_parte_del_server Then
                If timeLastSendAllUsers.AddSeconds(30) < Now Then
                    If Not comunicaciones_con_ui.SendCommand("CMD_SET_Users", DatosUsuarios, Host, PortWrite) Then
                    Else
                    End If
                    comunicaciones_con_ui.refrescar_todos_usuarios_en_ui_por_parte_del_server = False
                    timeLastSendAllUsers = Now
                End If

            End If

            If comunicaciones_con_ui.anadir_nodo_en_trees_en_ui_por_parte_del_server.Count <> 0 Then
                ' ToList takes a snapshot, and QuitarDeCola then removes exactly that many items
                ' from the front. Items enqueued during the send sit behind the snapshot in FIFO
                ' order, so they stay queued for the next pass.
                Dim pendientes As List(Of String) = comunicaciones_con_ui.anadir_nodo_en_trees_en_ui_por_parte_del_server.ToList
                If Not comunicaciones_con_ui.SendCommand("CMD_SEND_anadir_nodo_en_UI", pendientes, Host, PortWrite) Then
                Else
                End If
                ' The sent items are removed after the send whatever its result. Sent or failed, these
                ' items are not sent again.
                QuitarDeCola(comunicaciones_con_ui.anadir_nodo_en_trees_en_ui_por_parte_del_server, pendientes.Count)
            End If

            If comunicaciones_con_ui.modificar_nodo_en_trees_en_ui_por_parte_del_server.Count <> 0 Then
                Dim pendientes As List(Of String) = comunicaciones_con_ui.modificar_nodo_en_trees_en_ui_por_parte_del_server.ToList
                If Not comunicaciones_con_ui.SendCommand("CMD_SEND_modificar_nodo_en_UI", pendientes, Host, PortWrite) Then
                Else
                End If
                QuitarDeCola(comunicaciones_con_ui.modificar_nodo_en_trees_en_ui_por_parte_del_server, pendientes.Count)
            End If

            If comunicaciones_con_ui.eliminar_nodo_en_trees_en_ui_por_parte_del_server.Count <> 0 Then
                Dim pendientes As List(Of String) = comunicaciones_con_ui.eliminar_nodo_en_trees_en_ui_por_parte_del_server.ToList
                If Not comunicaciones_con_ui.SendCommand("CMD_SEND_eliminar_nodo_en_UI", pendientes, Host, PortWrite) Then
                Else
                End If
                QuitarDeCola(comunicaciones_con_ui.eliminar_nodo_en_trees_en_ui_por_parte_del_server, pendientes.Count)
            End If

            If comunicaciones_con_ui.anadir_usuario_ui_por_parte_del_server.Count <> 0 Then
                Dim pendientes As List(Of String) = comunicaciones_con_ui.anadir_usuario_ui_por_parte_del_server.ToList
                If Not comunicaciones_con_ui.SendCommand("CMD_SEND_anadir_usuario_en_UI", pendientes, Host, PortWrite) Then
                Else
                End If
                QuitarDeCola(comunicaciones_con_ui.anadir_usuario_ui_por_parte_del_server, pendientes.Count)
            End If

            If comunicaciones_con_ui.eliminar_usuario_ui_por_parte_del_server.Count <> 0 Then
                Dim pendientes As List(Of String) = comunicaciones_con_ui.eliminar_usuario_ui_por_parte_del_server.ToList
                If Not comunicaciones_con_ui.SendCommand("CMD_SEND_eliminar_usuario_en_UI", pendientes, Host, PortWrite) Then
                Else
                End If
                QuitarDeCola(comunicaciones_con_ui.eliminar_usuario_ui_por_parte_del_server, pendientes.Count)
            End If

            ' Sent only on change, because the last sent text is kept in the Anterior field. An
            ' unchanged message is not resent, and each new value is sent once.
            If comunicaciones_con_ui.mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua <> mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantiguaAnterior Then
                If Not comunicaciones_con_ui.SendCommand("CMD_SEND_MsgImportarRegistrosBDAntigua", comunicaciones_con_ui.mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua, Host, PortWrite) Then
                Else
                End If
                mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantiguaAnterior = comunicaciones_con_ui.mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua
            End If

            ' The flag itself is the payload, so the UI receives True here. It is reset afterwards
            ' whether or not the send worked.
            If comunicaciones_con_ui.confirmacion_importacion_desde_csv_terminada_por_server Then
                If Not comunicaciones_con_ui.SendCommand("CMD_SEND_confirmacion_importacion_csv", comunicaciones_con_ui.confirmacion_importacion_desde_csv_terminada_por_server, Host, PortWrite) Then
                Else
                End If
                comunicaciones_con_ui.confirmacion_importacion_desde_csv_terminada_por_server = False
            End If


            ' The whole queue is drained into one batch before a single CMD_SEND_AvisosIU send, so
            ' notices leave the queue before sending and a failed send drops them.
            If comunicaciones_con_ui.avisos_encolados_interfaz_usuario.Count <> 0 Then

                Dim cmd_send As New List(Of comunicaciones_con_ui.PackageAvisosIU)
                Dim max_avisos_a_enviar As Integer = 0

                While comunicaciones_con_ui.avisos_encolados_interfaz_usuario.Count > 0

                    Dim aviso As New Globales.AvisoInterfazUsuario
                    Dim datosAvisoIU As New comunicaciones_con_ui.DatosAvisoIU
                    Dim packageavisos As New comunicaciones_con_ui.PackageAvisosIU

                    ' If TryDequeue returns False, nothing is added for that turn, and the While
                    ' exits once Count reaches zero.
                    If comunicaciones_con_ui.avisos_encolados_interfaz_usuario.TryDequeue(aviso) Then

                        ' ElementAtOrDefault yields a default instead of throwing past the end.
                        ' With one object only item1String is set. With two objects, item3Single
                        ' gets the default. With none, all three get defaults, since Count 0 also
                        ' passes the <> 1 test.
                        datosAvisoIU.item1String = aviso.objetos.ElementAtOrDefault(0)

                        If aviso.objetos.Count <> 1 Then
                            datosAvisoIU.item2String = aviso.objetos.ElementAtOrDefault(1)
                            datosAvisoIU.item3Single = aviso.objetos.ElementAtOrDefault(2)
                        End If

                        packageavisos.tipo = aviso.tipo
                        packageavisos.objetos = datosAvisoIU

                        cmd_send.Add(packageavisos)
                    End If

                End While

                If Not comunicaciones_con_ui.SendCommand("CMD_SEND_AvisosIU", cmd_send, Host, PortWrite) Then
                Else
                End If

            End If

            ' The whole pass repeats every five seconds; shutdown is seen at the loop test after
            ' this sleep.
            Thread.Sleep(5000)

        End While

        Console.WriteLine("HEBRA CheckVariables TERMINADA.")

    End Sub

    ''' <summary>
    ''' Dequeues up to cantidad items from the front. On an empty queue TryDequeue just returns
    ''' False, so extra iterations change nothing, and a cantidad of 0 or less runs no iterations.
    ''' </summary>
    Private Sub QuitarDeCola(cola As Concurrent.ConcurrentQueue(Of String), cantidad As Integer)
        Dim item As String = Nothing
        For i As Integer = 1 To cantidad
            cola.TryDequeue(item)
        Next
    End Sub

    Private Sub CheckLogs()

        ' Every three seconds each log is flushed inside its own Try, so an exception while
        ' sending one log does not stop the others in the same pass.
        While Not ShutdownEvent.WaitOne(0)

            Try
                If comunicaciones_con_ui.logComunicacionesUI.Count <> 0 Then
                    Dim pendientes As List(Of String) = comunicaciones_con_ui.logComunicacionesUI.ToList
                    ' A failed send is reported on the console, yet the snapshot is still removed
                    ' below, so those log lines are not retried.
                    If Not comunicaciones_con_ui.SendCommand("CMD_SET_LogComunicacionesUI", pendientes, Host, PortWrite) Then
                        Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_LogComunicacionesUI")
                    Else
                    End If
                    QuitarDeCola(comunicaciones_con_ui.logComunicacionesUI, pendientes.Count)
                End If
            Catch ex As Exception

            End Try

            Try
                If comunicaciones_con_ui.logMantenimiento.Count <> 0 Then
                    Dim pendientes As List(Of String) = comunicaciones_con_ui.logMantenimiento.ToList
                    If Not comunicaciones_con_ui.SendCommand("CMD_SET_logMantenimiento", pendientes, Host, PortWrite) Then
                        Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_logMantenimiento")
                    Else
                    End If
                    QuitarDeCola(comunicaciones_con_ui.logMantenimiento, pendientes.Count)
                End If
            Catch ex As Exception

            End Try

            Try
                If comunicaciones_con_ui.logDebugGSM.Count <> 0 Then
                    Dim pendientes As List(Of String) = comunicaciones_con_ui.logDebugGSM.ToList
                    If Not comunicaciones_con_ui.SendCommand("CMD_SET_logDebugGSM", pendientes, Host, PortWrite) Then
                        Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_logDebugGSM")
                    Else
                    End If
                    QuitarDeCola(comunicaciones_con_ui.logDebugGSM, pendientes.Count)
                End If
            Catch ex As Exception

            End Try

            Try
                ' The lock is held across both the send and the reset to an empty string. Code
                ' that appends to this string under cerrojoLogEquipo therefore cannot add text
                ' between them that the reset would wipe unsent.
                SyncLock cerrojoLogEquipo
                    If comunicaciones_con_ui.logComunicacionesEquipoInspeccionar <> "" Then
                        If Not comunicaciones_con_ui.SendCommand("CMD_SET_logComunicacionesEquipoInspeccionar", comunicaciones_con_ui.logComunicacionesEquipoInspeccionar, Host, PortWrite) Then
                            Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_logComunicacionesEquipoInspeccionar")
                        Else
                        End If
                        comunicaciones_con_ui.logComunicacionesEquipoInspeccionar = ""
                    End If
                End SyncLock
            Catch ex As Exception

            End Try

            Threading.Thread.Sleep(3000)

        End While

        Console.WriteLine("HEBRA CheckLogs TERMINADA.")

    End Sub

    Private Sub CheckClients()
        Dim diccionarioAlias As Concurrent.ConcurrentDictionary(Of String, Globales.datos_hebra_hardware)

        While Not ShutdownEvent.WaitOne(0)
            Try

                ' A fresh dictionary each pass means clients that have disconnected drop out of
                ' the list sent to the UI. Keys compare without regard to case.
                diccionarioAlias = New Concurrent.ConcurrentDictionary(Of String, Globales.datos_hebra_hardware)(StringComparer.OrdinalIgnoreCase)

                Try

                    For Each hardwareclient_with_no_key In InstanciaCommsServer.ConnectedHardwareClients
                        Try
                            ' Only clients whose key is in Nemos are listed. The key is the alias,
                            ' plus " | " and the ZeusID when they differ: alias Depot with ZeusID
                            ' Z100 gives "Depot | Z100", while alias Z100 gives "Z100". TryAdd
                            ' keeps the first client for a repeated key and drops later ones.
                            If Nemos.ContainsKey(hardwareclient_with_no_key.Key) Then
                                diccionarioAlias.TryAdd(Nemos(hardwareclient_with_no_key.Key).nombre_alias & If(Nemos(hardwareclient_with_no_key.Key).ZeusID <> Nemos(hardwareclient_with_no_key.Key).nombre_alias, " | " & Nemos(hardwareclient_with_no_key.Key).ZeusID, ""), InstanciaCommsServer.ConnectedHardwareClients(hardwareclient_with_no_key.Key))
                            End If
                        Catch ex As Exception
                        End Try
                    Next

                Catch ex As Exception

                End Try


                If Not comunicaciones_con_ui.SendCommand("CMD_SET_ConnectedHardwareClients", diccionarioAlias, Host, PortWrite) Then
                Else
                End If

            Catch ex As Exception

            End Try

            If Not comunicaciones_con_ui.SendCommand("CMD_SET_ConnectedSoftwareClients", InstanciaCommsServer.ConnectedSoftwareClients, Host, PortWrite) Then
            Else
            End If

            If Not comunicaciones_con_ui.SendCommand("CMD_SET_ConnectedWebClients", InstanciaCommsServer.ConnectedWebClients, Host, PortWrite) Then
            Else
            End If

            If Not comunicaciones_con_ui.SendCommand("CMD_SET_ConnectedAndroidClients", InstanciaCommsServer.ConnectedAndroidClients, Host, PortWrite) Then
            Else
            End If

            If Not comunicaciones_con_ui.SendCommand("CMD_SET_ConnectedIosClients", InstanciaCommsServer.ConnectedIosClients, Host, PortWrite) Then
            Else
            End If

            If Not comunicaciones_con_ui.SendCommand("CMD_SET_ConnectedSoftwareClientIsAPI_UI", InstanciaCommsServer.ConnectedSoftwareClientIsAPI, Host, PortWrite) Then
            Else
            End If

            Thread.Sleep(5000)
        End While

        Console.WriteLine("HEBRA CheckClients TERMINADA.")

    End Sub

    Private Sub CheckGSMData()

        While Not ShutdownEvent.WaitOne(0)

            ' A new GSMData is filled each pass from the current modem and data-call fields, so
            ' the UI gets a snapshot every five seconds whether or not anything changed.
            Dim GSMData As New comunicaciones_con_ui.GSMData
            GSMData.GsmStatus = InstanciaCommsServer.Raltefen.GsmStatus
            GSMData.GsmSignalLevel = InstanciaCommsServer.Raltefen.GsmSignalLevel
            GSMData.GsmDataConectted = InstanciaCommsServer.Raltefen.GsmDataConectted
            GSMData.CurrentDataCallCom_OnLine = CurrentDataCallCom.OnLine
            If Not comunicaciones_con_ui.SendCommand("CMD_SEND_GSMData", GSMData, Host, PortWrite) Then
            End If

            Threading.Thread.Sleep(5000)
        End While

    End Sub

    Private Sub SendNemosThreadFunc()

        While Not ShutdownEvent.WaitOne(0)
            ' Sends the reduced station data every 30 seconds, with no flag or throttle, apart
            ' from the flag-driven sends in CheckVariables.
            comunicaciones_con_ui.SendCommandCMD_SET_NEMOS_Reduced(False)
            Thread.Sleep(30000)
        End While

    End Sub

    Private Sub SendUsersThreadFunc()

        While Not ShutdownEvent.WaitOne(0)
            ' A failed send is ignored here and simply repeated on the next 30-second period.
            If Not comunicaciones_con_ui.SendCommand("CMD_SET_Users", DatosUsuarios, Host, PortWrite) Then
            End If
            Thread.Sleep(30000)
        End While

    End Sub

    '############################################################################################################################################################################################

    Private Sub recoverStationsIni(stations_ini_path As String, stations_folder_path As String)

        ' Encoding.Default is used for both reading and writing, so the per-station files keep the
        ' source file's encoding.
        Dim stations_ini_content As String = My.Computer.FileSystem.ReadAllText(stations_ini_path, System.Text.Encoding.Default)

        Dim arraylinestations As String()

        ' Splitting on "[" leaves each section as its name, "]" and its keys, without the opening
        ' bracket. Text before the first "[" forms a piece with no "]" and is skipped below.
        arraylinestations = stations_ini_content.Split("[")

        Dim linestationActual As String
        Dim nombre_estacion_actual_con_corchete As String
        Dim nombre_estacion_actual_para_filename As String

        For Each linestationActual In arraylinestations

            ' StartsWith skips the General section and also any section whose name begins with
            ' that text.
            If linestationActual.Contains("]") And Not linestationActual.StartsWith("General") Then
                ' Left with IndexOf keeps the text before the first "]" in the piece. For "Pump
                ' 1/A]" plus the keys, that gives "Pump 1/A".
                nombre_estacion_actual_con_corchete = Left(linestationActual, linestationActual.IndexOf("]"))
                ' Each character that Windows forbids in file names becomes a space, so "Pump 1/A"
                ' is written to "Pump 1 A.ini".
                nombre_estacion_actual_para_filename = nombre_estacion_actual_con_corchete
                nombre_estacion_actual_para_filename = nombre_estacion_actual_para_filename.Replace("\", " ")
                nombre_estacion_actual_para_filename = nombre_estacion_actual_para_filename.Replace("/", " ")
                nombre_estacion_actual_para_filename = nombre_estacion_actual_para_filename.Replace(":", " ")
                nombre_estacion_actual_para_filename = nombre_estacion_actual_para_filename.Replace("*", " ")
                nombre_estacion_actual_para_filename = nombre_estacion_actual_para_filename.Replace("?", " ")
                nombre_estacion_actual_para_filename = nombre_estacion_actual_para_filename.Replace("""", " ")
                nombre_estacion_actual_para_filename = nombre_estacion_actual_para_filename.Replace("<", " ")
                nombre_estacion_actual_para_filename = nombre_estacion_actual_para_filename.Replace(">", " ")
                nombre_estacion_actual_para_filename = nombre_estacion_actual_para_filename.Replace("|", " ")
                ' Puts the "[" back, then replaces every case-sensitive occurrence of the old name
                ' plus "]" with the cleaned name, "]", CRLF and the VERSION=ZEUS_01 line.
                ' stations_folder_path is joined without a separator, and an existing file is
                ' overwritten.
                My.Computer.FileSystem.WriteAllText(stations_folder_path & nombre_estacion_actual_para_filename & ".ini", Replace(linestationActual.Insert(0, "["), nombre_estacion_actual_con_corchete & "]", nombre_estacion_actual_para_filename & "]" & vbCrLf & "VERSION=ZEUS_01" & vbCr, 1, -1, CompareMethod.Binary), False, System.Text.Encoding.Default)
            End If

        Next

        ' After all sections are written, the source is moved to Stations.ini.bak under the
        ' application data folder plus ApplicationDataPath, replacing any earlier backup, so it no
        ' longer exists at stations_ini_path.
        My.Computer.FileSystem.MoveFile(stations_ini_path, System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\Stations.ini.bak", True)

    End Sub

    Function estan_cargados_todos_los_usuarios_desde_la_BD() As Boolean

        ' Returns True only once DatosUsuarios holds the key OPC UA Data Access; the answer rests
        ' on that single entry, not on a count.
        Return DatosUsuarios.ContainsKey("OPC UA Data Access")

    End Function

    Private Sub HebraDescargasAutomaticas()

        Dim semanaActual As Short

        While True

            ' The sleep comes first, so the first check runs one minute after the thread starts
            ' and then once a minute.
            Thread.Sleep(60000)

            ' Nothing happens unless the GsmModemEnabled setting read by GetSetting equals "1"; a
            ' missing setting yields "0".
            If GetSetting(MANUFACTURER, PNAME, "GsmModemEnabled", "0") = "1" Then

                semanaActual = Weekday(Now, vbMonday)
                ' Turns the weekday into a one-bit mask. Weekday with vbMonday gives Monday 1
                ' through Sunday 7, so the mask is 1 for Monday, 4 for Wednesday and 64 for
                ' Sunday, tested with And against each station's Week value.
                semanaActual = 2 ^ (semanaActual - 1)

                Try
                    ' ToList copies the keys, so the loop walks a fixed list rather than the live
                    ' key collection.
                    For Each nemo_sn In Nemos.Keys.ToList
                        If InstanciaCommsServer.Raltefen.GsmStatus = 8 And CurrentDataCallCom.Estacion = "" Then
                            ' Both bounds rebuild today's date with the clock time of
                            ' DownLoadTime, giving a 10-minute window. Example: Week 5 on a
                            ' Wednesday gives 5 And 4 = 4, which is non-zero and so True; a
                            ' DownLoadTime of 02:30:00 then opens the window from 02:30:00 to
                            ' 02:40:00 today.
                            If (Nemos(nemo_sn).Week And semanaActual) AndAlso (Now >= DateTime.ParseExact(Now.ToString("dd\/MM\/yyyy") & " " & Nemos(nemo_sn).DownLoadTime.ToString("HH\:mm\:ss"), "dd\/MM\/yyyy HH\:mm\:ss", Nothing) AndAlso Now <= DateTime.ParseExact(Now.ToString("dd\/MM\/yyyy") & " " & Nemos(nemo_sn).DownLoadTime.ToString("HH\:mm\:ss"), "dd\/MM\/yyyy HH\:mm\:ss", Nothing).AddMinutes(10)) Then
                                ' A call is started on each one-minute check inside the window
                                ' while DownLoadDone stays False. Outside the window the flag is
                                ' reset, so the next scheduled day can start a call again.
                                If Not Nemos(nemo_sn).DownLoadDone Then
                                    comunicaciones_con_ui.logComunicacionesUI.Enqueue(Lang.Translate("Iniciando auto-descarga de", -1) & " " & Nemos(nemo_sn).ZeusID & "...")
                                    Dim args(2) As String
                                    args(0) = Nemos(nemo_sn).ZeusID
                                    args(1) = ""
                                    args(2) = CStr(False)
                                    InstanciaCommsServer.DataCallClientHardware(args)
                                End If
                            Else
                                Nemos(nemo_sn).DownLoadDone = False
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' An exception ends the station loop for this pass and is written to the error
                    ' log; the next pass runs a minute later.
                    Globales.addtoErrorlog(ex.ToString)
                End Try

            End If

        End While

    End Sub

#Disable Warning BC42105, BC42106, BC42107
#Enable Warning BC42105, BC42106, BC42107
#Disable Warning BC42105, BC42106, BC42107
#Enable Warning BC42105, BC42106, BC42107
    '############################################################################################################################################################################################

End Module
