Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart17()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InterfazUsuario))
        Me.BtnExportarEstadistica.Text = "Exportar"
        Me.BtnExportarEstadistica.UseVisualStyleBackColor = False
        '
        'ComboModelo
        '
        Me.ComboModelo.BackColor = System.Drawing.Color.White
        Me.ComboModelo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboModelo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboModelo.Font = New System.Drawing.Font("Segoe UI Semilight", 10.0!)
        Me.ComboModelo.ForeColor = System.Drawing.Color.Black
        Me.ComboModelo.Location = New System.Drawing.Point(281, 13)
        Me.ComboModelo.Name = "ComboModelo"
        Me.ComboModelo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboModelo.Size = New System.Drawing.Size(172, 39)
        Me.ComboModelo.TabIndex = 146
        '
        'DelStationBut
        '
        Me.DelStationBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.DelStationBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DelStationBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.DelStationBut.FlatAppearance.BorderSize = 0
        Me.DelStationBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.DelStationBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.DelStationBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DelStationBut.ForeColor = System.Drawing.Color.White
        Me.DelStationBut.Image = CType(resources.GetObject("DelStationBut.Image"), System.Drawing.Image)
        Me.DelStationBut.Location = New System.Drawing.Point(795, 6)
        Me.DelStationBut.Name = "DelStationBut"
        Me.DelStationBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DelStationBut.Size = New System.Drawing.Size(70, 35)
        Me.DelStationBut.TabIndex = 377
        Me.DelStationBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.DelStationBut.UseVisualStyleBackColor = False
        '
        'ImportStationBut
        '
        Me.ImportStationBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.ImportStationBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ImportStationBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImportStationBut.FlatAppearance.BorderSize = 0
        Me.ImportStationBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ImportStationBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ImportStationBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ImportStationBut.ForeColor = System.Drawing.Color.White
        Me.ImportStationBut.Image = CType(resources.GetObject("ImportStationBut.Image"), System.Drawing.Image)
        Me.ImportStationBut.Location = New System.Drawing.Point(721, 6)
        Me.ImportStationBut.Name = "ImportStationBut"
        Me.ImportStationBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportStationBut.Size = New System.Drawing.Size(71, 35)
        Me.ImportStationBut.TabIndex = 376
        Me.ImportStationBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ImportStationBut.UseVisualStyleBackColor = False
        '
        'AddStationBut
        '
        Me.AddStationBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.AddStationBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AddStationBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.AddStationBut.FlatAppearance.BorderSize = 0
        Me.AddStationBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AddStationBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AddStationBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddStationBut.ForeColor = System.Drawing.Color.White
        Me.AddStationBut.Image = CType(resources.GetObject("AddStationBut.Image"), System.Drawing.Image)
        Me.AddStationBut.Location = New System.Drawing.Point(648, 6)
        Me.AddStationBut.Name = "AddStationBut"
        Me.AddStationBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AddStationBut.Size = New System.Drawing.Size(70, 35)
        Me.AddStationBut.TabIndex = 375
        Me.AddStationBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.AddStationBut.UseVisualStyleBackColor = False
        '
        'LabelModelo
        '
        Me.LabelModelo.AutoSize = True
        Me.LabelModelo.BackColor = System.Drawing.Color.Transparent
        Me.LabelModelo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelModelo.ForeColor = System.Drawing.Color.Black
        Me.LabelModelo.Location = New System.Drawing.Point(220, 16)
        Me.LabelModelo.Name = "LabelModelo"
        Me.LabelModelo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelModelo.Size = New System.Drawing.Size(88, 30)
        Me.LabelModelo.TabIndex = 373
        Me.LabelModelo.Text = "Modelo:"
        Me.LabelModelo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPageConfiguracion
        '
        Me.TabPageConfiguracion.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageConfiguracion.Controls.Add(Me.PanelContenedorServidorEmail)
        Me.TabPageConfiguracion.Controls.Add(Me.PanelContenedorPasarelaSMS)
        Me.TabPageConfiguracion.Controls.Add(Me.BtnConfiguracionPlataformaEnvioSMS)
        Me.TabPageConfiguracion.Controls.Add(Me.BtnConfiguracionModemGSM)
        Me.TabPageConfiguracion.Controls.Add(Me.BtnConfiguracionServidorEmail)
        Me.TabPageConfiguracion.Controls.Add(Me.PanelContenedorModemGSM)
        Me.TabPageConfiguracion.Controls.Add(Me.ImagenCargandoTestPuerto)
        Me.TabPageConfiguracion.Controls.Add(Me.ImagenOkPuerto)
        Me.TabPageConfiguracion.Controls.Add(Me.ImagenErrorPuerto)
        Me.TabPageConfiguracion.Controls.Add(Me.BtnConfiguracionBaseDatos)
        Me.TabPageConfiguracion.Controls.Add(Me.LabelLanguage)
        Me.TabPageConfiguracion.Controls.Add(Me.ComboLang)
        Me.TabPageConfiguracion.Controls.Add(Me.GroupBoxGeneral)
        Me.TabPageConfiguracion.Controls.Add(Me.AplicarConfiguracion)
        Me.TabPageConfiguracion.Controls.Add(Me.GroupBoxComs)
        Me.TabPageConfiguracion.ForeColor = System.Drawing.Color.Black
        Me.TabPageConfiguracion.Location = New System.Drawing.Point(4, 39)
        Me.TabPageConfiguracion.Name = "TabPageConfiguracion"
        Me.TabPageConfiguracion.Size = New System.Drawing.Size(972, 527)
        Me.TabPageConfiguracion.TabIndex = 2
        Me.TabPageConfiguracion.Text = "Configuración"
        '
        'PanelContenedorServidorEmail
        '
        Me.PanelContenedorServidorEmail.BackColor = System.Drawing.Color.Silver
        Me.PanelContenedorServidorEmail.Controls.Add(Me.BtnCerrarPanelServidorEmail)
        Me.PanelContenedorServidorEmail.Controls.Add(Me.SubPanelContenedorServidorEmail)
        Me.PanelContenedorServidorEmail.ForeColor = System.Drawing.Color.Black
        Me.PanelContenedorServidorEmail.Location = New System.Drawing.Point(35, 355)
        Me.PanelContenedorServidorEmail.Name = "PanelContenedorServidorEmail"
        Me.PanelContenedorServidorEmail.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelContenedorServidorEmail.Size = New System.Drawing.Size(432, 265)
        Me.PanelContenedorServidorEmail.TabIndex = 395
        Me.PanelContenedorServidorEmail.Visible = False
        '
        'BtnCerrarPanelServidorEmail
        '
        Me.BtnCerrarPanelServidorEmail.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnCerrarPanelServidorEmail.FlatAppearance.BorderSize = 0
        Me.BtnCerrarPanelServidorEmail.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrarPanelServidorEmail.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrarPanelServidorEmail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCerrarPanelServidorEmail.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCerrarPanelServidorEmail.ForeColor = System.Drawing.Color.Black
        Me.BtnCerrarPanelServidorEmail.Image = CType(resources.GetObject("BtnCerrarPanelServidorEmail.Image"), System.Drawing.Image)
        Me.BtnCerrarPanelServidorEmail.Location = New System.Drawing.Point(408, 0)
        Me.BtnCerrarPanelServidorEmail.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnCerrarPanelServidorEmail.Name = "BtnCerrarPanelServidorEmail"
        Me.BtnCerrarPanelServidorEmail.Size = New System.Drawing.Size(24, 24)
        Me.BtnCerrarPanelServidorEmail.TabIndex = 149
        Me.BtnCerrarPanelServidorEmail.UseVisualStyleBackColor = False
        '
        'SubPanelContenedorServidorEmail
        '
        Me.SubPanelContenedorServidorEmail.BackColor = System.Drawing.Color.Silver
        Me.SubPanelContenedorServidorEmail.Controls.Add(Me.GroupBoxEmail)
        Me.SubPanelContenedorServidorEmail.Controls.Add(Me.GroupBoxAdministratorEmail)
        Me.SubPanelContenedorServidorEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SubPanelContenedorServidorEmail.Location = New System.Drawing.Point(3, 3)
        Me.SubPanelContenedorServidorEmail.Name = "SubPanelContenedorServidorEmail"
        Me.SubPanelContenedorServidorEmail.Size = New System.Drawing.Size(426, 259)
        Me.SubPanelContenedorServidorEmail.TabIndex = 42
        '
        'GroupBoxEmail
        '
        Me.GroupBoxEmail.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxEmail.Controls.Add(Me.LabelSMTPName)
        Me.GroupBoxEmail.Controls.Add(Me.SMTP_Name)
        Me.GroupBoxEmail.Controls.Add(Me.Button_test_email_notificaciones_incidencias)
        Me.GroupBoxEmail.Controls.Add(Me.SMTP_SSL)
        Me.GroupBoxEmail.Controls.Add(Me.SMTP_Port)
        Me.GroupBoxEmail.Controls.Add(Me.LabelSMTPPuerto)
        Me.GroupBoxEmail.Controls.Add(Me.Label12)
        Me.GroupBoxEmail.Controls.Add(Me.SMTP_emailFrom)
        Me.GroupBoxEmail.Controls.Add(Me.LabelSMTPPass)
        Me.GroupBoxEmail.Controls.Add(Me.SMTP_Pass)
        Me.GroupBoxEmail.Controls.Add(Me.LabelSMTPUsuario)
        Me.GroupBoxEmail.Controls.Add(Me.SMTP_User)
        Me.GroupBoxEmail.Controls.Add(Me.Label9)
        Me.GroupBoxEmail.Controls.Add(Me.SMTP_Address)
        Me.GroupBoxEmail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxEmail.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxEmail.Location = New System.Drawing.Point(7, 10)
        Me.GroupBoxEmail.Name = "GroupBoxEmail"
        Me.GroupBoxEmail.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBoxEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBoxEmail.Size = New System.Drawing.Size(412, 197)
        Me.GroupBoxEmail.TabIndex = 75
        Me.GroupBoxEmail.TabStop = False
        Me.GroupBoxEmail.Text = "Configuración servidor email"
        '
        'LabelSMTPName
        '
        Me.LabelSMTPName.Location = New System.Drawing.Point(3, 152)
        Me.LabelSMTPName.Name = "LabelSMTPName"
        Me.LabelSMTPName.Size = New System.Drawing.Size(104, 40)
        Me.LabelSMTPName.TabIndex = 150
        Me.LabelSMTPName.Text = "Nombre remitente:"
        Me.LabelSMTPName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SMTP_Name
        '
        Me.SMTP_Name.AcceptsReturn = True
        Me.SMTP_Name.BackColor = System.Drawing.Color.White
        Me.SMTP_Name.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SMTP_Name.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SMTP_Name.ForeColor = System.Drawing.Color.Black
        Me.SMTP_Name.Location = New System.Drawing.Point(107, 162)
        Me.SMTP_Name.MaxLength = 0
        Me.SMTP_Name.Name = "SMTP_Name"
        Me.SMTP_Name.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SMTP_Name.Size = New System.Drawing.Size(233, 35)
        Me.SMTP_Name.TabIndex = 149
        '
        'Button_test_email_notificaciones_incidencias
        '
        Me.Button_test_email_notificaciones_incidencias.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_test_email_notificaciones_incidencias.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_test_email_notificaciones_incidencias.FlatAppearance.BorderSize = 0
        Me.Button_test_email_notificaciones_incidencias.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Button_test_email_notificaciones_incidencias.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Button_test_email_notificaciones_incidencias.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_test_email_notificaciones_incidencias.ForeColor = System.Drawing.Color.White
        Me.Button_test_email_notificaciones_incidencias.Location = New System.Drawing.Point(342, 159)
        Me.Button_test_email_notificaciones_incidencias.Name = "Button_test_email_notificaciones_incidencias"
        Me.Button_test_email_notificaciones_incidencias.Size = New System.Drawing.Size(63, 27)
        Me.Button_test_email_notificaciones_incidencias.TabIndex = 64
        Me.Button_test_email_notificaciones_incidencias.Text = "TEST"
        Me.Button_test_email_notificaciones_incidencias.UseVisualStyleBackColor = False
        '
        'SMTP_SSL
        '
        Me.SMTP_SSL.AutoSize = True
        Me.SMTP_SSL.BackColor = System.Drawing.Color.Transparent
        Me.SMTP_SSL.Cursor = System.Windows.Forms.Cursors.Default
        Me.SMTP_SSL.FillColor = System.Drawing.Color.DodgerBlue
        Me.SMTP_SSL.FillImage = Nothing
        Me.SMTP_SSL.Location = New System.Drawing.Point(171, 53)
        Me.SMTP_SSL.Name = "SMTP_SSL"
        Me.SMTP_SSL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SMTP_SSL.Size = New System.Drawing.Size(282, 34)
        Me.SMTP_SSL.TabIndex = 63
        Me.SMTP_SSL.Text = "Secure Sockets Layer (SSL)"
        Me.SMTP_SSL.UseVisualStyleBackColor = False
        '
        'SMTP_Port
        '
        Me.SMTP_Port.AcceptsReturn = True
        Me.SMTP_Port.BackColor = System.Drawing.Color.White
        Me.SMTP_Port.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SMTP_Port.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SMTP_Port.ForeColor = System.Drawing.Color.Black
        Me.SMTP_Port.Location = New System.Drawing.Point(107, 51)
        Me.SMTP_Port.MaxLength = 0
        Me.SMTP_Port.Name = "SMTP_Port"
        Me.SMTP_Port.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SMTP_Port.Size = New System.Drawing.Size(59, 35)
        Me.SMTP_Port.TabIndex = 62
        '
        'LabelSMTPPuerto
        '
        Me.LabelSMTPPuerto.Location = New System.Drawing.Point(38, 55)
        Me.LabelSMTPPuerto.Name = "LabelSMTPPuerto"
        Me.LabelSMTPPuerto.Size = New System.Drawing.Size(65, 15)
        Me.LabelSMTPPuerto.TabIndex = 61
        Me.LabelSMTPPuerto.Text = "Puerto:"
        Me.LabelSMTPPuerto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(38, 83)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 15)
        Me.Label12.TabIndex = 48
        Me.Label12.Text = "Email:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SMTP_emailFrom
        '
        Me.SMTP_emailFrom.AcceptsReturn = True
        Me.SMTP_emailFrom.BackColor = System.Drawing.Color.White
        Me.SMTP_emailFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SMTP_emailFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SMTP_emailFrom.ForeColor = System.Drawing.Color.Black
        Me.SMTP_emailFrom.Location = New System.Drawing.Point(107, 78)
        Me.SMTP_emailFrom.MaxLength = 0
        Me.SMTP_emailFrom.Name = "SMTP_emailFrom"
        Me.SMTP_emailFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SMTP_emailFrom.Size = New System.Drawing.Size(233, 35)
        Me.SMTP_emailFrom.TabIndex = 47
        '
        'LabelSMTPPass
        '
        Me.LabelSMTPPass.Location = New System.Drawing.Point(16, 138)
        Me.LabelSMTPPass.Name = "LabelSMTPPass"
        Me.LabelSMTPPass.Size = New System.Drawing.Size(91, 15)
        Me.LabelSMTPPass.TabIndex = 46
        Me.LabelSMTPPass.Text = "Contraseña:"
        Me.LabelSMTPPass.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SMTP_Pass
        '
        Me.SMTP_Pass.AcceptsReturn = True
        Me.SMTP_Pass.BackColor = System.Drawing.Color.White
        Me.SMTP_Pass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SMTP_Pass.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SMTP_Pass.ForeColor = System.Drawing.Color.Black
        Me.SMTP_Pass.Location = New System.Drawing.Point(107, 134)
        Me.SMTP_Pass.MaxLength = 0
        Me.SMTP_Pass.Name = "SMTP_Pass"
        Me.SMTP_Pass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SMTP_Pass.Size = New System.Drawing.Size(233, 35)
        Me.SMTP_Pass.TabIndex = 45
        '
        'LabelSMTPUsuario
        '
        Me.LabelSMTPUsuario.Location = New System.Drawing.Point(43, 111)
        Me.LabelSMTPUsuario.Name = "LabelSMTPUsuario"
        Me.LabelSMTPUsuario.Size = New System.Drawing.Size(64, 15)
        Me.LabelSMTPUsuario.TabIndex = 44
        Me.LabelSMTPUsuario.Text = "Usuario:"
        Me.LabelSMTPUsuario.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SMTP_User
        '
        Me.SMTP_User.AcceptsReturn = True
        Me.SMTP_User.BackColor = System.Drawing.Color.White
        Me.SMTP_User.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SMTP_User.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SMTP_User.ForeColor = System.Drawing.Color.Black
        Me.SMTP_User.Location = New System.Drawing.Point(107, 106)
        Me.SMTP_User.MaxLength = 0
        Me.SMTP_User.Name = "SMTP_User"
        Me.SMTP_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SMTP_User.Size = New System.Drawing.Size(233, 35)
        Me.SMTP_User.TabIndex = 43
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(38, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 15)
        Me.Label9.TabIndex = 42
        Me.Label9.Text = "SMTP:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SMTP_Address
        '
        Me.SMTP_Address.AcceptsReturn = True
        Me.SMTP_Address.BackColor = System.Drawing.Color.White
        Me.SMTP_Address.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SMTP_Address.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SMTP_Address.ForeColor = System.Drawing.Color.Black
        Me.SMTP_Address.Location = New System.Drawing.Point(107, 23)
        Me.SMTP_Address.MaxLength = 0
        Me.SMTP_Address.Name = "SMTP_Address"
        Me.SMTP_Address.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SMTP_Address.Size = New System.Drawing.Size(233, 35)
        Me.SMTP_Address.TabIndex = 29
        '
        'GroupBoxAdministratorEmail
        '
        Me.GroupBoxAdministratorEmail.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxAdministratorEmail.Controls.Add(Me.Label32)
        Me.GroupBoxAdministratorEmail.Controls.Add(Me.email_incidence)
        Me.GroupBoxAdministratorEmail.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxAdministratorEmail.Location = New System.Drawing.Point(7, 208)
        Me.GroupBoxAdministratorEmail.Name = "GroupBoxAdministratorEmail"
        Me.GroupBoxAdministratorEmail.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBoxAdministratorEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBoxAdministratorEmail.Size = New System.Drawing.Size(412, 48)
        Me.GroupBoxAdministratorEmail.TabIndex = 78
        Me.GroupBoxAdministratorEmail.TabStop = False
        Me.GroupBoxAdministratorEmail.Text = "email notificaciones incidencias servidor"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(52, 24)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(55, 15)
        Me.Label32.TabIndex = 48
        Me.Label32.Text = "Email:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'email_incidence
        '
        Me.email_incidence.AcceptsReturn = True
        Me.email_incidence.BackColor = System.Drawing.Color.White
        Me.email_incidence.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.email_incidence.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.email_incidence.ForeColor = System.Drawing.Color.Black
        Me.email_incidence.Location = New System.Drawing.Point(107, 20)
        Me.email_incidence.MaxLength = 0
        Me.email_incidence.Name = "email_incidence"
        Me.email_incidence.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.email_incidence.Size = New System.Drawing.Size(233, 35)
        Me.email_incidence.TabIndex = 47
        '
        'PanelContenedorPasarelaSMS
        '
        Me.PanelContenedorPasarelaSMS.BackColor = System.Drawing.Color.Silver
        Me.PanelContenedorPasarelaSMS.Controls.Add(Me.BtnCerrarPanelParaselaSMS)
        Me.PanelContenedorPasarelaSMS.Controls.Add(Me.SubPanelContenedorPasarelaSMS)
        Me.PanelContenedorPasarelaSMS.Location = New System.Drawing.Point(562, 149)
        Me.PanelContenedorPasarelaSMS.Name = "PanelContenedorPasarelaSMS"
        Me.PanelContenedorPasarelaSMS.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelContenedorPasarelaSMS.Size = New System.Drawing.Size(380, 192)
        Me.PanelContenedorPasarelaSMS.TabIndex = 394
        Me.PanelContenedorPasarelaSMS.Visible = False
        '
        'BtnCerrarPanelParaselaSMS
        '
        Me.BtnCerrarPanelParaselaSMS.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnCerrarPanelParaselaSMS.FlatAppearance.BorderSize = 0
        Me.BtnCerrarPanelParaselaSMS.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrarPanelParaselaSMS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrarPanelParaselaSMS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCerrarPanelParaselaSMS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCerrarPanelParaselaSMS.ForeColor = System.Drawing.Color.Black
        Me.BtnCerrarPanelParaselaSMS.Image = CType(resources.GetObject("BtnCerrarPanelParaselaSMS.Image"), System.Drawing.Image)
        Me.BtnCerrarPanelParaselaSMS.Location = New System.Drawing.Point(356, 0)
        Me.BtnCerrarPanelParaselaSMS.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnCerrarPanelParaselaSMS.Name = "BtnCerrarPanelParaselaSMS"
        Me.BtnCerrarPanelParaselaSMS.Size = New System.Drawing.Size(24, 24)
        Me.BtnCerrarPanelParaselaSMS.TabIndex = 151
        Me.BtnCerrarPanelParaselaSMS.UseVisualStyleBackColor = False
        '
        'SubPanelContenedorPasarelaSMS
        '
        Me.SubPanelContenedorPasarelaSMS.BackColor = System.Drawing.Color.Silver
        Me.SubPanelContenedorPasarelaSMS.Controls.Add(Me.GroupBoxSMSGateway)
        Me.SubPanelContenedorPasarelaSMS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SubPanelContenedorPasarelaSMS.Location = New System.Drawing.Point(3, 3)
        Me.SubPanelContenedorPasarelaSMS.Name = "SubPanelContenedorPasarelaSMS"
        Me.SubPanelContenedorPasarelaSMS.Size = New System.Drawing.Size(374, 186)
        Me.SubPanelContenedorPasarelaSMS.TabIndex = 42
        '
        'GroupBoxSMSGateway
        '
        Me.GroupBoxSMSGateway.Controls.Add(Me.PictureBox5)
        Me.GroupBoxSMSGateway.Controls.Add(Me.LabelAccountSidTwilio)
        Me.GroupBoxSMSGateway.Controls.Add(Me.TextboxAccountSidTwilio)
        Me.GroupBoxSMSGateway.Controls.Add(Me.TextboxPhoneTwilio)
        Me.GroupBoxSMSGateway.Controls.Add(Me.LabelAuthTokenTwilio)
        Me.GroupBoxSMSGateway.Controls.Add(Me.TextboxAuthTokenTwilio)
        Me.GroupBoxSMSGateway.Controls.Add(Me.LabelPhoneTwilio)
        Me.GroupBoxSMSGateway.Controls.Add(Me.LabelInfoTwilio)
        Me.GroupBoxSMSGateway.Controls.Add(Me.PictureBox6)
        Me.GroupBoxSMSGateway.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxSMSGateway.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxSMSGateway.Location = New System.Drawing.Point(15, 11)
        Me.GroupBoxSMSGateway.Name = "GroupBoxSMSGateway"
        Me.GroupBoxSMSGateway.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBoxSMSGateway.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBoxSMSGateway.Size = New System.Drawing.Size(344, 165)
        Me.GroupBoxSMSGateway.TabIndex = 79
        Me.GroupBoxSMSGateway.TabStop = False
        Me.GroupBoxSMSGateway.Text = "Configuración pasarela online SMS con Twilio"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(15, 136)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(19, 18)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox5.TabIndex = 145
        Me.PictureBox5.TabStop = False
        '
        'LabelAccountSidTwilio
        '
        Me.LabelAccountSidTwilio.Location = New System.Drawing.Point(24, 48)
        Me.LabelAccountSidTwilio.Name = "LabelAccountSidTwilio"
        Me.LabelAccountSidTwilio.Size = New System.Drawing.Size(94, 15)
        Me.LabelAccountSidTwilio.TabIndex = 48
        Me.LabelAccountSidTwilio.Text = "AccountSid:"
        Me.LabelAccountSidTwilio.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextboxAccountSidTwilio
        '
        Me.TextboxAccountSidTwilio.AcceptsReturn = True
        Me.TextboxAccountSidTwilio.BackColor = System.Drawing.Color.White
        Me.TextboxAccountSidTwilio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextboxAccountSidTwilio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextboxAccountSidTwilio.ForeColor = System.Drawing.Color.Black
        Me.TextboxAccountSidTwilio.Location = New System.Drawing.Point(119, 45)
        Me.TextboxAccountSidTwilio.MaxLength = 0
        Me.TextboxAccountSidTwilio.Name = "TextboxAccountSidTwilio"
        Me.TextboxAccountSidTwilio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextboxAccountSidTwilio.Size = New System.Drawing.Size(200, 35)
        Me.TextboxAccountSidTwilio.TabIndex = 47
        '
        'TextboxPhoneTwilio
        '
        Me.TextboxPhoneTwilio.AcceptsReturn = True
        Me.TextboxPhoneTwilio.BackColor = System.Drawing.Color.White
        Me.TextboxPhoneTwilio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextboxPhoneTwilio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextboxPhoneTwilio.ForeColor = System.Drawing.Color.Black
        Me.TextboxPhoneTwilio.Location = New System.Drawing.Point(119, 100)
        Me.TextboxPhoneTwilio.MaxLength = 0
        Me.TextboxPhoneTwilio.Name = "TextboxPhoneTwilio"
        Me.TextboxPhoneTwilio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextboxPhoneTwilio.Size = New System.Drawing.Size(200, 35)
        Me.TextboxPhoneTwilio.TabIndex = 45
        '
        'LabelAuthTokenTwilio
        '
        Me.LabelAuthTokenTwilio.Location = New System.Drawing.Point(31, 75)
        Me.LabelAuthTokenTwilio.Name = "LabelAuthTokenTwilio"
        Me.LabelAuthTokenTwilio.Size = New System.Drawing.Size(87, 15)
        Me.LabelAuthTokenTwilio.TabIndex = 44
        Me.LabelAuthTokenTwilio.Text = "AuthToken:"
        Me.LabelAuthTokenTwilio.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextboxAuthTokenTwilio
        '
        Me.TextboxAuthTokenTwilio.AcceptsReturn = True
        Me.TextboxAuthTokenTwilio.BackColor = System.Drawing.Color.White
        Me.TextboxAuthTokenTwilio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextboxAuthTokenTwilio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextboxAuthTokenTwilio.ForeColor = System.Drawing.Color.Black
        Me.TextboxAuthTokenTwilio.Location = New System.Drawing.Point(119, 72)
        Me.TextboxAuthTokenTwilio.MaxLength = 0
        Me.TextboxAuthTokenTwilio.Name = "TextboxAuthTokenTwilio"
        Me.TextboxAuthTokenTwilio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextboxAuthTokenTwilio.Size = New System.Drawing.Size(200, 35)
        Me.TextboxAuthTokenTwilio.TabIndex = 43
        Me.TextboxAuthTokenTwilio.UseSystemPasswordChar = True
        '
        'LabelPhoneTwilio
        '
        Me.LabelPhoneTwilio.Location = New System.Drawing.Point(3, 97)
        Me.LabelPhoneTwilio.Name = "LabelPhoneTwilio"
        Me.LabelPhoneTwilio.Size = New System.Drawing.Size(116, 33)
        Me.LabelPhoneTwilio.TabIndex = 46
        Me.LabelPhoneTwilio.Text = "Num Teléfono Twilio:"
        Me.LabelPhoneTwilio.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelInfoTwilio
        '
        Me.LabelInfoTwilio.Font = New System.Drawing.Font("Segoe UI Semilight", 7.0!)
        Me.LabelInfoTwilio.Location = New System.Drawing.Point(41, 129)
        Me.LabelInfoTwilio.Name = "LabelInfoTwilio"
        Me.LabelInfoTwilio.Size = New System.Drawing.Size(297, 30)
        Me.LabelInfoTwilio.TabIndex = 144
        Me.LabelInfoTwilio.Text = "Nota: Para poder recibir SMS desde Twilio, indique como WebHook la dirección IP p" &
    "ública de Zeus /incoming_sms.html "
        Me.LabelInfoTwilio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(239, 15)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(80, 24)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox6.TabIndex = 151
        Me.PictureBox6.TabStop = False
        '
        'BtnConfiguracionPlataformaEnvioSMS
        '
        Me.BtnConfiguracionPlataformaEnvioSMS.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnConfiguracionPlataformaEnvioSMS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnConfiguracionPlataformaEnvioSMS.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnConfiguracionPlataformaEnvioSMS.FlatAppearance.BorderSize = 0
        Me.BtnConfiguracionPlataformaEnvioSMS.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnConfiguracionPlataformaEnvioSMS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnConfiguracionPlataformaEnvioSMS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnConfiguracionPlataformaEnvioSMS.Font = New System.Drawing.Font("Segoe UI Semilight", 10.0!)
        Me.BtnConfiguracionPlataformaEnvioSMS.ForeColor = System.Drawing.Color.White
        Me.BtnConfiguracionPlataformaEnvioSMS.Image = CType(resources.GetObject("BtnConfiguracionPlataformaEnvioSMS.Image"), System.Drawing.Image)
        Me.BtnConfiguracionPlataformaEnvioSMS.Location = New System.Drawing.Point(539, 421)
        Me.BtnConfiguracionPlataformaEnvioSMS.Name = "BtnConfiguracionPlataformaEnvioSMS"
        Me.BtnConfiguracionPlataformaEnvioSMS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnConfiguracionPlataformaEnvioSMS.Size = New System.Drawing.Size(230, 70)
        Me.BtnConfiguracionPlataformaEnvioSMS.TabIndex = 399
        Me.BtnConfiguracionPlataformaEnvioSMS.Text = "Plataforma envío sms"
        Me.BtnConfiguracionPlataformaEnvioSMS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnConfiguracionPlataformaEnvioSMS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnConfiguracionPlataformaEnvioSMS.UseVisualStyleBackColor = False
        '
        'BtnConfiguracionModemGSM
        '
        Me.BtnConfiguracionModemGSM.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnConfiguracionModemGSM.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnConfiguracionModemGSM.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnConfiguracionModemGSM.FlatAppearance.BorderSize = 0
        Me.BtnConfiguracionModemGSM.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnConfiguracionModemGSM.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnConfiguracionModemGSM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnConfiguracionModemGSM.Font = New System.Drawing.Font("Segoe UI Semilight", 10.0!)
        Me.BtnConfiguracionModemGSM.ForeColor = System.Drawing.Color.White
        Me.BtnConfiguracionModemGSM.Image = CType(resources.GetObject("BtnConfiguracionModemGSM.Image"), System.Drawing.Image)
        Me.BtnConfiguracionModemGSM.Location = New System.Drawing.Point(794, 421)
        Me.BtnConfiguracionModemGSM.Name = "BtnConfiguracionModemGSM"
        Me.BtnConfiguracionModemGSM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnConfiguracionModemGSM.Size = New System.Drawing.Size(145, 70)
        Me.BtnConfiguracionModemGSM.TabIndex = 398
        Me.BtnConfiguracionModemGSM.Text = "Módem GSM"
        Me.BtnConfiguracionModemGSM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnConfiguracionModemGSM.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnConfiguracionModemGSM.UseVisualStyleBackColor = False
        Me.BtnConfiguracionModemGSM.Visible = False
        '
        'BtnConfiguracionServidorEmail
        '
        Me.BtnConfiguracionServidorEmail.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnConfiguracionServidorEmail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnConfiguracionServidorEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnConfiguracionServidorEmail.FlatAppearance.BorderSize = 0
        Me.BtnConfiguracionServidorEmail.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnConfiguracionServidorEmail.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnConfiguracionServidorEmail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnConfiguracionServidorEmail.Font = New System.Drawing.Font("Segoe UI Semilight", 10.0!)
        Me.BtnConfiguracionServidorEmail.ForeColor = System.Drawing.Color.White
        Me.BtnConfiguracionServidorEmail.Image = CType(resources.GetObject("BtnConfiguracionServidorEmail.Image"), System.Drawing.Image)
        Me.BtnConfiguracionServidorEmail.Location = New System.Drawing.Point(290, 421)
        Me.BtnConfiguracionServidorEmail.Name = "BtnConfiguracionServidorEmail"
        Me.BtnConfiguracionServidorEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnConfiguracionServidorEmail.Size = New System.Drawing.Size(230, 70)
        Me.BtnConfiguracionServidorEmail.TabIndex = 397
        Me.BtnConfiguracionServidorEmail.Text = "Servidor email SMTP"
        Me.BtnConfiguracionServidorEmail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnConfiguracionServidorEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnConfiguracionServidorEmail.UseVisualStyleBackColor = False
        '
        'PanelContenedorModemGSM
        '
        Me.PanelContenedorModemGSM.BackColor = System.Drawing.Color.Silver
        Me.PanelContenedorModemGSM.Controls.Add(Me.BtnCerrarPanelModemGSM)
        Me.PanelContenedorModemGSM.Controls.Add(Me.SubPanelContenedorModemGSM)
        Me.PanelContenedorModemGSM.Location = New System.Drawing.Point(459, 356)
        Me.PanelContenedorModemGSM.Name = "PanelContenedorModemGSM"
        Me.PanelContenedorModemGSM.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelContenedorModemGSM.Size = New System.Drawing.Size(330, 252)
        Me.PanelContenedorModemGSM.TabIndex = 396
        Me.PanelContenedorModemGSM.Visible = False
        '
        'BtnCerrarPanelModemGSM
        '
        Me.BtnCerrarPanelModemGSM.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnCerrarPanelModemGSM.FlatAppearance.BorderSize = 0
        Me.BtnCerrarPanelModemGSM.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrarPanelModemGSM.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrarPanelModemGSM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCerrarPanelModemGSM.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCerrarPanelModemGSM.ForeColor = System.Drawing.Color.Black
        Me.BtnCerrarPanelModemGSM.Image = CType(resources.GetObject("BtnCerrarPanelModemGSM.Image"), System.Drawing.Image)
        Me.BtnCerrarPanelModemGSM.Location = New System.Drawing.Point(306, 0)
        Me.BtnCerrarPanelModemGSM.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnCerrarPanelModemGSM.Name = "BtnCerrarPanelModemGSM"
        Me.BtnCerrarPanelModemGSM.Size = New System.Drawing.Size(24, 24)
        Me.BtnCerrarPanelModemGSM.TabIndex = 151
        Me.BtnCerrarPanelModemGSM.UseVisualStyleBackColor = False
        '
        'SubPanelContenedorModemGSM
        '
        Me.SubPanelContenedorModemGSM.BackColor = System.Drawing.Color.Silver
        Me.SubPanelContenedorModemGSM.Controls.Add(Me.GroupBoxModemGSM)
        Me.SubPanelContenedorModemGSM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SubPanelContenedorModemGSM.Location = New System.Drawing.Point(3, 3)
        Me.SubPanelContenedorModemGSM.Name = "SubPanelContenedorModemGSM"
        Me.SubPanelContenedorModemGSM.Size = New System.Drawing.Size(324, 246)
        Me.SubPanelContenedorModemGSM.TabIndex = 42
        '
        'GroupBoxModemGSM
        '
        Me.GroupBoxModemGSM.Controls.Add(Me.CMSText)
        Me.GroupBoxModemGSM.Controls.Add(Me.RemoteComEnabled)
        Me.GroupBoxModemGSM.Controls.Add(Me.InitString)
        Me.GroupBoxModemGSM.Controls.Add(Me.LabelGsmCom)
        Me.GroupBoxModemGSM.Controls.Add(Me.LabelInitString)
        Me.GroupBoxModemGSM.Controls.Add(Me.CMSLabel)
        Me.GroupBoxModemGSM.Controls.Add(Me.VelocidadRemota)
        Me.GroupBoxModemGSM.Controls.Add(Me.CheckDebug)
        Me.GroupBoxModemGSM.Controls.Add(Me.SMSEnabled)
        Me.GroupBoxModemGSM.Controls.Add(Me.PuertoRemota)
        Me.GroupBoxModemGSM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxModemGSM.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxModemGSM.Location = New System.Drawing.Point(4, 3)
        Me.GroupBoxModemGSM.Name = "GroupBoxModemGSM"
        Me.GroupBoxModemGSM.Size = New System.Drawing.Size(316, 237)
        Me.GroupBoxModemGSM.TabIndex = 73
        Me.GroupBoxModemGSM.TabStop = False
        Me.GroupBoxModemGSM.Text = "Módem GSM"
        '
        'CMSText
        '
        Me.CMSText.BackColor = System.Drawing.Color.White
        Me.CMSText.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMSText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMSText.ForeColor = System.Drawing.Color.White
        Me.CMSText.Items.AddRange(New Object() {"+34609090909 - Movistar", "+34607003110 - Vodafone", "+34656000311 - Orange", "+34622996111 - Yoigo"})
        Me.CMSText.Location = New System.Drawing.Point(37, 164)
        Me.CMSText.Name = "CMSText"
        Me.CMSText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMSText.Size = New System.Drawing.Size(243, 38)
        Me.CMSText.TabIndex = 44
        '
        'RemoteComEnabled
        '
        Me.RemoteComEnabled.AutoSize = True
        Me.RemoteComEnabled.BackColor = System.Drawing.Color.Transparent
        Me.RemoteComEnabled.Cursor = System.Windows.Forms.Cursors.Default
        Me.RemoteComEnabled.FillColor = System.Drawing.Color.DodgerBlue
        Me.RemoteComEnabled.FillImage = Nothing
        Me.RemoteComEnabled.Location = New System.Drawing.Point(12, 25)
        Me.RemoteComEnabled.Name = "RemoteComEnabled"
        Me.RemoteComEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RemoteComEnabled.Size = New System.Drawing.Size(415, 34)
        Me.RemoteComEnabled.TabIndex = 2
        Me.RemoteComEnabled.Text = "Habilitar comunicación por módem GSM"
        Me.RemoteComEnabled.UseVisualStyleBackColor = False
        '
        'InitString
        '
        Me.InitString.BackColor = System.Drawing.Color.White
        Me.InitString.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InitString.ForeColor = System.Drawing.Color.Black
        Me.InitString.Location = New System.Drawing.Point(37, 206)
        Me.InitString.Name = "InitString"
        Me.InitString.Size = New System.Drawing.Size(243, 35)
        Me.InitString.TabIndex = 43
        '
        'LabelGsmCom
        '
        Me.LabelGsmCom.AutoSize = True
        Me.LabelGsmCom.BackColor = System.Drawing.Color.Transparent
        Me.LabelGsmCom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelGsmCom.Location = New System.Drawing.Point(38, 103)
        Me.LabelGsmCom.Name = "LabelGsmCom"
        Me.LabelGsmCom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelGsmCom.Size = New System.Drawing.Size(341, 30)
        Me.LabelGsmCom.TabIndex = 5
        Me.LabelGsmCom.Text = "Puerto comunicación módem GSM:"
        '
        'LabelInitString
        '
        Me.LabelInitString.AutoSize = True
        Me.LabelInitString.Location = New System.Drawing.Point(37, 189)
        Me.LabelInitString.Name = "LabelInitString"
        Me.LabelInitString.Size = New System.Drawing.Size(338, 30)
        Me.LabelInitString.TabIndex = 42
        Me.LabelInitString.Text = "Cadena inicializacion módem GSM:"
        '
        'CMSLabel
        '
        Me.CMSLabel.AutoSize = True
        Me.CMSLabel.BackColor = System.Drawing.Color.Transparent
        Me.CMSLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMSLabel.Location = New System.Drawing.Point(37, 148)
        Me.CMSLabel.Name = "CMSLabel"
        Me.CMSLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMSLabel.Size = New System.Drawing.Size(328, 30)
        Me.CMSLabel.TabIndex = 34
        Me.CMSLabel.Text = "Centro servicio SMS módem GSM:"
        '
        'VelocidadRemota
        '
        Me.VelocidadRemota.BackColor = System.Drawing.Color.White
        Me.VelocidadRemota.Cursor = System.Windows.Forms.Cursors.Default
        Me.VelocidadRemota.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.VelocidadRemota.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.VelocidadRemota.ForeColor = System.Drawing.Color.White
        Me.VelocidadRemota.Location = New System.Drawing.Point(164, 121)
        Me.VelocidadRemota.Name = "VelocidadRemota"
        Me.VelocidadRemota.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VelocidadRemota.Size = New System.Drawing.Size(116, 38)
        Me.VelocidadRemota.TabIndex = 41
        '
        'CheckDebug
        '
        Me.CheckDebug.AutoSize = True
        Me.CheckDebug.BackColor = System.Drawing.Color.Transparent
        Me.CheckDebug.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckDebug.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckDebug.FillImage = Nothing
        Me.CheckDebug.Location = New System.Drawing.Point(12, 71)
        Me.CheckDebug.Name = "CheckDebug"
        Me.CheckDebug.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckDebug.Size = New System.Drawing.Size(284, 34)
        Me.CheckDebug.TabIndex = 1
        Me.CheckDebug.Text = "Debug de comunicaciones"
        Me.CheckDebug.UseVisualStyleBackColor = False
        '
        'SMSEnabled
        '
        Me.SMSEnabled.AutoSize = True
        Me.SMSEnabled.BackColor = System.Drawing.Color.Transparent
        Me.SMSEnabled.Cursor = System.Windows.Forms.Cursors.Default
        Me.SMSEnabled.FillColor = System.Drawing.Color.DodgerBlue
        Me.SMSEnabled.FillImage = Nothing
        Me.SMSEnabled.Location = New System.Drawing.Point(12, 48)
        Me.SMSEnabled.Name = "SMSEnabled"
        Me.SMSEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SMSEnabled.Size = New System.Drawing.Size(529, 34)
        Me.SMSEnabled.TabIndex = 3
        Me.SMSEnabled.Text = "Habilitar recepción de alarmas SMS por módem GSM"
        Me.SMSEnabled.UseVisualStyleBackColor = False
        '
        'PuertoRemota
        '
        Me.PuertoRemota.BackColor = System.Drawing.Color.White
        Me.PuertoRemota.Cursor = System.Windows.Forms.Cursors.Default
        Me.PuertoRemota.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PuertoRemota.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PuertoRemota.ForeColor = System.Drawing.Color.White
        Me.PuertoRemota.Location = New System.Drawing.Point(37, 121)
        Me.PuertoRemota.Name = "PuertoRemota"
        Me.PuertoRemota.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PuertoRemota.Size = New System.Drawing.Size(118, 38)
        Me.PuertoRemota.TabIndex = 4
        '
        'ImagenCargandoTestPuerto
        '
        Me.ImagenCargandoTestPuerto.Image = CType(resources.GetObject("ImagenCargandoTestPuerto.Image"), System.Drawing.Image)
        Me.ImagenCargandoTestPuerto.Location = New System.Drawing.Point(708, 25)
        Me.ImagenCargandoTestPuerto.Name = "ImagenCargandoTestPuerto"
        Me.ImagenCargandoTestPuerto.Size = New System.Drawing.Size(16, 16)
        Me.ImagenCargandoTestPuerto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImagenCargandoTestPuerto.TabIndex = 393
        Me.ImagenCargandoTestPuerto.TabStop = False
        Me.ImagenCargandoTestPuerto.Visible = False
        '
        'ImagenOkPuerto
        '
        Me.ImagenOkPuerto.Image = CType(resources.GetObject("ImagenOkPuerto.Image"), System.Drawing.Image)
        Me.ImagenOkPuerto.Location = New System.Drawing.Point(751, 26)
        Me.ImagenOkPuerto.Name = "ImagenOkPuerto"
        Me.ImagenOkPuerto.Size = New System.Drawing.Size(16, 16)
        Me.ImagenOkPuerto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImagenOkPuerto.TabIndex = 392
        Me.ImagenOkPuerto.TabStop = False
        Me.ImagenOkPuerto.Visible = False
        '
        'ImagenErrorPuerto
        '
        Me.ImagenErrorPuerto.Image = CType(resources.GetObject("ImagenErrorPuerto.Image"), System.Drawing.Image)
        Me.ImagenErrorPuerto.Location = New System.Drawing.Point(730, 26)
        Me.ImagenErrorPuerto.Name = "ImagenErrorPuerto"
        Me.ImagenErrorPuerto.Size = New System.Drawing.Size(16, 16)
        Me.ImagenErrorPuerto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImagenErrorPuerto.TabIndex = 391
        Me.ImagenErrorPuerto.TabStop = False
        Me.ImagenErrorPuerto.Visible = False
        '
        'BtnConfiguracionBaseDatos
        '
        Me.BtnConfiguracionBaseDatos.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnConfiguracionBaseDatos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnConfiguracionBaseDatos.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnConfiguracionBaseDatos.FlatAppearance.BorderSize = 0
        Me.BtnConfiguracionBaseDatos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnConfiguracionBaseDatos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.BtnConfiguracionBaseDatos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnConfiguracionBaseDatos.Font = New System.Drawing.Font("Segoe UI Semilight", 10.0!)
        Me.BtnConfiguracionBaseDatos.ForeColor = System.Drawing.Color.White
        Me.BtnConfiguracionBaseDatos.Image = CType(resources.GetObject("BtnConfiguracionBaseDatos.Image"), System.Drawing.Image)
        Me.BtnConfiguracionBaseDatos.Location = New System.Drawing.Point(40, 421)
        Me.BtnConfiguracionBaseDatos.Name = "BtnConfiguracionBaseDatos"
        Me.BtnConfiguracionBaseDatos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnConfiguracionBaseDatos.Size = New System.Drawing.Size(230, 70)
        Me.BtnConfiguracionBaseDatos.TabIndex = 77
        Me.BtnConfiguracionBaseDatos.Text = "Base de Datos"
        Me.BtnConfiguracionBaseDatos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnConfiguracionBaseDatos.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnConfiguracionBaseDatos.UseVisualStyleBackColor = False
        '
        'LabelLanguage
        '
        Me.LabelLanguage.AutoSize = True
        Me.LabelLanguage.ImageList = Me.ImagenesCobertura
        Me.LabelLanguage.Location = New System.Drawing.Point(794, 6)
        Me.LabelLanguage.Name = "LabelLanguage"
        Me.LabelLanguage.Size = New System.Drawing.Size(109, 30)
        Me.LabelLanguage.TabIndex = 41
        Me.LabelLanguage.Text = "Language:"
        '
        'ImagenesCobertura
        '
        Me.ImagenesCobertura.ImageStream = CType(resources.GetObject("ImagenesCobertura.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImagenesCobertura.TransparentColor = System.Drawing.Color.Transparent
        Me.ImagenesCobertura.Images.SetKeyName(0, "1.png")
        Me.ImagenesCobertura.Images.SetKeyName(1, "2.png")
        Me.ImagenesCobertura.Images.SetKeyName(2, "3.png")
        Me.ImagenesCobertura.Images.SetKeyName(3, "4.png")
        Me.ImagenesCobertura.Images.SetKeyName(4, "5.png")
        '
        'ComboLang
        '
        Me.ComboLang.BackColor = System.Drawing.Color.White
        Me.ComboLang.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboLang.ForeColor = System.Drawing.Color.Black
        Me.ComboLang.Location = New System.Drawing.Point(794, 24)
        Me.ComboLang.Name = "ComboLang"
        Me.ComboLang.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboLang.Size = New System.Drawing.Size(145, 38)
        Me.ComboLang.TabIndex = 40
        '
        'GroupBoxGeneral
        '
        Me.GroupBoxGeneral.Controls.Add(Me.LabelRequisitosPass)
        Me.GroupBoxGeneral.Controls.Add(Me.GenerateZeusIDs)
        Me.GroupBoxGeneral.Controls.Add(Me.ImportCSVData)
        Me.GroupBoxGeneral.Controls.Add(Me.CheckMapClustered)
        Me.GroupBoxGeneral.Controls.Add(Me.CheckAllowCreateAccountsOnline)
        Me.GroupBoxGeneral.Controls.Add(Me.ComboRequisitosPass)
        Me.GroupBoxGeneral.Controls.Add(Me.CheckHistorAsAlarm)
        Me.GroupBoxGeneral.Controls.Add(Me.CheckEjecutarZeusServerComoServicio)
        Me.GroupBoxGeneral.Controls.Add(Me.RPPathText)
        Me.GroupBoxGeneral.Controls.Add(Me.CheckRefuseChangeSerial)
        Me.GroupBoxGeneral.Controls.Add(Me.LabelRutaReport)
        Me.GroupBoxGeneral.Controls.Add(Me.HoursNoConnectionAlarm)
        Me.GroupBoxGeneral.Controls.Add(Me.LabelAvisoEstacionesNoConectadasHoras)
        Me.GroupBoxGeneral.Controls.Add(Me.DaysNoConnectionAlarm)
        Me.GroupBoxGeneral.Controls.Add(Me.LabelAvisoEstacionesNoConectadas)
        Me.GroupBoxGeneral.Controls.Add(Me.LabelAvisoEstacionesNoConectadasDias)
        Me.GroupBoxGeneral.Controls.Add(Me.RPCambiarBut)
        Me.GroupBoxGeneral.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxGeneral.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxGeneral.Location = New System.Drawing.Point(39, 6)
        Me.GroupBoxGeneral.Name = "GroupBoxGeneral"
        Me.GroupBoxGeneral.Size = New System.Drawing.Size(412, 395)
        Me.GroupBoxGeneral.TabIndex = 74
        Me.GroupBoxGeneral.TabStop = False
        Me.GroupBoxGeneral.Text = "General"
        '
        'LabelRequisitosPass
        '
        Me.LabelRequisitosPass.BackColor = System.Drawing.Color.Transparent
        Me.LabelRequisitosPass.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelRequisitosPass.Location = New System.Drawing.Point(25, 96)
        Me.LabelRequisitosPass.Name = "LabelRequisitosPass"
        Me.LabelRequisitosPass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelRequisitosPass.Size = New System.Drawing.Size(140, 15)
        Me.LabelRequisitosPass.TabIndex = 411
        Me.LabelRequisitosPass.Text = "Requisitos de contraseña"
        Me.LabelRequisitosPass.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelRequisitosPass.Visible = False
        '
        'GenerateZeusIDs
        '
        Me.GenerateZeusIDs.BackColor = System.Drawing.Color.DodgerBlue
        Me.GenerateZeusIDs.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GenerateZeusIDs.Cursor = System.Windows.Forms.Cursors.Default
        Me.GenerateZeusIDs.FlatAppearance.BorderSize = 0
        Me.GenerateZeusIDs.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.GenerateZeusIDs.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.GenerateZeusIDs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GenerateZeusIDs.ForeColor = System.Drawing.Color.White
        Me.GenerateZeusIDs.Image = CType(resources.GetObject("GenerateZeusIDs.Image"), System.Drawing.Image)
        Me.GenerateZeusIDs.Location = New System.Drawing.Point(249, 328)
        Me.GenerateZeusIDs.Name = "GenerateZeusIDs"
        Me.GenerateZeusIDs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GenerateZeusIDs.Size = New System.Drawing.Size(148, 50)
        Me.GenerateZeusIDs.TabIndex = 84
        Me.GenerateZeusIDs.Text = "Generar ZeusIDs"
        Me.GenerateZeusIDs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.GenerateZeusIDs.UseVisualStyleBackColor = False
        '
        'ImportCSVData
        '
        Me.ImportCSVData.BackColor = System.Drawing.Color.DodgerBlue
        Me.ImportCSVData.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ImportCSVData.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImportCSVData.FlatAppearance.BorderSize = 0
        Me.ImportCSVData.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.ImportCSVData.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.ImportCSVData.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ImportCSVData.ForeColor = System.Drawing.Color.White
        Me.ImportCSVData.Image = CType(resources.GetObject("ImportCSVData.Image"), System.Drawing.Image)
        Me.ImportCSVData.Location = New System.Drawing.Point(13, 328)
        Me.ImportCSVData.Name = "ImportCSVData"
        Me.ImportCSVData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportCSVData.Size = New System.Drawing.Size(222, 50)
        Me.ImportCSVData.TabIndex = 76
        Me.ImportCSVData.Text = "Importar Históricos desde CSV"
        Me.ImportCSVData.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ImportCSVData.UseVisualStyleBackColor = False
        '
        'CheckMapClustered
        '
        Me.CheckMapClustered.AutoSize = True
        Me.CheckMapClustered.BackColor = System.Drawing.Color.Transparent
        Me.CheckMapClustered.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckMapClustered.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckMapClustered.FillImage = Nothing
        Me.CheckMapClustered.Location = New System.Drawing.Point(28, 208)
        Me.CheckMapClustered.Name = "CheckMapClustered"
        Me.CheckMapClustered.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckMapClustered.Size = New System.Drawing.Size(458, 34)
        Me.CheckMapClustered.TabIndex = 33
        Me.CheckMapClustered.Tag = ""
        Me.CheckMapClustered.Text = "Agrupar estaciones muy cercanas en el mapa"
        Me.CheckMapClustered.UseVisualStyleBackColor = False
        '
        'CheckAllowCreateAccountsOnline
        '
        Me.CheckAllowCreateAccountsOnline.AutoSize = True
        Me.CheckAllowCreateAccountsOnline.BackColor = System.Drawing.Color.Transparent
        Me.CheckAllowCreateAccountsOnline.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckAllowCreateAccountsOnline.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckAllowCreateAccountsOnline.FillImage = Nothing
        Me.CheckAllowCreateAccountsOnline.Location = New System.Drawing.Point(28, 240)
        Me.CheckAllowCreateAccountsOnline.Name = "CheckAllowCreateAccountsOnline"
        Me.CheckAllowCreateAccountsOnline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckAllowCreateAccountsOnline.Size = New System.Drawing.Size(575, 34)
        Me.CheckAllowCreateAccountsOnline.TabIndex = 82
        Me.CheckAllowCreateAccountsOnline.Tag = ""
        Me.CheckAllowCreateAccountsOnline.Text = "Permitir a los usuarios registrarse en Zeus desde ZeusWeb"
        Me.CheckAllowCreateAccountsOnline.UseVisualStyleBackColor = False
        '
        'ComboRequisitosPass
        '
        Me.ComboRequisitosPass.BackColor = System.Drawing.Color.White
        Me.ComboRequisitosPass.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboRequisitosPass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboRequisitosPass.ForeColor = System.Drawing.Color.Black
        Me.ComboRequisitosPass.Location = New System.Drawing.Point(28, 116)
        Me.ComboRequisitosPass.Name = "ComboRequisitosPass"
        Me.ComboRequisitosPass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboRequisitosPass.Size = New System.Drawing.Size(369, 38)
        Me.ComboRequisitosPass.TabIndex = 410
        Me.ComboRequisitosPass.Visible = False
        '
        'CheckHistorAsAlarm
        '
        Me.CheckHistorAsAlarm.AutoSize = True
        Me.CheckHistorAsAlarm.BackColor = System.Drawing.Color.Transparent
        Me.CheckHistorAsAlarm.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckHistorAsAlarm.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckHistorAsAlarm.FillImage = Nothing
        Me.CheckHistorAsAlarm.Location = New System.Drawing.Point(20, 311)
        Me.CheckHistorAsAlarm.Name = "CheckHistorAsAlarm"
        Me.CheckHistorAsAlarm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckHistorAsAlarm.Size = New System.Drawing.Size(418, 34)
        Me.CheckHistorAsAlarm.TabIndex = 24
        Me.CheckHistorAsAlarm.Tag = ""
        Me.CheckHistorAsAlarm.Text = "Tratar registros por evento como alarmas"
        Me.CheckHistorAsAlarm.UseVisualStyleBackColor = False
        Me.CheckHistorAsAlarm.Visible = False
        '
        'CheckEjecutarZeusServerComoServicio
        '
        Me.CheckEjecutarZeusServerComoServicio.AutoSize = True
        Me.CheckEjecutarZeusServerComoServicio.BackColor = System.Drawing.Color.Transparent
        Me.CheckEjecutarZeusServerComoServicio.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckEjecutarZeusServerComoServicio.FillImage = Nothing
        Me.CheckEjecutarZeusServerComoServicio.Location = New System.Drawing.Point(28, 145)
        Me.CheckEjecutarZeusServerComoServicio.Name = "CheckEjecutarZeusServerComoServicio"
        Me.CheckEjecutarZeusServerComoServicio.Size = New System.Drawing.Size(368, 34)
        Me.CheckEjecutarZeusServerComoServicio.TabIndex = 81
    End Sub

End Class
