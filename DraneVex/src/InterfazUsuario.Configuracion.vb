' Handles the settings tab of the main form: checkbox handlers enable or disable related controls,
' and button handlers store values through SaveSetting under MANUFACTURER and PNAME. Requests such
' as the email test and the CSV import are not carried out here; the handlers write the address or
' path into fields of comunicaciones_con_server. ZeusID generation is likewise only recorded as
' pending settings plus a watchdog restart flag. The port checks run on two threads that write a
' result string and a "tested" flag into shared fields. BackgroundWorkerMakeTree builds two
' matching station trees and appends their name-to-node dictionaries to diccionarios_ayuda_trees.
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.ComponentModel
Imports System.Text

Partial Public Class InterfazUsuario
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Starts InstallUtils.exe from the application folder with the "runas" verb, which needs
    ''' UseShellExecute = True, and blocks the calling thread until it exits. The flag is cleared
    ''' first, so it ends True only when the process started and exited. A refused elevation prompt
    ''' or a missing file throws, which leaves it False and saves a message under
    ''' MsgChangeZeusExecution. The exit code is not checked.
    ''' </summary>
    Private Sub ChangeZeusExecution()
        ChangueZeusExecutionEnviroment = False
        Dim elevating As New ProcessStartInfo
        elevating.UseShellExecute = True
        elevating.WorkingDirectory = Environment.CurrentDirectory
        elevating.FileName = My.Application.Info.DirectoryPath & "\InstallUtils.exe"
        elevating.Verb = "runas"
        ' Quoting keeps a password that contains spaces or quotes as a single argument after "-a".
        elevating.Arguments = "-a " & QuoteArgument(UserPass)
        Try
            Dim proc As Process = New Process With {.StartInfo = elevating}
            proc.Start()
            proc.WaitForExit()
            ChangueZeusExecutionEnviroment = True
        Catch ex As Exception
            ChangueZeusExecutionEnviroment = False
            SaveSetting(MANUFACTURER, PNAME, "MsgChangeZeusExecution", "No tiene permisos de administrador.")
        End Try
    End Sub

    ''' <summary>
    ''' Wraps a value in double quotes using Windows command-line escaping. Backslashes are only
    ''' counted until the next character shows how to write them: before a quote they are doubled
    ''' plus one, before any other character they are written as they are, and at the end they are
    ''' doubled so they cannot escape the closing quote. Example: a\"b gives a, then 3 backslashes
    ''' and a quote, then b, so the result is "a\\\"b". C:\dir\ becomes "C:\dir\\". Null or empty
    ''' input is returned unchanged.
    ''' </summary>
    Private Shared Function QuoteArgument(value As String) As String
        If String.IsNullOrEmpty(value) Then Return value
        Dim sb As New StringBuilder("""")
        Dim backslashes As Integer = 0
        For Each c As Char In value
            If c = "\"c Then
                backslashes += 1
            ElseIf c = """"c Then
                sb.Append("\"c, backslashes * 2 + 1)
                sb.Append(""""c)
                backslashes = 0
            Else
                sb.Append("\"c, backslashes)
                sb.Append(c)
                backslashes = 0
            End If
        Next
        sb.Append("\"c, backslashes * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function

    Private Sub CheckSSLEnable_CheckedChanged(sender As Object, e As EventArgs) Handles CheckSSLEnable.CheckedChanged
        ' The certificate button and the SSL port controls are usable only while SSL is checked.
        SSLSelectCertificate.Enabled = CheckSSLEnable.Checked
        PuertoSSL.Enabled = CheckSSLEnable.Checked
        LabelPuertoSSL.Enabled = CheckSSLEnable.Checked
    End Sub

    Private Sub Button_test_email_notificaciones_incidencias_Click(sender As Object, e As EventArgs) Handles Button_test_email_notificaciones_incidencias.Click
        ' InputBox returns "" on Cancel, so a cancelled or empty entry does nothing at all.
        Dim email_destino_test As String = InputBox(Translate("Introduzca la dirección email a la que quiere que se le envíe el email de prueba", -1), Translate("Email de prueba", -1), "")

        If email_destino_test <> "" Then
            ' The format check is minimal: an "@" and a "." anywhere in the text pass.
            If Not email_destino_test.Contains("@") Or Not email_destino_test.Contains(".") Then
                MsgBox(Translate("Formato de email no válido", -1))
                Return
            End If

            Dim SMPT_SSL_SETTING As String
            ' SSL is stored as the string "1" or "0"; Indeterminate counts as "0".
            If SMTP_SSL.CheckState = CheckState.Checked Then
                SMPT_SSL_SETTING = "1"
            Else
                SMPT_SSL_SETTING = "0"
            End If


            SaveSetting(MANUFACTURER, PNAME, "SMTP_emailFrom", SMTP_emailFrom.Text)
            SaveSetting(MANUFACTURER, PNAME, "SMTP_Address", SMTP_Address.Text)
            ' An empty port defaults to 25 and is also written back to the box, so the form shows
            ' the value that was saved.
            If SMTP_Port.Text = "" Then SMTP_Port.Text = "25"
            SaveSetting(MANUFACTURER, PNAME, "SMTP_Port", SMTP_Port.Text)
            SaveSetting(MANUFACTURER, PNAME, "SMTP_SSL", SMPT_SSL_SETTING)

            ' User and password are encrypted and saved only when all three encryption values are
            ' non-blank. Otherwise the previously stored credentials stay as they were.
            If Not String.IsNullOrWhiteSpace(UIDEncrypt) And Not String.IsNullOrWhiteSpace(PassEncrypt) And Not String.IsNullOrWhiteSpace(keyHMACEncrypt) Then

                SaveSetting(MANUFACTURER, PNAME, "SMTP_User", EncryptStringToRegistry(SMTP_User.Text))
                SaveSetting(MANUFACTURER, PNAME, "SMTP_Pass", EncryptStringToRegistry(SMTP_Pass.Text))
            End If
            SaveSetting(MANUFACTURER, PNAME, "SMTP_Name", SMTP_Name.Text)

            ' Setting this field is the whole request; all SMTP settings above are saved before it
            ' is set, and nothing is sent from this handler.
            comunicaciones_con_server.peticion_envio_email_test_por_parte_UI = email_destino_test


        End If
    End Sub

    Private Sub ImportCSVData_Click(sender As Object, e As EventArgs) Handles ImportCSVData.Click
        CommonDialogOpen.Filter = Translate("CSV (delimitado por comas)", -1) & " (*.csv)|*.csv"
        CommonDialogOpen.FilterIndex = 1
        CommonDialogOpen.CheckFileExists = True
        CommonDialogOpen.CheckPathExists = True
        CommonDialogOpen.FileName = ""
        If CommonDialogOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim path_csv As String
            path_csv = CommonDialogOpen.FileName
            If path_csv <> "" Then
                If MsgBox(Translate("El usuario es responsable de que los datos del archivo CSV que va a importar sean correctos,", -1) & vbCrLf &
                          Translate("y cualquier problema relacionado con pérdida de datos, inconsistencia o duplicado de registros", -1) & vbCrLf &
                        Translate("es responsabilidad exclusiva del usuario", -1), vbOKCancel, Translate("ATENCIÓN", -1)) = MsgBoxResult.Ok Then

                    'busco nombre de la estacion y miro que no sea de sumas, si es de sumas, paso de importar los datos.
                    Dim Nemo As String = CSVToStationName(path_csv)
                    ' The station name read from the CSV must be a key in Nemos. Only then is the
                    ' model checked, and the path is handed over and the wait message shown only
                    ' for a non-"Sumas" station.
                    If Nemos.ContainsKey(Nemo) Then
                        If Nemos(Nemo).Model <> "Sumas" Then
                            comunicaciones_con_server.peticion_importar_historicos_desde_path_archivo_csv_a_server = path_csv
                            Espera.mostrar_mensaje_espera(Translate("Cargando datos...", -1))
                        Else
                            MsgBox(Translate("ERROR: No se puede importar una estación de sumas", -1))
                            Espera.cerrar_mensaje_espera()
                        End If
                    Else
                        MsgBox(Translate("ERROR: La estacion descrita en el CSV no existe", -1))
                        Espera.cerrar_mensaje_espera()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for a user, who must exist in DatosUsuarios, and then for a count. The count must pass
    ''' CheckInt and be above zero, and it is capped at 200: 350 saves "200", while 0 or "abc" saves
    ''' nothing and shows no message. The generation itself is not done here; the user, count,
    ''' "Nueva" name prefix and the watchdog restart flag are only stored as settings.
    ''' </summary>
    Private Sub GenerateZeusIDs_Click(sender As Object, e As EventArgs) Handles GenerateZeusIDs.Click
        Dim user_name As String = InputBox(Translate("Introduzca el nombre de usuario al que quiere que le aparezcan los nuevos ZeusIDs", -1), Translate("Nombre de usuario", -1), "")

        If user_name <> "" Then
            If DatosUsuarios.Keys.Contains(user_name) Then
                Dim NumberOfDevices As String = InputBox(Translate("Introduzca el número de ZeusIDs que quiere generar para dicho usuario (máximo 200)", -1), Translate("Cantidad de ZeusIDs", -1), "")
                If (NumberOfDevices <> "") AndAlso CheckInt(NumberOfDevices) AndAlso CInt(NumberOfDevices) > 0 Then
                    SaveSetting(MANUFACTURER, PNAME, "ZeusIDGenerationPendingUserName", user_name)
                    SaveSetting(MANUFACTURER, PNAME, "ZeusIDGenerationPendingNumberDevices", (If(CInt(NumberOfDevices) > 200, 200, CInt(NumberOfDevices))).ToString)
                    SaveSetting(MANUFACTURER, PNAME, "ZeusIDGenerationPendingDevicesPrefix", Translate("Nueva", -1))
                    SaveSetting(MANUFACTURER, PNAME, "ZeusRestartPendingForWatchdog", "1")
                    MsgBox(Translate("Esta operación puede durar algunos minutos.", -1) & vbCrLf &
                    Translate("Las nuevas estaciones tendrán como nombre", -1) & " '" & Translate("Nueva", -1) & "' " & Translate("temporalmente, hasta que conecten las estaciones reales.", -1))
                End If
            Else
                MsgBox(Translate("Error, el usuario no existe", -1))
            End If

        End If
    End Sub

    Private Sub ConfigureDB_Click(sender As Object, e As EventArgs) Handles BtnConfiguracionBaseDatos.Click
        ' Show, BringToFront and restoring a minimized window let repeated clicks bring back the
        ' same ConfigurarBD instance instead of leaving it hidden.
        ConfigurarBD.Show()
        ConfigurarBD.BringToFront()
        If ConfigurarBD.WindowState = FormWindowState.Minimized Then
            ConfigurarBD.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub BtnCerrarPanelServidorEmail_Click(sender As Object, e As EventArgs) Handles BtnCerrarPanelServidorEmail.Click
        PanelContenedorServidorEmail.Visible = False
    End Sub

    Private Sub BtnCerrarPanelParaselaSMS_Click(sender As Object, e As EventArgs) Handles BtnCerrarPanelParaselaSMS.Click
        PanelContenedorPasarelaSMS.Visible = False
    End Sub

    Private Sub BtnCerrarPanelModemGSM_Click(sender As Object, e As EventArgs) Handles BtnCerrarPanelModemGSM.Click
        PanelContenedorModemGSM.Visible = False
    End Sub

    Private Sub BtnConfiguracionPlataformaEnvioSMS_Click(sender As Object, e As EventArgs) Handles BtnConfiguracionPlataformaEnvioSMS.Click
        ' The panel opens above the button with its bottom edge on the button's top. Example:
        ' button Top 400 and panel Height 150 put the panel at Top 250, aligned with the button's
        ' left edge.
        PanelContenedorPasarelaSMS.Location = New Point(BtnConfiguracionPlataformaEnvioSMS.Left, BtnConfiguracionPlataformaEnvioSMS.Top - PanelContenedorPasarelaSMS.Height)
        PanelContenedorPasarelaSMS.Visible = True
    End Sub

    Private Sub BtnConfiguracionServidorEmail_Click(sender As Object, e As EventArgs) Handles BtnConfiguracionServidorEmail.Click
        PanelContenedorServidorEmail.Location = New Point(BtnConfiguracionServidorEmail.Left, BtnConfiguracionServidorEmail.Top - PanelContenedorServidorEmail.Height)
        PanelContenedorServidorEmail.Visible = True
    End Sub

    Private Sub BtnConfiguracionModemGSM_Click(sender As Object, e As EventArgs) Handles BtnConfiguracionModemGSM.Click
        ' Unlike the other two panels, this one is aligned to the button's right edge, so it
        ' extends to the left.
        PanelContenedorModemGSM.Location = New Point(BtnConfiguracionModemGSM.Right - PanelContenedorModemGSM.Width, BtnConfiguracionModemGSM.Top - PanelContenedorModemGSM.Height)
        PanelContenedorModemGSM.Visible = True
    End Sub

    ''' <summary>
    ''' The remote port and speed can be edited only while remote COM is unchecked; Indeterminate
    ''' counts as unchecked.
    ''' </summary>
    Private Sub RemoteComEnabled_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles RemoteComEnabled.CheckStateChanged

        Dim COMEnabledBool As Boolean
        If RemoteComEnabled.CheckState = CheckState.Checked Then
            COMEnabledBool = True
        Else
            COMEnabledBool = False
        End If

        PuertoRemota.Enabled = Not (COMEnabledBool)
        VelocidadRemota.Enabled = Not (COMEnabledBool)
    End Sub

    Private Sub CheckIPlocalAuto_CheckStateChanged(sender As Object, e As EventArgs) Handles CheckIPlocalAuto.CheckStateChanged
        Dim autoDetectIP As Boolean
        If CheckIPlocalAuto.CheckState = CheckState.Checked Then
            autoDetectIP = True
        Else
            autoDetectIP = False
        End If
        ' A manual local IP can be entered only while automatic detection is off.
        IPLocal.Enabled = Not (autoDetectIP)
    End Sub

    Private Sub RPCambiarBut_Click(eventSender As Object, eventArgs As EventArgs) Handles RPCambiarBut.Click
        ' The dialog starts at the stored RP_Path, or at the application data folder plus
        ' ApplicationDataPath when none is stored. The chosen folder only goes into the text box;
        ' it is not saved here.
        FolderBrowserDialog1.SelectedPath = GetSetting(MANUFACTURER, PNAME, "RP_Path", (System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath))
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            RPPathText.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub SSLSelectCertificate_Click(sender As Object, e As EventArgs) Handles SSLSelectCertificate.Click
        CommonDialogOpen.Filter = "Personal Information Exchange (*.pfx)|*.pfx"
        CommonDialogOpen.FilterIndex = 1
        CommonDialogOpen.CheckFileExists = True
        CommonDialogOpen.CheckPathExists = True
        CommonDialogOpen.FileName = ""
        If CommonDialogOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' The chosen file always overwrites SSLcertificate.pfx in the application data
                ' folder, whatever its original name.
                File.Copy(CommonDialogOpen.FileName, System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\SSLcertificate.pfx", True)
                ' The .pfx password is encrypted twice and asked for only when all three
                ' encryption values exist. Any failure, including the copy, is shown in a
                ' message.
                If Not String.IsNullOrWhiteSpace(UIDEncrypt) And Not String.IsNullOrWhiteSpace(PassEncrypt) And Not String.IsNullOrWhiteSpace(keyHMACEncrypt) Then
                    SaveSetting(MANUFACTURER, PNAME, "SSLPassPfx", EncryptStringToRegistry(Encrypt(InputBox(Translate("Introduzca la contraseña para abrir el .pfx", -1), Translate("Contraseña", -1), ""), "SSL_PFX_KEY_PLACEHOLDER")))
                End If
            Catch ex As Exception
                MsgBox(Translate("ERROR: No se pudo instalar el certificado", -1) & vbCrLf & ex.Message)
            End Try

        End If
    End Sub

    Private Sub BtnCheckPorts_Click(sender As Object, e As EventArgs) Handles BtnCheckPorts.Click
        ' Both spinners reuse one animated image. Their visibility uses the same conditions as
        ' testPuertoNormal and testPuertoSsl, so a hidden spinner matches a thread that returns
        ' without setting its flag.
        Me.ImagenCargandoTestPuertoNormal.Image = Me.ImagenCargandoTestPuerto.Image
        Me.ImagenCargandoTestPuertoSsl.Image = Me.ImagenCargandoTestPuerto.Image

        Me.ImagenCargandoTestPuertoNormal.Visible = Puertotextbox.Text <> "" AndAlso Puertotextbox.Text <> "0"
        Me.ImagenCargandoTestPuertoSsl.Visible = Me.CheckSSLEnable.CheckState = CheckState.Checked AndAlso PuertoSSL.Text <> "" AndAlso PuertoSSL.Text <> "0"

        'Hago los test de puertos en otros threads porque el main thread debe estar libre para poder actualizar el GIF
        Try
            ' Each test gets its own thread and its own empty Catch, so a failure to start one
            ' does not stop the other.
            Dim hilo_test_normal As New Thread(AddressOf testPuertoNormal)
            hilo_test_normal.Start()
        Catch ex As Exception

        End Try
        Try
            Dim hilo_test_ssl As New Thread(AddressOf testPuertoSsl)
            hilo_test_ssl.Start()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When a non-zero port is entered, downloads the port-check page for it. The response text, or
    ''' "FAIL" on any exception, goes into resultado_test_puerto_normal. In both paths the tested
    ''' flag is set after the result.
    ''' </summary>
    Private Sub testPuertoNormal()
        'Test puerto normal
        If (Puertotextbox.Text <> "" AndAlso Puertotextbox.Text <> "0") Then
            Try
                Using client As New WebClient
                    resultado_test_puerto_normal = client.DownloadString("http://www.portcheck.example/port.php?port=" + Puertotextbox.Text)
                    se_ha_testeado_puerto_normal = True
                End Using
            Catch ex As Exception
                resultado_test_puerto_normal = "FAIL"
                se_ha_testeado_puerto_normal = True
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Same check for the SSL port, run only while SSL is checked. The response, or "FAIL", goes
    ''' into resultado_test_puerto_ssl, and se_ha_testeado_puerto_ssl is set after it.
    ''' </summary>
    Private Sub testPuertoSsl()
        'Test puerto SSL
        If Me.CheckSSLEnable.CheckState = CheckState.Checked AndAlso PuertoSSL.Text <> "" AndAlso PuertoSSL.Text <> "0" Then
            Try
                Using client As New WebClient
                    resultado_test_puerto_ssl = client.DownloadString("http://www.portcheck.example/port.php?port=" + PuertoSSL.Text)
                    se_ha_testeado_puerto_ssl = True
                End Using
            Catch ex As Exception
                resultado_test_puerto_ssl = "FAIL"
                se_ha_testeado_puerto_ssl = True
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Records the time of the last key press, but only while tab index 1 is selected.
    ''' </summary>
    Private Sub CheckKeyboard(sender As Object, e As KeyPressEventArgs) Handles TabControl1.KeyPress
        If (TabControl1.SelectedIndex = 1) Then
            'estamos en configuracion
            lastTimeKeyboardPressed = DateTime.Now
        End If

    End Sub


    ''' <summary>
    ''' Builds one path per station from Group and nombre_alias, adding " | ZeusID" when the ZeusID
    ''' differs from the alias. Example: group Norte, alias Rio, ZeusID Z12 gives "Norte\Rio | Z12".
    ''' The same display text fills the station lists. The nodes reachable from "Root" in the first
    ''' helper dictionary are then copied twice, once for each target tree, and linked to their
    ''' parents by name.
    ''' </summary>
    Private Sub BackgroundWorkerMakeTree_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorkerMakeTree.DoWork
        ' Sorting is turned off so nodes keep the order in which they are added.
        array_trees_a_refrescar(0).Sorted = False
        array_trees_a_refrescar(1).Sorted = False


        Dim diccionarios_aux As New List(Of Dictionary(Of String, TreeNode))
        diccionarios_aux.Add(New Dictionary(Of String, TreeNode))
        diccionarios_aux.Add(New Dictionary(Of String, TreeNode))


        diccionarios_aux(0).Add("Root", New TreeNode With {.Name = "Root", .Text = Translate("ESTACIONES", -1)})
        diccionarios_aux(1).Add("Root", New TreeNode With {.Name = "Root", .Text = Translate("ESTACIONES", -1)})

        ' A new station gets its own "this station" entry ahead of the stored ones in the views
        ' list.
        If nueva_estacion Then
            ListEstacionesVistas_a_refrescar.Items.Add(Translate("esta estación", -1))
        End If

        For Each item As KeyValuePair(Of String, TPNemosNew) In Nemos
            ' The tree step and the list step have separate Try blocks, so a station that fails in
            ' one step still gets the other; failures are silently skipped.
            Try
                AddToDiccionariosAyudaTrees(item.Value.Group & "\" & item.Value.nombre_alias & If(item.Value.ZeusID <> item.Value.nombre_alias, " | " & item.Value.ZeusID, ""), diccionarios_aux)
            Catch ex As Exception

            End Try
            Try
                ' "Sumas" stations are left out of the sum list but still appear in the views
                ' list.
                If item.Value.Model <> "Sumas" Then
                    ListEstacionesSuma_a_refrescar.Items.Add(item.Value.nombre_alias & If(item.Value.ZeusID <> item.Value.nombre_alias, " | " & item.Value.ZeusID, ""))
                End If
                ListEstacionesVistas_a_refrescar.Items.Add(item.Value.nombre_alias & If(item.Value.ZeusID <> item.Value.nombre_alias, " | " & item.Value.ZeusID, ""))
            Catch ex As Exception

            End Try
        Next

        Dim diccionarios As New List(Of Dictionary(Of String, TreeNode))
        ' res and diccionarios are the same list object.
        Dim res As List(Of Dictionary(Of String, TreeNode)) = diccionarios
        res.Add(New Dictionary(Of String, TreeNode))
        res.Add(New Dictionary(Of String, TreeNode))

        array_trees_a_refrescar(0).Nodes.Clear()
        res(0).Clear()
        res(1).Clear()

        ' Each source node is copied once per tree. Tag keeps the source node so its parent can be
        ' found in the next pass, and a repeated name keeps only the first copy.
        For Each elemento As TreeNode In TreeNodesToInumerableDesenrollado(diccionarios_aux(0)("Root"))
            Dim key As String = elemento.Name
            Dim text As String = elemento.Text

            Dim tree_node_nuevo0 As New TreeNode With {.Name = key, .Text = text, .Tag = elemento}
            Dim tree_node_nuevo1 As New TreeNode With {.Name = key, .Text = text, .Tag = elemento}

            If Not res(0).ContainsKey(elemento.Name) Then
                res(0).Add(elemento.Name, tree_node_nuevo0)
                res(1).Add(elemento.Name, tree_node_nuevo1)
            End If
        Next

        ' Copies are linked by the name of the source node's parent. A node without a parent
        ' (Root) becomes a top-level node in both trees, so both trees end up with the same shape.
        For Each k As String In res(0).Keys
            Dim tree_node0 As TreeNode = res(0)(k)
            Dim tree_node1 As TreeNode = res(1)(k)

            Dim key_padre As String = If(CType(tree_node0.Tag, TreeNode).Parent IsNot Nothing, CType(tree_node0.Tag, TreeNode).Parent.Name, Nothing)
            If key_padre IsNot Nothing Then
                res(0)(key_padre).Nodes.Add(tree_node0)
                res(1)(key_padre).Nodes.Add(tree_node1)
            Else
                array_trees_a_refrescar(0).Nodes.Add(tree_node0)
                array_trees_a_refrescar(1).Nodes.Add(tree_node1)
            End If

        Next


        ' The two dictionaries are appended after any entries already in diccionarios_ayuda_trees,
        ' in tree order 0 then 1.
        diccionarios_ayuda_trees.Add(res(0))
        diccionarios_ayuda_trees.Add(res(1))

        ' Los nodos raíz se despliegan en BackgroundWorkerMakeTree_RunWorkerCompleted: bajo Mono,
        ' Expand crea la ventana del árbol en la hebra que lo llama, y desde esta no se pinta.
    End Sub


End Class
