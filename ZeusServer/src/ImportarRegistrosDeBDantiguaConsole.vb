' Imports old-database records into the current one on a background worker thread while a second
' thread polls progress for a form every 500 ms and watches for a cancel request. The threads
' share module fields: the source type, a running record count, a label for the current stage and
' a done flag. The worker first refuses software and hardware clients and stops database writes.
' The poller then runs the exit routine once, either on the done flag or after aborting the worker
' on cancel; that routine resends stations and users, then resumes writes and readmits clients.
Imports System.Threading

Public Module ImportarRegistrosDeBDantiguaConsole
    Private Dim ImportarThread As Thread

    Private Dim DBMS_antiguo As String = ""
    ''' <summary>
    ''' Passed to each bd import call and read by the poller on every cycle, so the form sees the
    ''' running count of the current stage.
    ''' </summary>
    Private Dim contador_registros_importados As Long = 0
    Private Dim texto_contador As String = ""
    ''' <summary>
    ''' The worker sets this after its Try block, so it becomes True even when an import throws.
    ''' </summary>
    Private Dim importacion_terminada As Boolean = False

    ''' <summary>
    ''' Returns at once after starting both threads. A DBMS value other than "MDB", "SQLite",
    ''' "MySQL" or "SQL Server" matches no Case, so nothing is imported, but the done flag is still
    ''' set and the exit routine still runs.
    ''' </summary>
    Sub Importar(ByVal DBMS As String)
        DBMS_antiguo = DBMS
        importacion_terminada = False

        ImportarThread = New Thread(AddressOf HebraImportarRegistros)
        ImportarThread.Start()

        Dim HebraEnvioProgresoUIThread As New Thread(AddressOf HebraEnvioProgresoUI)
        HebraEnvioProgresoUIThread.Start()

    End Sub

    '##############################################################################################

    Private Sub HebraImportarRegistros()
        ' Clients are refused before writes are stopped, and the exit routine undoes both only
        ' after it has sent its commands.
        InstanciaCommsServer.RefuseSoftwareClients.valor = True
        InstanciaCommsServer.RefuseHardwareClients.valor = True

        Call PararAccesoEscrituraBD()

        Try
        Select Case DBMS_antiguo
            Case "MDB"
                contador_registros_importados = 0
                texto_contador = ""
                Dim BD_PATH As String
                BD_PATH = GetSetting(MANUFACTURER, PNAME, "BD_Path", System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + ApplicationDataPath)

                ' Dir returns the file name when the file exists, and a text StrComp returns 0 on
                ' a case-insensitive match, so this step runs only if historicos.mdb is present.
                If StrComp(Dir(BD_PATH + "\" + "historicos.mdb"), "historicos.mdb", CompareMethod.Text) = 0 Then
                    Call bd.importar_BD_MDB_historicos(BD_PATH, contador_registros_importados)
                    ' Once imported, the file is renamed with overwrite set, replacing any earlier
                    ' backup, so a later run finds no historicos.mdb and skips this step.
                    My.Computer.FileSystem.MoveFile(BD_PATH + "\" + "historicos.mdb", BD_PATH + "\" + "historicos_backup.mdb", True)
                End If

                ' The counter is not reset between the two MDB files, so the count adds up across
                ' both. texto_contador is left empty.
                If StrComp(Dir(BD_PATH + "\" + "sms.mdb"), "sms.mdb", CompareMethod.Text) = 0 Then
                    Call bd.importar_BD_MDB_SMS(BD_PATH, contador_registros_importados)
                    My.Computer.FileSystem.MoveFile(BD_PATH + "\" + "sms.mdb", BD_PATH + "\" + "sms_backup.mdb", True)
                End If


            Case "SQLite"
                ' Each stage resets the count and sets its own label before the call, so progress
                ' is shown per stage. For example, 120 users gives "120 usuarios importados".
                contador_registros_importados = 0
                texto_contador = Lang.Translate("estaciones importadas")
                Call bd.importar_BD_antigua_estaciones(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("usuarios importados")
                Call bd.importar_BD_antigua_SQLite_usuarios(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("alarmas importadas")
                Call bd.importar_BD_antigua_SQLite_SMS(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("históricos importados")
                Call bd.importar_BD_antigua_SQLite_historicos(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("estadísticas importadas")
                Call bd.importar_BD_antigua_SQLite_estadisticas(contador_registros_importados)

            Case "MySQL"

                contador_registros_importados = 0
                texto_contador = Lang.Translate("estaciones importadas")
                Call bd.importar_BD_antigua_estaciones(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("usuarios importados")
                Call bd.importar_BD_antigua_MySQL_usuarios(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("alarmas importadas")
                Call bd.importar_BD_antigua_MySQL_SMS(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("históricos importados")
                Call bd.importar_BD_antigua_MySQL_historicos(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("estadísticas importadas")
                Call bd.importar_BD_antigua_MySQL_estadisticas(contador_registros_importados)

            Case "SQL Server"

                contador_registros_importados = 0
                texto_contador = Lang.Translate("estaciones importadas")
                Call bd.importar_BD_antigua_estaciones(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("usuarios importados")
                Call bd.importar_BD_antigua_SQLServer_usuarios(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("alarmas importadas")
                Call bd.importar_BD_antigua_SQLServer_SMS(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("históricos importados")
                Call bd.importar_BD_antigua_SQLServer_historicos(contador_registros_importados)

                contador_registros_importados = 0
                texto_contador = Lang.Translate("estadísticas importadas")
                Call bd.importar_BD_antigua_SQLServer_estadisticas(contador_registros_importados)

        End Select
        Catch ex As Exception
            ' The error is only printed. The done flag is still set afterwards, so writes and
            ' clients are restored even after a failed import.
            Console.WriteLine("ERROR: " + ex.Message)
        End Try

        importacion_terminada = True
    End Sub

    '##############################################################################################

    Private Sub HebraEnvioProgresoUI()
        ' The done flag is checked before the cancel flag, so a finished import exits normally
        ' even if a cancel arrives in the same cycle.
        Do While (1)
            Thread.Sleep(500)

            If importacion_terminada = True Then
                Call salir_de_importacion_registros_de_bd_antigua()
                Exit Do
            Else
                ' When the label is the translated stopping text, the count is left out and the
                ' message is a space followed by that text.
                If texto_contador = Lang.Translate("Parando comunicaciones") + "..." Then
                    mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua = "" + " " + texto_contador
                Else
                    ' With a count of 350 in the historical stage, the form text becomes "350
                    ' históricos importados".
                    mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua = CStr(contador_registros_importados) + " " + texto_contador
                End If
            End If

            If peticion_cancelacion_importacion_registros_bd_antigua_por_parte_UI = True Then
                ' The cancel flag is cleared before acting so that a later import does not start
                ' with a stale request.
                peticion_cancelacion_importacion_registros_bd_antigua_por_parte_UI = False

                If ImportarThread IsNot Nothing Then
                    Try
                        ' Any exception from aborting is swallowed, and the exit routine is called
                        ' directly below instead of waiting for the worker's done flag.
                        ImportarThread.Abort()
                        ImportarThread = Nothing
                    Catch err As Exception
                    End Try
                End If

                Call salir_de_importacion_registros_de_bd_antigua()
                Exit Do
            End If

        Loop
    End Sub

    '##############################################################################################

    Private Sub salir_de_importacion_registros_de_bd_antigua()
        ' The progress text is replaced with "CLOSE" before the commands are sent, and the poller
        ' stops updating it from then on.
        mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua = "CLOSE"
        ' The stations and users in memory are the ones the import queued for the new database; they
        ' are not reloaded from it, since those queued writes only run after ReanudarAccesoEscrituraBD.
        Call SendCommandCMD_SET_NEMOS_Reduced(True)
        ' A failed send is only logged. Writes and clients are still restored below.
        If SendCommand("CMD_SET_Users_At_Start", DatosUsuarios, Host, PortWrite) = False Then
            Console.WriteLine("ERROR: No se pudo enviar el comando -> CMD_SET_Users_At_Start")
        End If

        ' Writes and clients are allowed again only after the commands.
        Call ReanudarAccesoEscrituraBD()
        InstanciaCommsServer.RefuseSoftwareClients.valor = False
        InstanciaCommsServer.RefuseHardwareClients.valor = False
    End Sub

End Module
