Imports DraneVex.criptografia
Imports DraneVex.Globales

Partial Public Class InterfazUsuario
    Inherits Form

    ''' <summary>
    ''' Brings the grid in line with the five connected-client collections: it indexes the current
    ''' rows, adds missing clients, updates hardware download progress and removes rows whose client
    ''' is gone. Any exception ends the pass silently, so the grid can be left partly updated until
    ''' the next call.
    ''' </summary>
    Private Sub RefrescarDataGridProgresoClientes()

        Try

            ' The key is the client name plus "_" plus the type, so a hardware and a software
            ' client with the same name get separate entries and separate rows.
            Dim DictionaryClientsInDataGrid As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            ' Diccionario rápido, insensible a mayúsculas/minúsculas

            DictionaryClientsInDataGrid.Clear()

            If DataGridProgresoClientes.Rows.Count > 0 Then

                Dim nDataGridrow = 0
                For Each row In DataGridProgresoClientes.Rows

                    Try
                        Dim ClientType As String = ""
                        ' Icons are compared by reference with Is, so a row must hold the very
                        ' Image instance of the icon control. Any other image, including the API
                        ' and OPC icons, counts as "software", which lets those rows match the
                        ' software lookups below.
                        If DataGridProgresoClientes.Rows(nDataGridrow).Cells(0).Value Is ClientHardwareIcon.Image Then
                            ClientType = "hardware"
                        ElseIf DataGridProgresoClientes.Rows(nDataGridrow).Cells(0).Value Is ClientWebIcon.Image Then
                            ClientType = "web"
                        ElseIf DataGridProgresoClientes.Rows(nDataGridrow).Cells(0).Value Is ClientAndroidIcon.Image Then
                            ClientType = "android"
                        ElseIf DataGridProgresoClientes.Rows(nDataGridrow).Cells(0).Value Is ClientIosIcon.Image Then
                            ClientType = "ios"
                        Else
                            ClientType = "software"
                        End If
                        ' The value is the row index, used later to reach the row's progress cell.
                        ' A duplicate key makes Add throw; the catch skips it, so only the first
                        ' such row is indexed.
                        DictionaryClientsInDataGrid.Add(DataGridProgresoClientes.Rows(nDataGridrow).Cells(1).Value.ToString() & "_" & ClientType, nDataGridrow)
                    Catch ex As Exception

                    End Try

                    nDataGridrow += 1
                Next

            End If


            ' HARDWARE - Buscamos los clientes Hardware conectados

            For Each newClient In comunicaciones_con_server.ConnectedHardwareClients_UI

                If newClient.Key IsNot Nothing AndAlso DictionaryClientsInDataGrid.ContainsKey(newClient.Key & "_hardware") Then

                    ' El cliente existe en la tabla de conectados

                    If Not newClient.Value.conexion_permanente Then

                        ' EL CLIENTE HARDWARE ES DE CONEXIÓN TEMPORAL
                        ' Actualizamos la barra de progreso

                        Dim index As Integer = -1
                        ' Progress is bucketed by tens into the twelve progress images. For
                        ' example, 47 gives index 4, and anything from 110 up gives index 11. A
                        ' negative value matches no case and leaves index at -1, so the image is
                        ' not touched.
                        Select Case newClient.Value.progreso_descarga_estacion_no_permanente
                            Case 0 To 9 : index = 0
                            Case 10 To 19 : index = 1
                            Case 20 To 29 : index = 2
                            Case 30 To 39 : index = 3
                            Case 40 To 49 : index = 4
                            Case 50 To 59 : index = 5
                            Case 60 To 69 : index = 6
                            Case 70 To 79 : index = 7
                            Case 80 To 89 : index = 8
                            Case 90 To 99 : index = 9
                            Case 100 To 109 : index = 10
                            Case Is >= 110 : index = 11
                        End Select
                        ' Si el nuevo índice es distinto, cambiamos la imagen
                        ' The image list returns a new bitmap on each read, so the cell's Tag keeps
                        ' the index it shows; an unchanged bucket causes no cell write.
                        If index > -1 AndAlso Not index.Equals(DataGridProgresoClientes.Rows(DictionaryClientsInDataGrid(newClient.Key & "_hardware")).Cells(2).Tag) Then

                            DataGridProgresoClientes.Rows(DictionaryClientsInDataGrid(newClient.Key & "_hardware")).Cells(2).Value = ImagenesProgresoClientes.Images(index)
                            DataGridProgresoClientes.Rows(DictionaryClientsInDataGrid(newClient.Key & "_hardware")).Cells(2).Tag = index

                        End If

                    End If

                Else
                    ' El cliente No existe, debemos añadirlo a la tabla de clientes conectados
                    DataGridProgresoClientes.Rows.Add(ClientHardwareIcon.Image, newClient.Key, If(newClient.Value.conexion_permanente, ImagenTransparente.Image, ImagenesProgresoClientes.Images(0)))
                End If

            Next newClient


            ' SOFTWARE

            For Each newClient In comunicaciones_con_server.ConnectedSoftwareClients_UI


                ' Software, web, Android and iOS rows are only added here, never updated, and
                ' their progress cell always holds the transparent image.
                If newClient.Key IsNot Nothing Then

                    ' OPC UA clients are recognised by these two fixed names. Otherwise the API
                    ' icon is used when the name is in the API collection, and the software icon
                    ' for the rest.
                    If Not DictionaryClientsInDataGrid.ContainsKey(newClient.Key & "_software") Then

                        ' El cliente No existe, debemos añadirlo a la tabla de clientes conectados
                        DataGridProgresoClientes.Rows.Add(If(newClient.Key = "OPC UA Data Access" Or newClient.Key = "OPC UA Historical Data Access", ClientOpcIcon.Image, If(comunicaciones_con_server.ConnectedSoftwareClientIsAPI_UI.ContainsKey(newClient.Key), ClientApiIcon.Image, ClientSoftwareIcon.Image)), newClient.Key, ImagenTransparente.Image)

                    End If

                End If

            Next newClient

            ' WEB

            For Each newClient In comunicaciones_con_server.ConnectedWebClients_UI


                If newClient.Key IsNot Nothing Then

                    If Not DictionaryClientsInDataGrid.ContainsKey(newClient.Key & "_web") Then

                        ' El cliente No existe, debemos añadirlo a la tabla de clientes conectados
                        DataGridProgresoClientes.Rows.Add(ClientWebIcon.Image, newClient.Key, ImagenTransparente.Image)

                    End If

                End If

            Next newClient



            ' ANDROID


            For Each newClient In comunicaciones_con_server.ConnectedAndroidClients_UI


                If newClient.Key IsNot Nothing Then

                    If Not DictionaryClientsInDataGrid.ContainsKey(newClient.Key & "_android") Then

                        ' El cliente No existe, debemos añadirlo a la tabla de clientes conectados
                        DataGridProgresoClientes.Rows.Add(ClientAndroidIcon.Image, newClient.Key, ImagenTransparente.Image)

                    End If

                End If

            Next newClient


            ' IOS


            For Each newClient In comunicaciones_con_server.ConnectedIosClients_UI


                If newClient.Key IsNot Nothing Then

                    If Not DictionaryClientsInDataGrid.ContainsKey(newClient.Key & "_ios") Then

                        ' El cliente No existe, debemos añadirlo a la tabla de clientes conectados
                        DataGridProgresoClientes.Rows.Add(ClientIosIcon.Image, newClient.Key, ImagenTransparente.Image)

                    End If

                End If

            Next newClient


            Dim DataGridRowsToRemove As New List(Of DataGridViewRow)

            ' Obtenemos los rows que hay que borrar

            Dim NumConnectedHardwareClients As Integer = comunicaciones_con_server.ConnectedHardwareClients_UI.Count
            Dim NumConnectedSoftwareClients As Integer = comunicaciones_con_server.ConnectedSoftwareClients_UI.Count
            Dim NumConnectedWebClients As Integer = comunicaciones_con_server.ConnectedWebClients_UI.Count
            Dim NumConnectedAndroidClients As Integer = comunicaciones_con_server.ConnectedAndroidClients_UI.Count
            Dim NumConnectedIosClients As Integer = comunicaciones_con_server.ConnectedIosClients_UI.Count

            ' The removal scan runs only when there are more rows than connected clients in total.
            If DataGridProgresoClientes.Rows.Count > (NumConnectedHardwareClients + NumConnectedSoftwareClients + NumConnectedWebClients + NumConnectedAndroidClients + NumConnectedIosClients) Then

                ' Hay demasiados rows
                For I As Integer = 0 To DataGridProgresoClientes.Rows.Count - 1

                    Try
                        ' A row whose name cell is Nothing throws on ToString, and the catch below
                        ' marks that row for removal.
                        If DataGridProgresoClientes.Rows(I).Cells(1).Value.ToString IsNot Nothing Then
                            ' Los clientes hardware y software puede estar en el diccionariocon el nombre repetido
                            If Not comunicaciones_con_server.ConnectedHardwareClients_UI.ContainsKey(DataGridProgresoClientes.Rows(I).Cells(1).Value.ToString) AndAlso DataGridProgresoClientes.Rows(I).Cells(0).Value Is ClientHardwareIcon.Image Then
                                ' Each check is tied to one icon type, so a row is added to the
                                ' list at most once.
                                DataGridRowsToRemove.Add(DataGridProgresoClientes.Rows(I))
                            End If
                            If Not comunicaciones_con_server.ConnectedSoftwareClients_UI.ContainsKey(DataGridProgresoClientes.Rows(I).Cells(1).Value.ToString) AndAlso (DataGridProgresoClientes.Rows(I).Cells(0).Value Is ClientSoftwareIcon.Image Or DataGridProgresoClientes.Rows(I).Cells(0).Value Is ClientApiIcon.Image Or DataGridProgresoClientes.Rows(I).Cells(0).Value Is ClientOpcIcon.Image) Then
                                DataGridRowsToRemove.Add(DataGridProgresoClientes.Rows(I))
                            End If
                            ' Para web y android el nombre es único
                            If Not comunicaciones_con_server.ConnectedWebClients_UI.ContainsKey(DataGridProgresoClientes.Rows(I).Cells(1).Value.ToString) AndAlso DataGridProgresoClientes.Rows(I).Cells(0).Value Is ClientWebIcon.Image Then
                                DataGridRowsToRemove.Add(DataGridProgresoClientes.Rows(I))
                            End If
                            If Not comunicaciones_con_server.ConnectedAndroidClients_UI.ContainsKey(DataGridProgresoClientes.Rows(I).Cells(1).Value.ToString) AndAlso DataGridProgresoClientes.Rows(I).Cells(0).Value Is ClientAndroidIcon.Image Then
                                DataGridRowsToRemove.Add(DataGridProgresoClientes.Rows(I))
                            End If
                            If Not comunicaciones_con_server.ConnectedIosClients_UI.ContainsKey(DataGridProgresoClientes.Rows(I).Cells(1).Value.ToString) AndAlso DataGridProgresoClientes.Rows(I).Cells(0).Value Is ClientIosIcon.Image Then
                                DataGridRowsToRemove.Add(DataGridProgresoClientes.Rows(I))
                            End If
                        End If
                    Catch ex As Exception

                        DataGridRowsToRemove.Add(DataGridProgresoClientes.Rows(I))

                    End Try

                Next I

            End If

            ' Rows are collected first and removed afterwards, because removing them inside the
            ' indexed loop would shift the later indexes.
            For Each row In DataGridRowsToRemove
                DataGridProgresoClientes.Rows.Remove(row)
            Next

            For Each row In DataGridRowsToRemove
                row.Cells(2).Value = Nothing ' Necesario para evitar fuga de memoria por las imágenes
                row.Dispose()
            Next

            DataGridRowsToRemove.Clear()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Process.Start on the label text opens the address with the system's default handler. A text
    ''' such as "Error" fails, and the failure is ignored.
    ''' </summary>
    Private Sub LabelInformacionURLprivadaZeusWeb_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LabelInformacionURLprivadaZeusWeb.LinkClicked

        Try
            System.Diagnostics.Process.Start(LabelInformacionURLprivadaZeusWeb.Text)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub LabelInformacionURLpublicaZeusWeb_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LabelInformacionURLpublicaZeusWeb.LinkClicked

        Try
            System.Diagnostics.Process.Start(LabelInformacionURLpublicaZeusWeb.Text)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub MoreLogButton_Click(sender As Object, e As EventArgs) Handles MoreLogButton.Click

        LogComunicacionesAmpliado.Show()
        log_ampliado_visible = True

    End Sub

    Private Sub AplicarConfiguracion_Click(eventSender As Object, eventArgs As EventArgs) Handles AplicarConfiguracion.Click

        ' Every check box is stored in the registry as the string "1" or "0".
        Dim GsmModemEnabled As String, GsmModemSMSEnabled As String, GsmModemDebug As String, SMTP_SSL_String As String

        If RemoteComEnabled.CheckState = CheckState.Checked Then
            GsmModemEnabled = "1"
        Else
            GsmModemEnabled = "0"
        End If

        If SMSEnabled.CheckState = CheckState.Checked Then
            GsmModemSMSEnabled = "1"
        Else
            GsmModemSMSEnabled = "0"
        End If

        If CheckDebug.CheckState = CheckState.Checked Then
            GsmModemDebug = "1"
        Else
            GsmModemDebug = "0"
        End If

        If SMTP_SSL.CheckState = CheckState.Checked Then
            SMTP_SSL_String = "1"
        Else
            SMTP_SSL_String = "0"
        End If

        ' Guardamos el CMS
        Dim CMS As String

        ' The text before " - " is kept only when the separator starts at index 2 or later. For
        ' example, "ABC - text" gives "ABC", while a separator at index 0 or 1 keeps the whole
        ' text.
        If CMSText.Text.IndexOf(" - ") > 1 Then
            CMS = Mid(CMSText.Text, 1, CMSText.Text.IndexOf(" - "))
        Else
            CMS = CMSText.Text
        End If

        Dim HistorAsAlarm As String
        Dim MapClustered As String
        Dim AllowCreateAccountsOnline As String
        Dim RefuseChangeSerial As String
        Dim NoCustomLocalIP As String
        Dim UseSSL As String

        If CheckHistorAsAlarm.CheckState = CheckState.Checked Then
            HistorAsAlarm = "1"
        Else
            HistorAsAlarm = "0"
        End If

        If CheckMapClustered.CheckState = CheckState.Checked Then
            MapClustered = "1"
        Else
            MapClustered = "0"
        End If

        If CheckAllowCreateAccountsOnline.CheckState = CheckState.Checked Then
            AllowCreateAccountsOnline = "1"
        Else
            AllowCreateAccountsOnline = "0"
        End If


        If CheckRefuseChangeSerial.CheckState = CheckState.Checked Then
            RefuseChangeSerial = "1"
        Else
            RefuseChangeSerial = "0"
        End If

        ' This flag is inverted: the automatic check box stores "0" in CustomLocalIP, and "1"
        ' means a custom address.
        If CheckIPlocalAuto.CheckState = CheckState.Checked Then
            NoCustomLocalIP = "0"
        Else
            NoCustomLocalIP = "1"
        End If

        If CheckSSLEnable.CheckState = CheckState.Checked Then
            UseSSL = "1"
        Else
            UseSSL = "0"
        End If

        ' Guardamos la cuenta atrás para desconexiones

        Dim NoConnectionHoursAlarm As String = Val(DaysNoConnectionAlarm.Text) * 24 + Val(HoursNoConnectionAlarm.Text)

        'INCIDENCIA 2

        If Globales.CheckInt(Puertotextbox.Text) = False Then
            ' Validation runs before any SaveSetting, so an invalid port leaves every setting
            ' unsaved.
            Puertotextbox.BackColor = Color.Red
            MsgBox(Lang.Translate("No es un valor numerico valido", -1))
            Exit Sub
        Else
            Puertotextbox.BackColor = Color.FromArgb(255, 72, 72, 72)
        End If

        ' Guardamos el estado de SMSEnabled (Si vamos a usar el GSM o no)

        ' Grabamos el valor del CheckBox en el Registry
        SaveSetting(MANUFACTURER, PNAME, "GsmModemEnabled", GsmModemEnabled)

        ' Grabamos en el Registry del PC si tenemos el SMS habilitado o no
        SaveSetting(MANUFACTURER, PNAME, "GsmModemSMSEnabled", GsmModemSMSEnabled)

        ' Guardamos el CMS
        If CMSText.Text.IndexOf(" - ") > 1 Then
            SaveSetting(MANUFACTURER, PNAME, "CMS", Mid(CMSText.Text, 1, CMSText.Text.IndexOf(" - ")))
        Else
            SaveSetting(MANUFACTURER, PNAME, "CMS", CMSText.Text)
        End If

        ' Guardamos en el Registry del PC si tenemos el DEBUG o no
        SaveSetting(MANUFACTURER, PNAME, "GsmModemDebug", GsmModemDebug)

        ' The debug window opens only when ShowModemOptions is also "1". Turning debug off hides
        ' it either way.
        If GsmModemDebug = "1" Then
            If GetSetting(MANUFACTURER, PNAME, "ShowModemOptions", "0") = "1" Then
                If GSMDebug.Visible = False Then GSMDebug.Show()
            End If

        End If

        If GsmModemDebug = "0" Then
            If GSMDebug.Visible Then
                GSMDebug.Visible = False
            End If
        End If

        ' Guardamos COM PORT y Velocidad del modem remoto
        SaveSetting(MANUFACTURER, PNAME, "GsmModemComPort", Mid(PuertoRemota.SelectedItem.ToString, 4, 2))
        ' Val keeps only the leading number of the selected speed text. The port line above keeps
        ' characters 4 and 5, so "COM12" gives "12" and "COM3" gives "3".
        SaveSetting(MANUFACTURER, PNAME, "GsmModemComBaud", Val(VelocidadRemota.SelectedItem.ToString))

        ' Grabamos el valor de la Alarma en el Registry del PC....

        SaveSetting(MANUFACTURER, PNAME, "HistorAsAlarm", HistorAsAlarm)

        ' Grabamos el valor de los marcadores de AutoAgrupación en el Registry del PC....

        SaveSetting(MANUFACTURER, PNAME, "MapClustered", MapClustered)

        ' NOTIFIER
        ' Grabamos en el Registry del PC si se pueden crear o no las cuentas Online
        SaveSetting(MANUFACTURER, PNAME, "AllowCreateAccountsOnline", AllowCreateAccountsOnline)

        ' NOTIFIER 
        ' Grabar la política inflexible de no rechazar clientes con serial distinto
        SaveSetting(MANUFACTURER, PNAME, "RefuseSerialChange", RefuseChangeSerial)

        ' Grabamos en el Registry del PC si la que IP Local es personalizada
        SaveSetting(MANUFACTURER, PNAME, "CustomLocalIP", NoCustomLocalIP)

        ' Grabamos si necesitamos o no utilizar SSL
        SaveSetting(MANUFACTURER, PNAME, "UseSSL", UseSSL)

        ' Days are turned into hours. For example, 2 days and 5 hours gives 53. Non-numeric text
        ' counts as 0 through Val.
        SaveSetting(MANUFACTURER, PNAME, "NoConnectionHoursAlarm", NoConnectionHoursAlarm)

        ' Defaults are written into the boxes before saving, so the saved value and the shown
        ' value match.
        If Puertotextbox.Text = "" Then Puertotextbox.Text = "3030"
        If PuertoSSL.Text = "" Then PuertoSSL.Text = "4040"
        ' The resolved address replaces the text box, so this address is what gets saved below.
        If NoCustomLocalIP = "0" Or IPLocal.Text = "" Then IPLocal.Text = System.Net.Dns.Resolve(System.Environment.MachineName).AddressList(0).ToString

        ' Guardamos los parámetros de TCPIP
        SaveSetting(MANUFACTURER, PNAME, "TCPIPPort", Puertotextbox.Text)
        SaveSetting(MANUFACTURER, PNAME, "TCPIPLocalIP", IPLocal.Text)
        SaveSetting(MANUFACTURER, PNAME, "TCPDomainFilter", FiltroDominiosIPsPermitidos.Text)
        SaveSetting(MANUFACTURER, PNAME, "TCPDomainFilterBanned", FiltroDominiosIPsBloqueados.Text)

        SaveSetting(MANUFACTURER, PNAME, "HTTPRedirect", RedireccionHttp.Text)

        SaveSetting(MANUFACTURER, PNAME, "SSLPort", PuertoSSL.Text)

        ' Actualizamos el texto del puerto
        LabelInformacionPuerto.Text = Lang.Translate("Puerto", -1) & ": " & Puertotextbox.Text

        ' Only the first of a comma-separated list of addresses is used. In If(UseSSL, ...) the
        ' string "1" converts to True and "0" to False.
        LabelInformacionURLprivadaZeusWeb.Text = "http" & If(UseSSL = "1", "s", "") & "://" & Split(IPLocal.Text, ",")(0) & ":" & If(UseSSL, PuertoSSL.Text, Puertotextbox.Text)

        ' An empty public address leaves the label as it was, and "Error" is shown as is.
        If comunicaciones_con_server.IP_publica <> "" Then
            LabelInformacionURLpublicaZeusWeb.Text = If(comunicaciones_con_server.IP_publica = "Error", "Error", "http" & If(UseSSL = "1", "s", "") & "://" & comunicaciones_con_server.IP_publica & ":" & If(UseSSL, PuertoSSL.Text, Puertotextbox.Text))
        End If

        LabelInformacionIpLocal.Text = Lang.Translate("Dirección IP Local", -1) & ":  " & Split(IPLocal.Text, ",")(0)

        ' Actualizamos RP_Path

        SaveSetting(MANUFACTURER, PNAME, "RP_Path", RPPathText.Text)


        ' Actualizamos los parámetros de InitString

        SaveSetting(MANUFACTURER, PNAME, "InitString", InitString.Text)

        'El correo del que se enviarán las alarmas
        SaveSetting(MANUFACTURER, PNAME, "SMTP_emailFrom", SMTP_emailFrom.Text)

        'El servidor de correo
        SaveSetting(MANUFACTURER, PNAME, "SMTP_Address", SMTP_Address.Text)

        'El puerto de correo
        If SMTP_Port.Text = "" Then
            SMTP_Port.Text = "25"
        End If
        SaveSetting(MANUFACTURER, PNAME, "SMTP_Port", SMTP_Port.Text)

        'El servidor necesita SSL
        SaveSetting(MANUFACTURER, PNAME, "SMTP_SSL", SMTP_SSL_String)


        'El Usuario del servidor
        SaveSetting(MANUFACTURER, PNAME, "SMTP_User", SMTP_User.Text)

        ' When all three values are set, the plain SMTP user saved just above is overwritten with
        ' its encrypted form. When any is blank, the user stays plain and no password is saved.
        If Not String.IsNullOrWhiteSpace(UIDEncrypt) And Not String.IsNullOrWhiteSpace(PassEncrypt) And Not String.IsNullOrWhiteSpace(keyHMACEncrypt) Then

            SaveSetting(MANUFACTURER, PNAME, "SMTP_User", EncryptStringToRegistry(SMTP_User.Text))

            'La contraseña del servidor
            SaveSetting(MANUFACTURER, PNAME, "SMTP_Pass", EncryptStringToRegistry(SMTP_Pass.Text))

        End If


        ' El Nombre que aparece en el el envio de correos

        SaveSetting(MANUFACTURER, PNAME, "SMTP_Name", SMTP_Name.Text)

        ' El correo al que se avisa de posibles incidencias
        SaveSetting(MANUFACTURER, PNAME, "email_incidence", email_incidence.Text)

        ' Guardamos el idioma seleccionado
        Lang.LangSel = CShort(ComboLang.SelectedIndex + 1)
        ' The language number is the combo index plus one, so the first entry is 1.
        SaveSetting(MANUFACTURER, PNAME, "Idioma", Lang.LangSel)

        ' Guardamos la política de las contraseñas
        If ComboRequisitosPass.SelectedIndex = 0 Then
            ' The first entry means a minimum of 8 characters; any other entry means 12.
            SaveSetting(MANUFACTURER, PNAME, "MinimumPassLenght", 8)
        Else
            SaveSetting(MANUFACTURER, PNAME, "MinimumPassLenght", 12)
        End If

        ' GUARDAMOS LOS DATOS DE TWILIO

        ' AccountSidTwilio
        ' AuthTokenTwilio
        ' PhoneTwilio

        If Not String.IsNullOrWhiteSpace(UIDEncrypt) And Not String.IsNullOrWhiteSpace(PassEncrypt) And Not String.IsNullOrWhiteSpace(keyHMACEncrypt) Then

            ' AccountSidTwilio
            SaveSetting(MANUFACTURER, PNAME, "AccountSidTwilio", EncryptStringToRegistry(TextboxAccountSidTwilio.Text))

            ' AuthTokenTwilio
            SaveSetting(MANUFACTURER, PNAME, "AuthTokenTwilio", EncryptStringToRegistry(TextboxAuthTokenTwilio.Text))

        End If

        ' PhoneTwilio
        SaveSetting(MANUFACTURER, PNAME, "PhoneTwilio", TextboxPhoneTwilio.Text)

        ' Read before the check box is applied, so that a switch between application and service
        ' can be detected.
        Dim OldZeusExecution As String = GetSetting(MANUFACTURER, PNAME, "ZeusExecution", "Application")

        If CheckEjecutarZeusServerComoServicio.Checked = False Then
            ZeusExecution = "Application"
        Else
            ZeusExecution = "Service"
        End If

        If OldZeusExecution <> ZeusExecution Then

            InstalarZeusServicio.ShowDialog()

            ' An empty UserPass after the dialog reverts the choice and stores a message that is
            ' shown further down.
            If UserPass = "" Then

                MessageBox.Show(Lang.Translate("La cuenta debe tener contraseña para poder instalar el servicio.", -1), Lang.Translate("Error con la autenticación", -1), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ZeusExecution = OldZeusExecution
                SaveSetting(MANUFACTURER, PNAME, "MsgChangeZeusExecution", "No tiene permisos de administrador.")

            Else

                SaveSetting(MANUFACTURER, PNAME, "ZeusExecution", ZeusExecution)

                ' The thread is joined right away, so this handler waits for the change to finish,
                ' with the wait cursor shown meanwhile.
                Dim ChangeZeusExecutionThread As New Threading.Thread(AddressOf ChangeZeusExecution)
                ChangeZeusExecutionThread.Name = "ChangeZeusExecutionThread"
                ChangeZeusExecutionThread.IsBackground = False   ' True = en segundo plano, así no impide que la aplicación se cierre
                Cursor.Current = Cursors.WaitCursor
                ChangeZeusExecutionThread.Start()
                ChangeZeusExecutionThread.Join()
                Cursor.Current = Cursors.Default

                ' When the change did not succeed, the registry goes back to the previous mode.
                If ChangueZeusExecutionEnviroment = False Then
                    SaveSetting(MANUFACTURER, PNAME, "ZeusExecution", OldZeusExecution)
                End If

            End If

        End If

        '' Si ha fallado el cambio de servicio a aplicación, reseteamos los botones acordes
        ZeusExecution = GetSetting(MANUFACTURER, PNAME, "ZeusExecution", "Application")
        ' The mode is read back from the registry, so the check box shows what actually took
        ' effect. Application mode adds the logon Run entry, and service mode removes it.
        If ZeusExecution = "Application" Then
            CheckEjecutarZeusServerComoServicio.Checked = False
            SetRegistryKey()
        Else
            CheckEjecutarZeusServerComoServicio.Checked = True
            DeleteRegistryKey()
        End If

        ' Guardamos si ha habida algúna respuesta sobre el cambio de servicio hacia Zeus Server
        MsgChangeZeusExecution = GetSetting(MANUFACTURER, PNAME, "MsgChangeZeusExecution", "")
        Dim DoMsgboxProrityHigh As Boolean = False
        ' An error message replaces the success box. It is cleared in the registry below so that
        ' it is shown only once.
        If MsgChangeZeusExecution <> "" Then
            MessageBox.Show(Lang.Translate(MsgChangeZeusExecution, -1), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            MsgChangeZeusExecution = ""
            DoMsgboxProrityHigh = True
        End If

        SaveSetting(MANUFACTURER, PNAME, "MsgChangeZeusExecution", "")

        ' Cargamos los nuevos textos acorde con los nuevos idiomas
        LoadText()

        ' Indicamos al Server que hay que refrescar la configuración
        comunicaciones_con_server.peticion_configuracion_cambiada_por_parte_UI = True

        If DoMsgboxProrityHigh = False Then
            MsgBox(Lang.Translate("Configuración aplicada con éxito", -1))
        End If

    End Sub

    Private Sub SetRegistryKey()
        ' A value under HKCU Run starts the executable at each logon of the current user.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "Zeus Server", My.Application.Info.DirectoryPath & "\" & "ZeusServer.exe")
    End Sub

    Private Sub DeleteRegistryKey()

        Dim RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"

        Try

            ' Opened writable. The result is Nothing when the key does not exist.
            Using Regis As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RunKey, True)
                If IsNothing(Regis) = False Then
                    ' DeleteValue throws when the value is missing, and the catch ignores that.
                    Regis.DeleteValue("Zeus Server")
                End If
            End Using

        Catch ex As Exception

        End Try

    End Sub


End Class
