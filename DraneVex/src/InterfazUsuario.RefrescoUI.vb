' Applies changes that other code has queued or flagged to the form's controls, from a timer on
' the UI thread. The changes cover the synoptic combo, the user lists, the station tree and lists,
' the public IP labels, the port test icons, notices, the GSM status bar panels, stored credential
' fields, connected-client counts and some pending dialogs. Each tick drains its queues and resets
' its flags, so each request is applied once. The "_anterior" fields remember what was last drawn,
' so a panel is rewritten only when its value or the language changes. Each tick also starts
' BackgroundWorkerRefrescarUI to rebuild the download log text, and the worker's completion
' handler refreshes the client progress grid on every second run.
Imports System.Text

Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TabPageSumas is matched by its Name when the tick decides which station list supplies the
    ''' channel list; ListEstacionesSuma and ListCanalesSuma are that tab's station and channel
    ''' lists.
    ''' </summary>
    Public WithEvents TabPageSumas As TabPage
    Public WithEvents ListEstacionesSuma As ListBox
    Public WithEvents ListCanalesSuma As ListBox

    Private Sub TimerRefrescarUI_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefrescarUI.Tick
        Dim nodos_a_seleccionar As String
        Dim ex0 As Exception
        Dim ex As Exception

        ' While the form is hidden nothing is drained, so queued items and flags wait until the
        ' form is visible again.
        If Me.Visible = True Then

            ' The timer is stopped for the whole tick and restarted in the Finally block, even
            ' after an exception, so a long tick cannot be entered again by a new tick. A long
            ' tick can come from the blocking MsgBox further down or from the DoEvents call.
            TimerRefrescarUI.Enabled = False
            Try

            ' The combo is rebuilt with a blank first entry, and the previous choice is restored
            ' only if the new list still holds it. modificando_lista_sinopticos stays true while
            ' the items are replaced and while DoEvents pumps pending messages.
            If nuevo_listado_sinopticos.Count > 0 Then
                modificando_lista_sinopticos = True
                Dim sinoptico_seleccionado_actualmente As String = CStr(SinopticComboBox.SelectedItem)
                SinopticComboBox.Items.Clear()
                SinopticComboBox.Items.Add("")
                For Each sinoptic As String In nuevo_listado_sinopticos
                    SinopticComboBox.Items.Add(sinoptic)
                Next
                If sinoptico_seleccionado_actualmente IsNot Nothing AndAlso sinoptico_seleccionado_actualmente <> "" AndAlso nuevo_listado_sinopticos.Contains(sinoptico_seleccionado_actualmente) Then
                    SinopticComboBox.SelectedItem = sinoptico_seleccionado_actualmente
                End If
                nuevo_listado_sinopticos.Clear()
                Application.DoEvents()
                modificando_lista_sinopticos = False
            End If

            ' Added users go into both lists, and the last one added is kept as the item to
            ' select. Both lists are wrapped in BeginUpdate/EndUpdate so they redraw once.
            If anadir_usuario_en_interfaz.Count > 0 Or eliminar_usuario_en_interfaz.Count > 0 Then
                ListaUsuarios.BeginUpdate()
                ListaSubusuarios.BeginUpdate()
                Dim usuario_nuevo As String = ""
                While anadir_usuario_en_interfaz.Count > 0
                    Dim usuario_add_temp As String = anadir_usuario_en_interfaz.Dequeue()
                    ListaUsuarios.Items.Add(usuario_add_temp)
                    ListaSubusuarios.Items.Add(usuario_add_temp)
                    usuario_nuevo = usuario_add_temp
                End While
                Dim usuario_eliminado_seleccionado As Boolean = False
                ' This runs before any removal when nothing was added, and picks the item just
                ' above the current selection as the fallback. Example: with [A, B, C] and C
                ' selected at index 2, the fallback is B. If C is then removed, B becomes
                ' selected.
                If usuario_nuevo = "" AndAlso ListaUsuarios.SelectedIndex > 0 Then
                    usuario_nuevo = ListaUsuarios.Items(ListaUsuarios.SelectedIndex - 1)
                End If
                While eliminar_usuario_en_interfaz.Count > 0
                    Dim usuario_eliminado_temp = eliminar_usuario_en_interfaz.Dequeue()
                    ' Removing the selected item would leave nothing selected. The flag lets the
                    ' fallback user be selected after all removals.
                    If ListaUsuarios.SelectedItem = usuario_eliminado_temp Then
                        usuario_eliminado_seleccionado = True
                    End If
                    ListaUsuarios.Items.Remove(usuario_eliminado_temp)
                    ListaSubusuarios.Items.Remove(usuario_eliminado_temp)
                End While
                ' Selection is also moved when AddUserBut has focus, so the user just added
                ' through that button ends up selected.
                If AddUserBut.Focused Or usuario_eliminado_seleccionado Then
                    ListaUsuarios.SelectedItem = usuario_nuevo
                End If
                ListaSubusuarios.EndUpdate()
                ListaUsuarios.EndUpdate()
            End If

            If refrescar_usuarios = True Then
                LoadUsersList()
                refrescar_usuarios = False
            End If

            If actualizar_visualizacion_nemos = True Then
                ' Calling the selection handler with Nothing for both arguments redraws the
                ' station view for the current tree selection.
                Tree_AfterSelect(Nothing, Nothing)

                Me.Cursor = Cursors.Default

                actualizar_visualizacion_nemos = False
            End If

            If actualizar_visualizacion_nemos_channels = True Then
                ' The channel list is loaded for whichever tab is active. List items look like "x
                ' | NAME", and the text after the last " | " is the key into Nemos. When
                ' nueva_estacion is set and index 0 is selected, the station name is empty and the
                ' model comes from ComboModelo.
                If TabPropiedadesEstaciones.SelectedTab.Name <> "TabPageSumas" Then
                    Try
                        LoadChannelsList(ListCanalesVistas, If(nueva_estacion AndAlso ListEstacionesVistas.SelectedIndex = 0, "", Split(ListEstacionesVistas.SelectedItem.ToString(), " | ").Last), If(nueva_estacion AndAlso ListEstacionesVistas.SelectedIndex = 0, ComboModelo.SelectedItem.ToString, Nemos(Split(ListEstacionesVistas.SelectedItem.ToString(), " | ").Last).Model))
                    Catch ex0
                    End Try
                Else
                    Try
                        LoadChannelsList(ListCanalesSuma, Split(ListEstacionesSuma.SelectedItem.ToString(), " | ").Last, Nemos(Split(ListEstacionesSuma.SelectedItem.ToString(), " | ").Last).Model)
                    Catch ex
                    End Try
                End If
                ' Any exception from loading is caught above, and the flag is still cleared, so a
                ' failed load is not retried on the next tick.
                actualizar_visualizacion_nemos_channels = False
                Me.Cursor = Cursors.Default
            End If


            nodos_a_seleccionar = ""

            ' Before MakeTrees rebuilds the tree, the selected node's path is saved as
            ' "Root\group\name", or as "Root\name" when the station has no group or the Nemos
            ' lookup fails. The selection is then restored from that path.
            If refrescar_trees = True Then
                If Not IsNothing(Tree.SelectedNode) Then
                    Dim GrupoNodoSeleccionado As String = ""
                    Try
                        GrupoNodoSeleccionado = Nemos(Tree.SelectedNode.Text).Group
                    Catch ex1 As Exception
                    End Try
                    If String.IsNullOrWhiteSpace(GrupoNodoSeleccionado) Then
                        nodos_a_seleccionar = "Root\" & Tree.SelectedNode.Text
                    Else
                        nodos_a_seleccionar = "Root\" & GrupoNodoSeleccionado & "\" & Tree.SelectedNode.Text
                    End If
                End If
                MakeTrees()
                refrescar_trees = False
            Else
                ' When the tree is not being rebuilt, queued paths are applied one by one. The
                ' help dictionaries take paths without the "Root\" prefix, and the station lists
                ' take only the last path segment.
                While anadir_nodo_en_trees.Count > 0
                    Dim nombre_nemo_nuevo_temp As String
                    Dim nodo As String
                    nodo = anadir_nodo_en_trees.Dequeue()
                    nombre_nemo_nuevo_temp = Split(nodo, "\").Last
                    AddToDiccionariosAyudaTrees(nodo.Replace("Root" & "\", ""), diccionarios_ayuda_trees)
                    ListEstacionesVistas.Sorted = True
                    ListEstacionesVistas.Items.Add(nombre_nemo_nuevo_temp)
                    ListEstacionesSuma.Items.Add(nombre_nemo_nuevo_temp)
                    ' A new station is selected only if the identifying text boxes are empty and
                    ' the stations tab is showing, so an edit in progress is not interrupted.
                    If ZeusID.Text = "" AndAlso nombre_alias.Text = "" AndAlso SumaNombre.Text = "" AndAlso TabControl1.SelectedTab Is TabPageEstaciones Then
                        nodos_a_seleccionar = nodo
                    End If
                    ' This branch runs only when refrescar_trees was false, so the full rebuild
                    ' for the first station happens on the next tick.
                    If Nemos.Count = 1 Then refrescar_trees = True 'me obliga a repoblar y seleccionar correctamente el Tree para una conexión inmediata por API
                End While

                While modificar_nodo_en_trees.Count > 0
                    Dim nombre_nemo_modificado_temp_nodo_viejo As String
                    Dim nombre_nemo_modificado_temp_nodo_nuevo As String
                    ' Each entry holds the old path and the new path joined by "myseparator".
                    ' Index 0 is the old path and index 1 is the new one.
                    Dim nodo() As String = Split(modificar_nodo_en_trees.Dequeue(), "myseparator")
                    nombre_nemo_modificado_temp_nodo_viejo = nodo(0)
                    nombre_nemo_modificado_temp_nodo_nuevo = nodo(1)
                    Dim nombre_nemo_modificado_viejo As String = Split(nombre_nemo_modificado_temp_nodo_viejo, "\").Last
                    Dim nombre_nemo_modificado_nuevo As String = Split(nombre_nemo_modificado_temp_nodo_nuevo, "\").Last
                    ' The tree shows its root as "ESTACIONES" while queued paths start with
                    ' "Root". The replacement lets the selected node's FullPath be compared with a
                    ' queued path, and if they match, the selection follows the renamed node.
                    If Tree.SelectedNode IsNot Nothing AndAlso Tree.SelectedNode.FullPath.Replace("ESTACIONES", "Root") = nombre_nemo_modificado_temp_nodo_viejo Then
                        nodos_a_seleccionar = nombre_nemo_modificado_temp_nodo_nuevo
                    End If
                    RemoveFromDiccionariosAyudaTrees(nombre_nemo_modificado_temp_nodo_viejo.Replace("Root" & "\", ""), diccionarios_ayuda_trees)
                    AddToDiccionariosAyudaTrees(nombre_nemo_modificado_temp_nodo_nuevo.Replace("Root" & "\", ""), diccionarios_ayuda_trees)
                    ListEstacionesVistas.Sorted = True
                    ListEstacionesVistas.Items.Remove(nombre_nemo_modificado_viejo)
                    ListEstacionesVistas.Items.Add(nombre_nemo_modificado_nuevo)

                    ListEstacionesSuma.Items.Remove(nombre_nemo_modificado_viejo)
                    ListEstacionesSuma.Items.Add(nombre_nemo_modificado_nuevo)
                End While

                While eliminar_nodo_en_trees.Count > 0
                    Dim nombre_nemo_eliminado_temp As String
                    nombre_nemo_eliminado_temp = eliminar_nodo_en_trees.Dequeue()
                    Dim nombre_nemo_eliminado As String = Split(nombre_nemo_eliminado_temp, "\").Last

                    ListEstacionesVistas.Sorted = True

                    ' When the deleted node was selected, the value returned by
                    ' RemoveFromDiccionariosAyudaTrees becomes the node to select next.
                    If Tree.SelectedNode IsNot Nothing AndAlso Tree.SelectedNode.FullPath.Replace("ESTACIONES", "Root") = nombre_nemo_eliminado_temp Then
                        nodos_a_seleccionar = RemoveFromDiccionariosAyudaTrees(nombre_nemo_eliminado_temp.Replace("Root" & "\", ""), diccionarios_ayuda_trees)
                    Else
                        RemoveFromDiccionariosAyudaTrees(nombre_nemo_eliminado_temp.Replace("Root" & "\", ""), diccionarios_ayuda_trees)
                    End If

                    ListEstacionesVistas.Items.Remove(nombre_nemo_eliminado)

                    ListEstacionesSuma.Items.Remove(nombre_nemo_eliminado)
                End While

                ' An explicit selection request overrides any node chosen above in this branch.
                If seleccionar_nodo_en_trees <> "" Then
                    nodos_a_seleccionar = seleccionar_nodo_en_trees
                    seleccionar_nodo_en_trees = ""
                End If
            End If
            Try
                If (nodos_a_seleccionar) <> "" Then
                    ' refrescar_trees_set_nemos picks the no_load_form selection variant for a
                    ' single selection and is then reset. Exceptions from either variant are
                    ' ignored so the rest of the tick still runs.
                    If refrescar_trees_set_nemos Then
                        seleccionar_estacion_en_tree_no_load_form((nodos_a_seleccionar))
                        nodos_a_seleccionar = ""
                        refrescar_trees_set_nemos = False
                    Else
                        seleccionar_estacion_en_tree((nodos_a_seleccionar))
                        nodos_a_seleccionar = ""
                    End If
                End If
            Catch ex2 As Exception

            End Try
            ' The visible loading image marks that the IP result has not been shown yet, so this
            ' block runs once per lookup. A UseSSL setting of "1" gives an "https" address with
            ' the PuertoSSL port. Otherwise the address is "http" with the Puertotextbox port, and
            ' an IP value of "Error" is shown as is.
            If IP_publica <> "" AndAlso ImagenCargandoIpPublica.Visible = True Then
                LabelInformacionIpPublica.Text = Lang.Translate("Dirección IP Pública", -1) & ":  " & IP_publica
                If IP_publica <> "" Then
                    LabelInformacionURLpublicaZeusWeb.Text = If(IP_publica = "Error", "Error", "http" & If(GetSetting(MANUFACTURER, PNAME, "UseSSL", "0") = "1", "s", "") & "://" & IP_publica & ":" & If(CBool(GetSetting(MANUFACTURER, PNAME, "UseSSL", "0")), PuertoSSL.Text, Puertotextbox.Text))
                End If
                ImagenCargandoIpPublica.Visible = False
                ImagenCargandoURLZeusWebPublica.Visible = False
            End If

            ' Each port test result is shown once, as the OK image or the error image, and its
            ' flag is then cleared.
            If se_ha_testeado_puerto_normal Then
                ImagenCargandoTestPuertoNormal.Image = If(resultado_test_puerto_normal = "OK", ImagenOkPuerto.Image, ImagenErrorPuerto.Image)
                se_ha_testeado_puerto_normal = False
            End If

            If se_ha_testeado_puerto_ssl Then
                ImagenCargandoTestPuertoSsl.Image = If(resultado_test_puerto_ssl = "OK", ImagenOkPuerto.Image, ImagenErrorPuerto.Image)
                se_ha_testeado_puerto_ssl = False
            End If

            ' TryDequeue fills avisoinfo for each pending notice before it is added to the UI.
            While avisos_encolados_interfaz_usuario.Count > 0
                Dim avisoinfo As AvisoInterfazUsuario = Nothing
                avisos_encolados_interfaz_usuario.TryDequeue(avisoinfo)
                anadir_aviso_interfaz_usuario(avisoinfo)
            End While

            ' idioma_anterior is updated only after the client count block, so a language change
            ' is seen by all four panels in the same tick and each one is retranslated.
            If GsmStatus <> GsmStatus_anterior Or idioma_anterior <> Lang.LangSel Then
                Select Case GsmStatus
                    Case GsmStatusCode.GsmInvalidPort
                        StatusBarPanel1.Text = Lang.Translate("Puerto módem GSM incorrecto", -1)
                    Case GsmStatusCode.GsmNotPresent
                        StatusBarPanel1.Text = Lang.Translate("Sin módem GSM", -1)
                    Case GsmStatusCode.GsmInit
                        StatusBarPanel1.Text = Lang.Translate("Inicializando módem GSM", -1)
                    Case GsmStatusCode.GsmSIMNotPresent
                        StatusBarPanel1.Text = Lang.Translate("SIM no insertada en módem GSM", -1)
                    Case GsmStatusCode.GsmPINLocked
                        StatusBarPanel1.Text = Lang.Translate("Bloqueo PIN en módem GSM", -1)
                    Case GsmStatusCode.GsmPUKLocked
                        StatusBarPanel1.Text = Lang.Translate("Bloqueo PUK en módem GSM", -1)
                    Case GsmStatusCode.GsmSIMError
                        StatusBarPanel1.Text = Lang.Translate("Error en SIM de módem GSM", -1)
                    Case GsmStatusCode.GsmNotRegistered
                        StatusBarPanel1.Text = Lang.Translate("Módem GSM no registrado", -1)
                    Case GsmStatusCode.GsmReady
                        StatusBarPanel1.Text = Lang.Translate("Módem GSM preparado", -1)
                End Select
            End If

            If GsmStatus <> GsmStatus_anterior Or GsmDataConectted <> GsmDataConectted_anterior Or idioma_anterior <> Lang.LangSel Then 'UI GsmStatusBarPanel2
                ' Panel 2 is shown only when the modem is ready, and then reports whether a data
                ' call is active.
                If GsmStatus = GsmStatusCode.GsmReady Then
                    StatusBarPanel2.Visible = True
                    If GsmDataConectted = True Then
                        StatusBarPanel2.Text = Lang.Translate("Llamada de datos en curso", -1)
                    Else
                        StatusBarPanel2.Text = Lang.Translate("Módem GSM libre", -1)
                    End If
                Else
                    StatusBarPanel2.Text = ""
                    StatusBarPanel2.Visible = False
                End If
                GsmDataConectted_anterior = GsmDataConectted
            End If

            If GsmStatus <> GsmStatus_anterior Or GsmSignalLevel <> GsmSignalLevel_anterior Or idioma_anterior <> Lang.LangSel Then 'UI GsmStatusBarPanel3
                If GsmStatus = GsmStatusCode.GsmReady Then
                    StatusBarPanel3.Visible = True
                    Dim icono_bateria_seleccionado As Int16 = 0
                    ' Signal levels map to icons as 0→0, 1–10→1, 11–20→2, 21–30→3 and 31–32→4. For
                    ' example, a level of 15 shows image 2. Any other value keeps icon 0.
                    Select Case GsmSignalLevel
                        Case 0
                            icono_bateria_seleccionado = 0
                        Case 1 To 10
                            icono_bateria_seleccionado = 1
                        Case 11 To 20
                            icono_bateria_seleccionado = 2
                        Case 21 To 30
                            icono_bateria_seleccionado = 3
                        Case 31 To 32
                            icono_bateria_seleccionado = 4
                    End Select
                    ' The image is assigned only when it differs, which avoids needless repaints.
                    If StatusBarPanel3.Image IsNot ImagenesCobertura.Images(icono_bateria_seleccionado) Then
                        StatusBarPanel3.Image = ImagenesCobertura.Images(icono_bateria_seleccionado)
                    End If
                Else
                    StatusBarPanel3.Visible = False
                End If
                GsmSignalLevel_anterior = GsmSignalLevel
            End If

            ' The previous status is stored only after all three panels have compared against it.
            GsmStatus_anterior = GsmStatus

            ' The stored credentials are read again and passed through DecryptStringFromRegistry
            ' into their text boxes when actualizar_CacheData asks for it.
            If actualizar_CacheData Then
                ConfigurarBD.MySQL_User.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "MySQL_Username", ""))
                ConfigurarBD.MySQL_Pass.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "MySQL_Pass", ""))
                ConfigurarBD.SQLServer_User.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SQLServer_Username", ""))
                ConfigurarBD.SQLServer_Pass.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SQLServer_Pass", ""))
                SMTP_User.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SMTP_User", ""))
                SMTP_Pass.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SMTP_Pass", ""))
                TextboxAccountSidTwilio.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", ""))
                TextboxAuthTokenTwilio.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AuthTokenTwilio", ""))
                actualizar_CacheData = False
            End If

            ' Hardware clients are counted on their own. Software, web, Android and iOS clients
            ' are added together as "software". For example, 2 software, 1 web, 0 Android and 3
            ' iOS clients show software: 6.
            Dim num_connected_hardware_clients As Integer = ConnectedHardwareClients_UI.Count
            Dim num_connected_software_clients As Integer = 0
            num_connected_software_clients = ConnectedSoftwareClients_UI.Count
            num_connected_software_clients = num_connected_software_clients + ConnectedWebClients_UI.Count
            num_connected_software_clients = num_connected_software_clients + ConnectedAndroidClients_UI.Count
            num_connected_software_clients = num_connected_software_clients + ConnectedIosClients_UI.Count

            If num_connected_hardware_clients_anterior <> num_connected_hardware_clients Or num_connected_software_clients_anterior <> num_connected_software_clients Or idioma_anterior <> Lang.LangSel Then
                StatusBarPanel4.Text = Lang.Translate("Clientes conectados", -1) & ":  hardware: " & num_connected_hardware_clients & "   software: " & num_connected_software_clients
                num_connected_hardware_clients_anterior = num_connected_hardware_clients
                num_connected_software_clients_anterior = num_connected_software_clients
                idioma_anterior = Lang.LangSel
            End If

            ' The worker is started only when idle, so at most one log rebuild runs at a time, and
            ' each tick asks for a new one.
            If BackgroundWorkerRefrescarUI.IsBusy <> True Then
                BackgroundWorkerRefrescarUI.RunWorkerAsync()
            End If

            If ImportarHistoricosTerminado Then
                Espera.cerrar_mensaje_espera()
                ImportarHistoricosTerminado = False
            End If

            If mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua_disponible Then
                ' The import form opens only for a non-empty message other than "CLOSE", and only
                ' if it is not already open. The availability flag is cleared either way.
                If mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua <> "" AndAlso mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua <> "CLOSE" AndAlso ImportarRegistrosDeBDantigua.Visible = False Then

                    ConfigurarBD.Cursor = Cursors.Default
                    ConfigurarBD.AplicarConfiguracion.Cursor = Cursors.Default

                    ImportarRegistrosDeBDantigua.Show()

                End If
                mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantigua_disponible = False
            End If

            If logMantenimiento_disponible Then
                ' The maintenance window opens only while the log has entries and its last entry
                ' is not the translated finished message.
                If MantenimientoBBDD.Visible = False AndAlso logMantenimiento.Count > 0 AndAlso logMantenimiento.Last <> Lang.Translate("MANTENIMIENTO TERMINADO", -1) Then
                    MantenimientoBBDD.Show()
                End If

                logMantenimiento_disponible = False
            End If


            If mensaje_inicializacion_bd <> "" Then
                ConfigurarBD.Cursor = Cursors.Default
                ConfigurarBD.AplicarConfiguracion.Cursor = Cursors.Default
                ' MsgBox blocks here. The timer stays stopped until the message is closed.
                MsgBox(mensaje_inicializacion_bd)
                mensaje_inicializacion_bd = ""
            End If

            Finally
                TimerRefrescarUI.Enabled = True
            End Try
        End If

    End Sub

    Private Sub BackgroundWorkerRefrescarUI_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerRefrescarUI.DoWork
        ' The line count is taken before new lines are added, so the difference passed to
        ' ResumePainting is the number of lines this run added.
        Dim num_lineas_textbox_temp As Integer = lineas_log_descargas.Count
        textDescargasEx.SuspendPainting()

        If log_ampliado_visible Then
            LogComunicacionesAmpliado.textDescargasEx.SuspendPainting()
        End If
        While logComunicacionesUI.Count > 0
            Dim linea_log As String = ""
            logComunicacionesUI.TryDequeue(linea_log)


            If linea_log IsNot Nothing Then
                ' The buffer is capped before each add. At 500 lines the oldest 200 are dropped,
                ' leaving 300, and the new line makes 301.
                If lineas_log_descargas.Count > 499 Then
                    lineas_log_descargas.RemoveRange(0, 200)
                End If
                ' The slashes and colons are escaped so they appear literally instead of being
                ' replaced by the culture's date and time separators.
                lineas_log_descargas.Add(Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "  " & linea_log)
            End If
        End While

        ' The whole buffer is rebuilt as one string and set in a single call instead of being
        ' appended line by line.
        Dim resultado_string As New StringBuilder
        For Each linea As String In lineas_log_descargas
            resultado_string.AppendLine(linea)
        Next

        textDescargasEx.SetTextThreadSafe(resultado_string.ToString)

        textDescargasEx.ResumePainting(lineas_log_descargas.Count - num_lineas_textbox_temp)

        If log_ampliado_visible Then
            ' The extended log window receives the same text when it is visible, with 0 passed to
            ' ResumePainting.
            LogComunicacionesAmpliado.textDescargasEx.SetTextThreadSafe(resultado_string.ToString)
            LogComunicacionesAmpliado.textDescargasEx.ResumePainting(0)
        End If


    End Sub

    Private Sub BackgroundWorkerRefrescarUI_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerRefrescarUI.RunWorkerCompleted
        If toca_refrescar_DataGridProgresoClientes Then
            RefrescarDataGridProgresoClientes()
        End If
        ' The flag flips on every completion, so the progress grid is refreshed once every two
        ' worker runs.
        toca_refrescar_DataGridProgresoClientes = Not toca_refrescar_DataGridProgresoClientes
    End Sub


End Class
