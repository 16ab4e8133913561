' Builds the main window's startup state and its close behaviour. On load, the handler publishes
' the form through formulario_UI, fills every settings control from values stored with GetSetting
' (substituting defaults where a value is missing, empty or zero), populates the COM-port,
' baud-rate, language and model lists, and swaps TextDescargas for textDescargasEx. CheckFocus is
' a separate endless polling loop; it sets shared flags that ask for a full refresh of stations
' and users once the user comes back after more than 30 seconds away. Closing the window from the
' user side only hides it, so the process keeps running.
Option Strict On
Option Explicit On

Imports DraneVex.DllImportFunctions

Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    Public WithEvents SMTP_Port As System.Windows.Forms.TextBox
    Public WithEvents SMTP_SSL As DraneVex.CustomCheckBox
    Public WithEvents TextDescargas As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' Together with HoursNoConnectionAlarm, this box shows the single stored
    ''' NoConnectionHoursAlarm value split into whole days and leftover hours.
    ''' </summary>
    Public WithEvents DaysNoConnectionAlarm As System.Windows.Forms.TextBox
    Public WithEvents HoursNoConnectionAlarm As System.Windows.Forms.TextBox

    Private Sub InterfazUsuario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stores this instance in the shared formulario_UI reference before any other setup runs,
        ' so code elsewhere can reach the form.
        formulario_UI = Me
        ' This ensures the program has 100% transparency at the start without requiring multiple clicks
        Me.TransparencyKey = System.Drawing.Color.LightBlue
        BarraTituloVentana.Top = 0
        FlowLayoutPanelTabPropiedadesEstaciones.Top = (40)
        FlowLayoutPanelTabCanalesExpansion.Top = (4)
        FlowLayoutPanelTabEstacionesySubusuariosUsuario.Top = (46)

        ' The Información button's current colour and image are kept in shared fields as the
        ' normal grey look of the left-menu buttons. The button itself is then given its hover
        ' colour and no background image.
        color_fondo_gris_normal_botones_menu_izda = BtnMostrarTabInformacion.BackColor
        imagen_fondo_gris_normal_botones_menu_izda = BtnMostrarTabInformacion.BackgroundImage
        BtnMostrarTabInformacion.BackColor = BtnMostrarTabInformacion.FlatAppearance.MouseOverBackColor
        BtnMostrarTabInformacion.BackgroundImage = Nothing
        ' Gives the first tab selector the inverse of BtnMuestraSelectorTabs' colours, swapping
        ' its fore and back colours.
        TabCanalesExpansion_TabPageSelector1.BackColor = BtnMuestraSelectorTabs.ForeColor
        TabCanalesExpansion_TabPageSelector1.ForeColor = BtnMuestraSelectorTabs.BackColor


        ' The comms-log button appears when the HTTPRedirect setting contains one specific host,
        ' or when CommsLogDebug is "1".
        BtnCommsLog.Visible = (GetSetting(MANUFACTURER, PNAME, "HTTPRedirect", "").Contains("zeus.raltefen.es") Or (GetSetting(MANUFACTURER, PNAME, "CommsLogDebug", "0") = "1"))
        BtnConfiguracionModemGSM.Visible = (GetSetting(MANUFACTURER, PNAME, "ShowModemOptions", "0") = "1")
        ' On a first run with no saved language, Spanish is chosen and saved as its integer enum
        ' value, so later reads find a number.
        If GetSetting(MANUFACTURER, PNAME, "Idioma", "") = "" Then
            LangSel = Lang.Language.Español
            SaveSetting(MANUFACTURER, PNAME, "Idioma", CStr(CInt(LangSel)))
        End If
        Try
            ' Any failure while listing the icon folder, such as a missing directory, is swallowed
            ' and leaves lista_iconos_estaciones_mapa unchanged.
            Dim imageFiles() As String = IO.Directory.GetFiles(My.Application.Info.DirectoryPath & "\web6\maps\imagenes_puntos\iconos_estaciones\", "*.png")
            ' Añadir los archivos a la lista
            For Each file As String In imageFiles
                ' Icons are stored by file name with ".png" removed. Replace removes every
                ' occurrence of ".png", not only the extension.
                If IO.File.Exists(file) Then lista_iconos_estaciones_mapa.Add(IO.Path.GetFileName(file).Replace(".png", ""))
            Next
        Catch ex As Exception
        End Try
        LoadText()
        ' Se rellena el combo del COM
        For i As Integer = 1 To 255
            ' Fills the list with COM1 to COM255, so list index = port number − 1.
            PuertoRemota.Items.Add("COM" & Format(i, ""))
        Next i
        ' Maps the stored port number to a list index. The default "1" selects index 0 ("COM1"),
        ' and a stored "3" selects index 2 ("COM3").
        PuertoRemota.SelectedIndex = CInt(Val(GetSetting(MANUFACTURER, PNAME, "GsmModemComPort", "1")) - 1)

        ' Se rellena el combo de velocidades de comunicación con el modem remoto
        VelocidadRemota.Items.Add("9600")
        VelocidadRemota.Items.Add("19200")
        VelocidadRemota.Items.Add("38400")
        VelocidadRemota.Items.Add("57600")
        VelocidadRemota.Items.Add("115200")
        VelocidadRemota.Items.Add("230400")
        VelocidadRemota.Items.Add("460800")
        VelocidadRemota.Items.Add("921600")
        ' Only the eight listed speeds are matched. The default "1", or any other value, falls to
        ' Case Else and selects 9600.
        Select Case Val(GetSetting(MANUFACTURER, PNAME, "GsmModemComBaud", "1"))
            Case 9600
                VelocidadRemota.SelectedIndex = 0
            Case 19200
                VelocidadRemota.SelectedIndex = 1
            Case 38400
                VelocidadRemota.SelectedIndex = 2
            Case 57600
                VelocidadRemota.SelectedIndex = 3
            Case 115200
                VelocidadRemota.SelectedIndex = 4
            Case 230400
                VelocidadRemota.SelectedIndex = 5
            Case 460800
                VelocidadRemota.SelectedIndex = 6
            Case 921600
                VelocidadRemota.SelectedIndex = 7
            Case Else
                VelocidadRemota.SelectedIndex = 0
        End Select
        If GetSetting(MANUFACTURER, PNAME, "GsmModemSMSEnabled", "0") = "1" Then
            SMSEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            SMSEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If GetSetting(MANUFACTURER, PNAME, "GsmModemEnabled", "0") = "1" Then
            RemoteComEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            RemoteComEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If GetSetting(MANUFACTURER, PNAME, "GsmModemDebug", "0") = "1" Then
            CheckDebug.CheckState = System.Windows.Forms.CheckState.Checked
            ' The GSM debug window opens only when modem options are also enabled and it is not
            ' already visible.
            If Not GSMDebug.Visible AndAlso GetSetting(MANUFACTURER, PNAME, "ShowModemOptions", "0") = "1" Then GSMDebug.Show()
        Else
            CheckDebug.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        If GetSetting(MANUFACTURER, PNAME, "HistorAsAlarm", "0") = "1" Then
            CheckHistorAsAlarm.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            CheckHistorAsAlarm.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If GetSetting(MANUFACTURER, PNAME, "MapClustered", "1") = "1" Then
            CheckMapClustered.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            CheckMapClustered.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If GetSetting(MANUFACTURER, PNAME, "AllowCreateAccountsOnline", "0") = "1" Then
            CheckAllowCreateAccountsOnline.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            CheckAllowCreateAccountsOnline.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If GetSetting(MANUFACTURER, PNAME, "RefuseSerialChange", "0") = "1" Then
            CheckRefuseChangeSerial.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            CheckRefuseChangeSerial.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        ' This checkbox is the inverse of the setting: CustomLocalIP "1" means the local IP is not
        ' chosen automatically.
        If GetSetting(MANUFACTURER, PNAME, "CustomLocalIP", "0") = "1" Then
            CheckIPlocalAuto.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            CheckIPlocalAuto.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        If GetSetting(MANUFACTURER, PNAME, "UseSSL", "0") = "1" Then
            CheckSSLEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            CheckSSLEnable.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Splits the stored hour count into days with integer division. For example, 50 hours
        ' gives 50 \ 24 = 2 days.
        DaysNoConnectionAlarm.Text = CStr(CLng(Val(GetSetting(MANUFACTURER, PNAME, "NoConnectionHoursAlarm", "0"))) \ 24)
        ' The remainder goes into the hours box: 50 Mod 24 = 2, so 50 hours is shown as 2 days and
        ' 2 hours.
        HoursNoConnectionAlarm.Text = CStr(Val(GetSetting(MANUFACTURER, PNAME, "NoConnectionHoursAlarm", "0")) Mod 24)
        CMSText.Text = GetSetting(MANUFACTURER, PNAME, "CMS", "")

        ' When no RP_Path is saved, the default is the user's ApplicationData folder followed by
        ' ApplicationDataPath.
        RPPathText.Text = GetSetting(MANUFACTURER, PNAME, "RP_Path", System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath)
        InitString.Text = GetSetting(MANUFACTURER, PNAME, "InitString", "")


        SMTP_emailFrom.Text = GetSetting(MANUFACTURER, PNAME, "SMTP_emailFrom", "")
        SMTP_Address.Text = GetSetting(MANUFACTURER, PNAME, "SMTP_Address", "")
        SMTP_Port.Text = GetSetting(MANUFACTURER, PNAME, "SMTP_Port", "25")
        ' An empty or "0" SMTP port is replaced with 25, so the box never shows an unusable port.
        If SMTP_Port.Text = "" Or SMTP_Port.Text = "0" Then
            SMTP_Port.Text = "25"
        End If

        If GetSetting(MANUFACTURER, PNAME, "SMTP_SSL", "0") = "1" Then
            SMTP_SSL.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            SMTP_SSL.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' The user name, password and both Twilio credentials pass through
        ' DecryptStringFromRegistry before display. Every other text field is shown exactly as
        ' stored.
        SMTP_User.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SMTP_User", ""))
        SMTP_Pass.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SMTP_Pass", ""))
        ' When no sender name is saved, PNAME is used as the default.
        SMTP_Name.Text = GetSetting(MANUFACTURER, PNAME, "SMTP_Name", PNAME)

        email_incidence.Text = GetSetting(MANUFACTURER, PNAME, "email_incidence", "")


        TextboxAccountSidTwilio.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", ""))
        TextboxAuthTokenTwilio.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AuthTokenTwilio", ""))
        TextboxPhoneTwilio.Text = GetSetting(MANUFACTURER, PNAME, "PhoneTwilio", "")


        Puertotextbox.Text = GetSetting(MANUFACTURER, PNAME, "TCPIPPort", "3030")
        ' An empty or "0" value falls back to 3030, just as the SSL port below falls back to 4040.
        If Puertotextbox.Text = "" Or Puertotextbox.Text = "0" Then
            Puertotextbox.Text = "3030"
        End If

        PuertoSSL.Text = GetSetting(MANUFACTURER, PNAME, "SSLPort", "4040")
        If PuertoSSL.Text = "" Or PuertoSSL.Text = "0" Then
            PuertoSSL.Text = "4040"
        End If

        ' En esta versión se adapta el servidor para que atienda peticiones por varias IPs, pero su representación queda pendiente.
        ' Si solo hay 1 IP todo irá bien y no hará falta más trabajo.
        IPLocal.Text = GetSetting(MANUFACTURER, PNAME, "TCPIPLocalIP", System.Net.Dns.Resolve(System.Environment.MachineName).AddressList(0).ToString)

        ' The saved IP is kept only when CustomLocalIP is "1" and the value is neither empty nor
        ' "0". Otherwise the first address found by resolving the machine name replaces it.
        If GetSetting(MANUFACTURER, PNAME, "CustomLocalIP", "0") = "0" Or IPLocal.Text = "" Or IPLocal.Text = "0" Then
            IPLocal.Text = System.Net.Dns.Resolve(System.Environment.MachineName).AddressList(0).ToString
        End If



        FiltroDominiosIPsPermitidos.Text = GetSetting(MANUFACTURER, PNAME, "TCPDomainFilter", "")
        FiltroDominiosIPsBloqueados.Text = GetSetting(MANUFACTURER, PNAME, "TCPDomainFilterBanned", "")

        ' Calcular y mostrar en UI la ruta de acceso del cliente de draneVex al Zeus Server.
        RedireccionHttp.Text = GetSetting(MANUFACTURER, PNAME, "HTTPRedirect", "")

        ' IPLocal may hold a comma-separated list, so only its first entry is shown here and used
        ' in the URLs below.
        LabelInformacionIpLocal.Text = Lang.Translate("Dirección IP Local", -1) & ":  " & Split(IPLocal.Text, ",")(0)
        LabelInformacionIpPublica.Text = Lang.Translate("Dirección IP Pública", -1) & ":  " & IP_publica
        LabelInformacionPuerto.Text = Lang.Translate("Puerto", -1) & ": " & Puertotextbox.Text
        LabelInformacionURLprivadaZeusWeb.Text = "http" & If(GetSetting(MANUFACTURER, PNAME, "UseSSL", "0") = "1", "s", "") & "://" & Split(IPLocal.Text, ",")(0) & ":" & If(CBool(GetSetting(MANUFACTURER, PNAME, "UseSSL", "0")), PuertoSSL.Text, Puertotextbox.Text)
        ' The public URL label changes only once IP_publica holds a value. The text "Error" is
        ' shown as it is, not built into a URL.
        If IP_publica <> "" Then LabelInformacionURLpublicaZeusWeb.Text = If(IP_publica = "Error", "Error", "http" & If(GetSetting(MANUFACTURER, PNAME, "UseSSL", "0") = "1", "s", "") & "://" & IP_publica & ":" & If(CBool(GetSetting(MANUFACTURER, PNAME, "UseSSL", "0")), PuertoSSL.Text, Puertotextbox.Text))

        ' Any stored value other than "Service", including the default "Application", leaves the
        ' service checkbox unchecked.
        If GetSetting(MANUFACTURER, PNAME, "ZeusExecution", "Application") = "Service" Then
            CheckEjecutarZeusServerComoServicio.Checked = True
        Else
            CheckEjecutarZeusServerComoServicio.Checked = False
        End If
        ComboLang.Items.Clear()
        For Each idioma As String In Lang.Idiom
            ' Each Lang.Idiom entry must contain a colon. Only the text before the first colon is
            ' shown as the language name.
            ComboLang.Items.Add(Mid(idioma, 1, idioma.IndexOf(":")))
        Next
        ' Language enum value 1 maps to list index 0, so the enum order must match the order of
        ' Lang.Idiom.
        ComboLang.SelectedIndex = CInt(LangSel) - 1
        ' Only models with a non-empty alias are listed. The index of each entry, including the
        ' final "Sumas" item, therefore depends on how many aliases are set.
        If NEMOS_ALIAS <> "" Then ComboModelo.Items.Add(NEMOS_ALIAS)
        If NEMOS_LQ_ALIAS <> "" Then ComboModelo.Items.Add(NEMOS_LQ_ALIAS)
        If NEMOS_LP_PLUS_ALIAS <> "" Then ComboModelo.Items.Add(NEMOS_LP_PLUS_ALIAS)
        If NEMOS_N100_ALIAS <> "" Then ComboModelo.Items.Add(NEMOS_N100_ALIAS)
        If NEMOS_N100_PLUS_ALIAS <> "" Then ComboModelo.Items.Add(NEMOS_N100_PLUS_ALIAS)
        If NEMOS_N200_ALIAS <> "" Then ComboModelo.Items.Add(NEMOS_N200_ALIAS)
        If NEMOS_N200_PLUS_ALIAS <> "" Then ComboModelo.Items.Add(NEMOS_N200_PLUS_ALIAS)
        If M100_ALIAS <> "" Then ComboModelo.Items.Add(M100_ALIAS)
        If M101_ALIAS <> "" Then ComboModelo.Items.Add(M101_ALIAS)
        If M102_ALIAS <> "" Then ComboModelo.Items.Add(M102_ALIAS)
        If M103_ALIAS <> "" Then ComboModelo.Items.Add(M103_ALIAS)
        If TCR200_ALIAS <> "" Then ComboModelo.Items.Add(TCR200_ALIAS)
        If TCR200_PLUS_ALIAS <> "" Then ComboModelo.Items.Add(TCR200_PLUS_ALIAS)
        If TCR210_ALIAS <> "" Then ComboModelo.Items.Add(TCR210_ALIAS)
        If HERMES_LC2_ALIAS <> "" Then ComboModelo.Items.Add(HERMES_LC2_ALIAS)
        If HERMES_LC2_PLUS_ALIAS <> "" Then ComboModelo.Items.Add(HERMES_LC2_PLUS_ALIAS)
        If HERMES_LC1_ALIAS <> "" Then ComboModelo.Items.Add(HERMES_LC1_ALIAS)
        If TCR120_ALIAS <> "" Then ComboModelo.Items.Add(TCR120_ALIAS)
        If VIRTUAL_ALIAS <> "" Then ComboModelo.Items.Add(VIRTUAL_ALIAS)
        ComboModelo.Items.Add(Lang.Translate("Sumas", -1))
        ' Station editing starts disabled until it is explicitly enabled.
        EnableDisableEditStations(False)

        ' textDescargasEx takes over TextDescargas' place and look by copying its size, position,
        ' docking, fonts, colours and scroll settings. The original is then hidden.
        textDescargasEx.Size = TextDescargas.Size
        textDescargasEx.Location = TextDescargas.Location
        textDescargasEx.WordWrap = TextDescargas.WordWrap
        textDescargasEx.ScrollBars = TextDescargas.ScrollBars
        textDescargasEx.HideSelection = TextDescargas.HideSelection
        textDescargasEx.BorderStyle = TextDescargas.BorderStyle
        textDescargasEx.Font = TextDescargas.Font
        textDescargasEx.BackColor = TextDescargas.BackColor
        textDescargasEx.ForeColor = TextDescargas.ForeColor
        textDescargasEx.Dock = TextDescargas.Dock
        ' This overrides the WordWrap value copied above, so the replacement box never wraps
        ' lines.
        textDescargasEx.WordWrap = False
        TextDescargas.Visible = False

        ' The replacement is added to the information tab, where it is shown instead of the hidden
        ' original.
        TabPageInformacion.Controls.Add(textDescargasEx)

        Btn_mostrar_pass_usuario.Visible = GetSetting(MANUFACTURER, PNAME, "HTTPRedirect", "").Contains("zeus.raltefen.es")
        ' Keeps the refresh timer reference reachable at least until the end of the load handler.
        GC.KeepAlive(TimerRefrescarUI)
    End Sub
    ''' <summary>
    ''' Never returns; it polls once a second. Calling it on the UI thread would block that thread.
    ''' </summary>
    Private Sub CheckFocus()
        Dim ActualizarUIpostAppInactiva As Boolean = False
        CurrentTime = DateTime.Now
        PrevTime = CurrentTime
        ' PrevTime is reset only when the cursor has moved on both axes and the application is
        ' active. Otherwise CheckTimeElapsed stays true and the elapsed time keeps growing. For
        ' example, if the user is away for 45 seconds, the flag is set after about 31 seconds; the
        ' first two-axis mouse movement with the app active then raises both refresh flags once.
        Do
            CurrentTime = DateTime.Now
            Dim elapsedTime As Long = CLng((CurrentTime - PrevTime).TotalMilliseconds)
            Dim CursorPos As New POINTAPI(-1, -1)
            Call GetCursorPos(CursorPos)
            Dim IsAppActivated As Boolean = ApplicationIsActivated()
            ' A move counts only if both x and y differ from the last sample. A purely horizontal
            ' or vertical move is treated as no movement.
            If CursorPos.x <> CursorPosPrev.x AndAlso CursorPos.y <> CursorPosPrev.y Then
                If IsAppActivated Then
                    CheckTimeElapsed = False
                    If ActualizarUIpostAppInactiva Then
                        ' These shared flags ask the server side to reload all stations and all
                        ' users into the window once activity resumes.
                        refrescar_todas_estaciones_en_ui_por_parte_del_server = True
                        refrescar_todos_usuarios_en_ui_por_parte_del_server = True
                        ActualizarUIpostAppInactiva = False
                    End If
                    PrevTime = CurrentTime
                Else
                    CheckTimeElapsed = True
                End If
            Else
                CheckTimeElapsed = True
            End If
            ' The threshold is 30000 ms, so idle periods of 30 seconds or less never trigger a
            ' full refresh.
            If CheckTimeElapsed AndAlso elapsedTime > 30000 Then
                ActualizarUIpostAppInactiva = True
            End If
            ' Saves this sample so the next pass compares against it.
            CursorPosPrev.x = CursorPos.x
            CursorPosPrev.y = CursorPos.y
            Call Threading.Thread.Sleep(1000)
        Loop
    End Sub

    Private Sub InterfazUsuario_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        ' Only a close started by the user is cancelled and turned into hiding the window. Closes
        ' for other reasons, such as system shutdown or an application exit, go ahead normally.
        Select Case eventArgs.CloseReason
            Case CloseReason.UserClosing
                Me.Visible = False
                eventArgs.Cancel = True
        End Select
    End Sub

End Class
