''' <summary>
''' Shows and edits the database settings, which are read and written through GetSetting and
''' SaveSetting under MANUFACTURER and PNAME. The Load handler translates every caption, reads each
''' stored value and turns stored keywords into combo indexes, radio-button states and time-picker
''' values. The change handlers enable or disable the inputs that the current choice makes relevant.
''' The apply button checks both expiry fields, writes every setting back using the same keyword
''' mapping in reverse, and then posts a request string to the shared
''' peticion_aplicar_configuracion_bd. The maintenance button only shows MantenimientoBBDD and sets
''' a shared flag, and the title bar and its label let the borderless window be dragged.
''' </summary>
Public Class ConfigurarBD

    Private Sub ConfigurarBD_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TituloVentana.Text = Lang.Translate("Configurar BD")
        OptimizeDB.Text = Lang.Translate("Mantenimiento de las Bases de Datos")

        ' Both expiry values are kept as plain text, defaulting to "0", and are shown unchanged;
        ' they are checked only when the user applies.
        AlarmExpire.Text = GetSetting(MANUFACTURER, PNAME, "AlarmExpire", "0")
        HistExpire.Text = GetSetting(MANUFACTURER, PNAME, "HistExpire", "0")

        CambiarRutaSQLiteBut.Text = Lang.Translate("Cambiar")
        LabelCaducidadAlarmas.Text = Lang.Translate("Caducidad de las alarmas:")
        LabelCaducidadHistorico.Text = Lang.Translate("Caducidad de los históricos:")
        LabelMonth1.Text = Lang.Translate("meses")
        LabelMonth2.Text = Lang.Translate("meses")
        LabelRutaSQLite.Text = Lang.Translate("Ruta de las bases de datos:")

        Label_MySQL_Protocol.Text = Lang.Translate("Protocolo") & ":"
        Label_MySQL_Port.Text = Lang.Translate("Puerto:")
        Label_MySQL_DB_name.Text = Lang.Translate("Base datos:")
        Label_MySQL_User.Text = Lang.Translate("Usuario") & ":"
        Label_MySQL_Pass.Text = Lang.Translate("Contraseña") & ":"
        Label_MySQL_UserPermission.Text = Lang.Translate("El usuario debe tener permisos para crear tablas.")

        Label_SQLServer_Protocol.Text = Lang.Translate("Protocolo") & ":"
        Label_SQLServer_Port.Text = Lang.Translate("Puerto:")
        Label_SQLServer_DB_name.Text = Lang.Translate("Base datos:")
        Label_SQLServer_User.Text = Lang.Translate("Usuario") & ":"
        Label_SQLServer_Pass.Text = Lang.Translate("Contraseña") & ":"
        Label_SQLServer_UserPermission.Text = Lang.Translate("El usuario debe tener permisos para crear tablas.")

        Label_recommend_periodical_maintenance.Text = Lang.Translate("Recomendamos realizar mantenimiento periódicamente para regenerar los índices si se establece caducidad.")

        AplicarConfiguracion.Text = Lang.Translate("Aplicar")
        LabelBorradoAutomatico.Text = Lang.Translate("Tarea borrado diariamente a las") & ":"

        ' The order of these seven items must match the keyword-to-index mapping in the Select
        ' Case below and the index-to-keyword mapping in AplicarConfiguracion_Click, or a saved
        ' day would come back as a different choice.
        ComboBoxDiaMantenimientoProgramado.Items(0) = Lang.Translate("nunca")
        ComboBoxDiaMantenimientoProgramado.Items(1) = Lang.Translate("el primer domingo del mes")
        ComboBoxDiaMantenimientoProgramado.Items(2) = Lang.Translate("el primer sábado del mes")
        ComboBoxDiaMantenimientoProgramado.Items(3) = Lang.Translate("el último domingo del mes")
        ComboBoxDiaMantenimientoProgramado.Items(4) = Lang.Translate("el último sábado del mes")
        ComboBoxDiaMantenimientoProgramado.Items(5) = Lang.Translate("cada dos domingos")
        ComboBoxDiaMantenimientoProgramado.Items(6) = Lang.Translate("cada dos sábados")
        LabelMantenimientoProgramado.Text = Lang.Translate("Realizar un mantenimiento programado") & ":"
        LabelMantenimientoProgramadoAlas.Text = Lang.Translate("a las")

        Me.Text = Lang.Translate("Configuración de las Bases de Datos")

        Me.Icon = InterfazUsuario.Icon
        BDPathText.Text = GetSetting(MANUFACTURER, PNAME, "BD_Path", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath)

        ' Any stored keyword that is not recognised, including the default "Never", selects index
        ' 0.
        Select Case GetSetting(MANUFACTURER, PNAME, "ScheduledMaintenanceDay", "Never")
            Case "FirstSunday"
                ComboBoxDiaMantenimientoProgramado.SelectedIndex = 1
            Case "FirstSaturday"
                ComboBoxDiaMantenimientoProgramado.SelectedIndex = 2
            Case "LastSunday"
                ComboBoxDiaMantenimientoProgramado.SelectedIndex = 3
            Case "LastSaturday"
                ComboBoxDiaMantenimientoProgramado.SelectedIndex = 4
            Case "EveryTwoSundays"
                ComboBoxDiaMantenimientoProgramado.SelectedIndex = 5
            Case "EveryTwoSaturdays"
                ComboBoxDiaMantenimientoProgramado.SelectedIndex = 6
            Case Else
                ComboBoxDiaMantenimientoProgramado.SelectedIndex = 0
        End Select

        ' The picker holds only a time: MinDate supplies the date part and the stored "HH:mm" gets
        ' seconds appended, so if MinDate is 01/01/1753 and nothing is stored the parsed text is
        ' "01/01/1753 15:00:00". The escaped slashes and colons are literals, so the built text
        ' matches the pattern whatever the culture's separators are.
        DateTimePickerHoraMantenimientoProgramado.Value = DateTime.ParseExact(DateTimePickerHoraMantenimientoProgramado.MinDate.ToString("dd\/MM\/yyyy") & " " & GetSetting(MANUFACTURER, PNAME, "ScheduledMaintenanceTime", "15:00") & ":00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)
        DateTimePickerHoraBorrado.Value = DateTime.ParseExact(DateTimePickerHoraBorrado.MinDate.ToString("dd\/MM\/yyyy") & " " & GetSetting(MANUFACTURER, PNAME, "DeleteOldRecordsTime", "03:07") & ":00", "dd\/MM\/yyyy HH\:mm\:ss", Nothing)

        ' If the stored DBMS matches none of the three cases, no radio button is checked and all
        ' three group boxes below are disabled; applying in that state saves "SQLite", because
        ' that is the Else branch.
        Select Case GetSetting(MANUFACTURER, PNAME, "DBMS", "SQLite")
            Case "SQLite"
                RadioButtonSQLite.Checked = True
            Case "MySQL"
                RadioButtonMySQL.Checked = True
            Case "SQL Server"
                RadioButtonSQLServer.Checked = True
        End Select

        GroupBoxSQLite.Enabled = RadioButtonSQLite.Checked
        GroupBoxMySQL.Enabled = RadioButtonMySQL.Checked
        GroupBoxSQLServer.Enabled = RadioButtonSQLServer.Checked

        MySQL_Host.Text = GetSetting(MANUFACTURER, PNAME, "MySQL_Host")
        MySQL_Port.Text = GetSetting(MANUFACTURER, PNAME, "MySQL_Port", "3306")
        MySQL_DB_name.Text = GetSetting(MANUFACTURER, PNAME, "MySQL_BD", "")
        ' Credentials are stored encrypted and are decrypted only for display here; the host, port
        ' and database name are stored as plain text.
        MySQL_User.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "MySQL_Username"))
        MySQL_Pass.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "MySQL_Pass"))
        ' If the stored protocol is not one of the three names, SelectedIndex stays as it is, and
        ' SelectedItem in AplicarConfiguracion_Click then reflects that unchanged state.
        Select Case GetSetting(MANUFACTURER, PNAME, "MySQL_Protocol", "TCP/IP")
            Case Is = "Shared Memory"
                Combo_MySQL_Protocol.SelectedIndex = 0
            Case Is = "TCP/IP"
                Combo_MySQL_Protocol.SelectedIndex = 1
            Case Is = "Named Pipes"
                Combo_MySQL_Protocol.SelectedIndex = 2
        End Select

        SQLServer_Host.Text = GetSetting(MANUFACTURER, PNAME, "SQLServer_Host")
        SQLServer_Port.Text = GetSetting(MANUFACTURER, PNAME, "SQLServer_Port", "1433")
        SQLServer_DB_name.Text = GetSetting(MANUFACTURER, PNAME, "SQLServer_BD", "")
        SQLServer_User.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SQLServer_Username", ""))
        SQLServer_Pass.Text = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SQLServer_Pass", ""))
        ' Any stored value other than the exact text "False" checks the box.
        If GetSetting(MANUFACTURER, PNAME, "SQLServer_Trusted_Connection", "False") = "False" Then
            Check_SQLServer_TrustedConnection.Checked = False
        Else
            Check_SQLServer_TrustedConnection.Checked = True
        End If
        ' The SQL Server protocol defaults to "Shared Memory", while MySQL defaults to "TCP/IP"
        ' with port 3306.
        Select Case GetSetting(MANUFACTURER, PNAME, "SQLServer_Protocol", "Shared Memory")
            Case Is = "Shared Memory"
                Combo_SQLServer_Protocol.SelectedIndex = 0
            Case Is = "TCP/IP"
                Combo_SQLServer_Protocol.SelectedIndex = 1
            Case Is = "Named Pipes"
                Combo_SQLServer_Protocol.SelectedIndex = 2

        End Select

    End Sub

    Private Sub OptimizeDB_Click(sender As Object, e As EventArgs) Handles OptimizeDB.Click

        'Optimizar mejora el rendimiento del acceso a los datos, pero puede tardar hasta una hora o más dependiendo del tamaño de la base de datos y del tiempo desde el último mantenimiento.
        'Durante el proceso no cierre el programa ni desconecte la alimentación, de los contrario podría corromperse la base de datos.
        '¿Desea continuar?
        If MsgBox(Lang.Translate("Esta operación aumentará el rendimiento de acceso a sus datos, pero puede durar hasta una hora o más,") & vbCrLf _
                  & Lang.Translate("dependiendo del tamaño de las bases de datos y del tiempo desde el último mantenimiento.") & vbCrLf _
                  & Lang.Translate("Durante el proceso, no cierre el programa ni desconecte la alimentación,") & vbCrLf _
                  & Lang.Translate("de los contrario podría corromperse la base de datos.") & vbCrLf & vbCrLf _
                  & Lang.Translate("¿Desea continuar?"), MsgBoxStyle.YesNo, Lang.Translate("ATENCIÓN")) _
                  = MsgBoxResult.Yes Then
            ' Nothing is repaired here: the handler only brings up the MantenimientoBBDD form and
            ' raises the shared request flag.
            If Not MantenimientoBBDD.Visible Then
                MantenimientoBBDD.Show()
            End If
            peticion_mantenimiento_BD_manual_por_parte_UI = True
        End If

    End Sub

    Private Sub CambiarRutaSQLiteBut_Click(sender As Object, e As EventArgs) Handles CambiarRutaSQLiteBut.Click

        ' The dialog opens at the last saved path, not at the path in the text box, so an
        ' unapplied edit made earlier is not its starting point.
        FolderBrowserDialog1.SelectedPath = GetSetting(MANUFACTURER, PNAME, "BD_Path", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath)
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            ' This only changes the text box; the path is saved when AplicarConfiguracion is
            ' pressed.
            BDPathText.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub AplicarConfiguracion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AplicarConfiguracion.Click

        ' The first field that CheckInt rejects gets a highlighted background and the handler
        ' stops before anything is saved, so a bad value leaves every stored setting as it was.
        If Not CheckInt(AlarmExpire.Text) Then
            AlarmExpire.BackColor = ColorTranslator.FromOle(255)
            MsgBox(Lang.Translate("No es un valor numerico valido"))
            Exit Sub
        ElseIf Not CheckInt(HistExpire.Text) Then
            HistExpire.BackColor = ColorTranslator.FromOle(255)
            MsgBox(Lang.Translate("No es un valor numerico valido"))
            Exit Sub
        Else
            SaveSetting(MANUFACTURER, PNAME, "AlarmExpire", AlarmExpire.Text)
            SaveSetting(MANUFACTURER, PNAME, "HistExpire", HistExpire.Text)
        End If

        ' Times are saved as "HH:mm", which is the exact form the Load handler expects before it
        ' appends ":00" and parses the value.
        SaveSetting(MANUFACTURER, PNAME, "DeleteOldRecordsTime", DateTimePickerHoraBorrado.Value.ToString("HH\:mm"))
        Dim ScheduledMaintenanceDay As String = ""
        ' This is the reverse of the mapping in the Load handler, so the two must be changed
        ' together.
        Select Case ComboBoxDiaMantenimientoProgramado.SelectedIndex
            Case 1
                ScheduledMaintenanceDay = "FirstSunday"
            Case 2
                ScheduledMaintenanceDay = "FirstSaturday"
            Case 3
                ScheduledMaintenanceDay = "LastSunday"
            Case 4
                ScheduledMaintenanceDay = "LastSaturday"
            Case 5
                ScheduledMaintenanceDay = "EveryTwoSundays"
            Case 6
                ScheduledMaintenanceDay = "EveryTwoSaturdays"
            Case Else
                ScheduledMaintenanceDay = "Never"
        End Select
        SaveSetting(MANUFACTURER, PNAME, "ScheduledMaintenanceDay", ScheduledMaintenanceDay)
        SaveSetting(MANUFACTURER, PNAME, "ScheduledMaintenanceTime", DateTimePickerHoraMantenimientoProgramado.Value.ToString("HH\:mm"))

        Dim dataBase As String
        ' Only the checked radio button decides the engine; if neither MySQL nor SQL Server is
        ' checked, SQLite is chosen.
        If RadioButtonMySQL.Checked Then
            dataBase = "MySQL"
        ElseIf RadioButtonSQLServer.Checked Then
            dataBase = "SQL Server"
        Else
            dataBase = "SQLite"
        End If

        Dim MySQL_Protocol, SQLServer_Protocol, SQLServer_Trusted_Connection As String
        ' SelectedItem is converted to its string form, which is the same protocol name that the
        ' Load handler matches. If nothing is selected, the setting is saved as Nothing.
        MySQL_Protocol = Combo_MySQL_Protocol.SelectedItem
        SQLServer_Protocol = Combo_SQLServer_Protocol.SelectedItem
        SQLServer_Trusted_Connection = If(Check_SQLServer_TrustedConnection.Checked, "True", "False")

        SaveSetting(MANUFACTURER, PNAME, "BD_Path", BDPathText.Text)
        SaveSetting(MANUFACTURER, PNAME, "MySQL_Host", MySQL_Host.Text)
        SaveSetting(MANUFACTURER, PNAME, "MySQL_Protocol", MySQL_Protocol)
        SaveSetting(MANUFACTURER, PNAME, "MySQL_Port", MySQL_Port.Text)
        SaveSetting(MANUFACTURER, PNAME, "MySQL_BD", MySQL_DB_name.Text)
        ' The four credentials are re-encrypted and saved only when UIDEncrypt, PassEncrypt and
        ' keyHMACEncrypt are all non-blank. Otherwise the previously stored encrypted values are
        ' kept, and edits to those four fields are silently dropped.
        If ((Not String.IsNullOrWhiteSpace(UIDEncrypt)) And (Not String.IsNullOrWhiteSpace(PassEncrypt)) And (Not String.IsNullOrWhiteSpace(keyHMACEncrypt))) Then
            SaveSetting(MANUFACTURER, PNAME, "MySQL_Username", EncryptStringToRegistry(MySQL_User.Text))
            SaveSetting(MANUFACTURER, PNAME, "MySQL_Pass", EncryptStringToRegistry(MySQL_Pass.Text))
            SaveSetting(MANUFACTURER, PNAME, "SQLServer_Username", EncryptStringToRegistry(SQLServer_User.Text))
            SaveSetting(MANUFACTURER, PNAME, "SQLServer_Pass", EncryptStringToRegistry(SQLServer_Pass.Text))
        End If

        SaveSetting(MANUFACTURER, PNAME, "SQLServer_Host", SQLServer_Host.Text)
        SaveSetting(MANUFACTURER, PNAME, "SQLServer_Protocol", SQLServer_Protocol)
        SaveSetting(MANUFACTURER, PNAME, "SQLServer_Port", SQLServer_Port.Text)
        SaveSetting(MANUFACTURER, PNAME, "SQLServer_BD", SQLServer_DB_name.Text)
        SaveSetting(MANUFACTURER, PNAME, "SQLServer_Trusted_Connection", SQLServer_Trusted_Connection)

        ' DBMS is not written by this handler, so this still reads the engine that was in use
        ' before this click. The import question is asked only when the engine actually changes.
        Dim dataBaseActual As String = GetSetting(MANUFACTURER, PNAME, "DBMS", "SQLite")
        Dim importOldDB As String = "False"
        If dataBaseActual <> dataBase Then
            If MsgBox(Lang.Translate("Ha cambiado de Base de Datos. ¿Desea importar los registros de la base de datos antigua?"), MsgBoxStyle.YesNo, Lang.Translate("ATENCIÓN")) = MsgBoxResult.Yes Then
                importOldDB = "True"
            End If
        End If

        ' The wait cursors are set here and are not restored by this form's code.
        Me.Cursor = Cursors.WaitCursor
        AplicarConfiguracion.Cursor = Cursors.WaitCursor
        ' The request is posted as "<engine>,<import>", for example "MySQL,True" when switching to
        ' MySQL and accepting the import.
        peticion_aplicar_configuracion_bd = dataBase & "," & importOldDB

    End Sub

    Private Sub RadioButtonSQLite_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSQLite.CheckedChanged
        ' Each radio handler toggles only its own group box. Because checking one button unchecks
        ' another, both buttons raise CheckedChanged and the two boxes swap states.
        GroupBoxSQLite.Enabled = RadioButtonSQLite.Checked
    End Sub

    Private Sub RadioButtonMySQL_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonMySQL.CheckedChanged
        GroupBoxMySQL.Enabled = RadioButtonMySQL.Checked
    End Sub

    Private Sub RadioButtonSQLServer_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSQLServer.CheckedChanged
        GroupBoxSQLServer.Enabled = RadioButtonSQLServer.Checked
    End Sub

    Private Sub Check_SQLServer_TrustedConnection_CheckedChanged(sender As Object, e As EventArgs) Handles Check_SQLServer_TrustedConnection.CheckedChanged
        ' With a trusted connection the username and password are not used, so they and their
        ' labels are disabled. Their stored values are still saved on apply.
        SQLServer_User.Enabled = Not Check_SQLServer_TrustedConnection.Checked
        Label_SQLServer_User.Enabled = Not Check_SQLServer_TrustedConnection.Checked
        SQLServer_Pass.Enabled = Not Check_SQLServer_TrustedConnection.Checked
        Label_SQLServer_Pass.Enabled = Not Check_SQLServer_TrustedConnection.Checked
    End Sub

    Private Sub Combo_SQLServer_Protocol_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo_SQLServer_Protocol.SelectedIndexChanged
        ' A port is meaningful only for index 1, which the Load handler maps to "TCP/IP"; shared
        ' memory and named pipes leave the port disabled.
        SQLServer_Port.Enabled = (Combo_SQLServer_Protocol.SelectedIndex = 1)
        Label_SQLServer_Port.Enabled = (Combo_SQLServer_Protocol.SelectedIndex = 1)
    End Sub

    Private Sub Combo_MySQL_Protocol_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo_MySQL_Protocol.SelectedIndexChanged
        MySQL_Port.Enabled = (Combo_MySQL_Protocol.SelectedIndex = 1)
        Label_MySQL_Port.Enabled = (Combo_MySQL_Protocol.SelectedIndex = 1)
    End Sub

    Private Sub ComboBoxDiaMantenimientoProgramado_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxDiaMantenimientoProgramado.SelectedIndexChanged
        ' Index 0 is "never", so a maintenance time can be chosen only when an actual day is
        ' selected.
        DateTimePickerHoraMantenimientoProgramado.Enabled = ComboBoxDiaMantenimientoProgramado.SelectedIndex > 0
    End Sub

    Private Sub BtnCerrar_Click(sender As Object, e As EventArgs) Handles BtnCerrar.Click
        Me.Close()
    End Sub

    ' ############# FUNCIONES COMPARTIDAS DE LA BARRA DE TITULO ####################
    Private Sub BarraTituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles BarraTituloVentana.MouseDown
        'para mover la ventana
        If e.Clicks = 1 AndAlso e.Button = MouseButtons.Left Then
            ' Mouse capture is released first so that the message passed to the default window
            ' procedure can take over the drag.
            BarraTituloVentana.Capture = False
            Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(2), IntPtr.Zero)
            Me.DefWndProc(msg)
        End If
    End Sub

    Private Sub TituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles TituloVentana.MouseDown
        'para mover la ventana
        If e.Clicks = 1 AndAlso e.Button = MouseButtons.Left Then
            ' Same drag behaviour as on the bar, so that pressing on the title text also moves the
            ' window.
            TituloVentana.Capture = False
            Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(2), IntPtr.Zero)
            Me.DefWndProc(msg)
        End If
    End Sub

    Private Sub TituloVentana_Click(sender As Object, e As EventArgs) Handles TituloVentana.Click
    End Sub

    Private Sub BarraTituloVentana_Paint(sender As Object, e As PaintEventArgs) Handles BarraTituloVentana.Paint
    End Sub
    ' ############# FIN DE FUNCIONES COMPARTIDAS DE LA BARRA DE TITULO ############

End Class
