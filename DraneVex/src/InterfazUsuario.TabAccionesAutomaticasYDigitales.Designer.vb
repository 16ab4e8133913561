Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InterfazUsuario))
        Me.IntouchCheckFastLoad.Name = "IntouchCheckFastLoad"
        Me.IntouchCheckFastLoad.Size = New System.Drawing.Size(115, 34)
        Me.IntouchCheckFastLoad.TabIndex = 146
        Me.IntouchCheckFastLoad.Text = "Fastload"
        Me.IntouchCheckFastLoad.UseVisualStyleBackColor = True
        '
        'ExportadoIntouch
        '
        Me.ExportadoIntouch.AutoSize = True
        Me.ExportadoIntouch.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.ExportadoIntouch.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportadoIntouch.FillColor = System.Drawing.Color.DodgerBlue
        Me.ExportadoIntouch.FillImage = Nothing
        Me.ExportadoIntouch.Location = New System.Drawing.Point(10, 0)
        Me.ExportadoIntouch.Name = "ExportadoIntouch"
        Me.ExportadoIntouch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportadoIntouch.Size = New System.Drawing.Size(843, 34)
        Me.ExportadoIntouch.TabIndex = 141
        Me.ExportadoIntouch.Text = "Exportado Automático de histórico a formato CSV para IndustrialSQL Server™ Histor" & _
    "ian"
        Me.ExportadoIntouch.UseVisualStyleBackColor = False
        '
        'IntouchExportPathText
        '
        Me.IntouchExportPathText.AcceptsReturn = True
        Me.IntouchExportPathText.BackColor = System.Drawing.Color.White
        Me.IntouchExportPathText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IntouchExportPathText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IntouchExportPathText.ForeColor = System.Drawing.Color.Black
        Me.IntouchExportPathText.Location = New System.Drawing.Point(285, 64)
        Me.IntouchExportPathText.MaxLength = 0
        Me.IntouchExportPathText.Name = "IntouchExportPathText"
        Me.IntouchExportPathText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IntouchExportPathText.Size = New System.Drawing.Size(140, 35)
        Me.IntouchExportPathText.TabIndex = 144
        '
        'RutaIntouchCambiarBut
        '
        Me.RutaIntouchCambiarBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.RutaIntouchCambiarBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RutaIntouchCambiarBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.RutaIntouchCambiarBut.FlatAppearance.BorderSize = 0
        Me.RutaIntouchCambiarBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.RutaIntouchCambiarBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.RutaIntouchCambiarBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RutaIntouchCambiarBut.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.RutaIntouchCambiarBut.ForeColor = System.Drawing.Color.White
        Me.RutaIntouchCambiarBut.Image = CType(resources.GetObject("RutaIntouchCambiarBut.Image"), System.Drawing.Image)
        Me.RutaIntouchCambiarBut.Location = New System.Drawing.Point(426, 62)
        Me.RutaIntouchCambiarBut.Name = "RutaIntouchCambiarBut"
        Me.RutaIntouchCambiarBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RutaIntouchCambiarBut.Size = New System.Drawing.Size(100, 27)
        Me.RutaIntouchCambiarBut.TabIndex = 143
        Me.RutaIntouchCambiarBut.Text = "Cambiar"
        Me.RutaIntouchCambiarBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.RutaIntouchCambiarBut.UseVisualStyleBackColor = False
        '
        'LabelExportadoIntouchRuta
        '
        Me.LabelExportadoIntouchRuta.BackColor = System.Drawing.Color.Transparent
        Me.LabelExportadoIntouchRuta.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelExportadoIntouchRuta.Location = New System.Drawing.Point(224, 67)
        Me.LabelExportadoIntouchRuta.Name = "LabelExportadoIntouchRuta"
        Me.LabelExportadoIntouchRuta.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelExportadoIntouchRuta.Size = New System.Drawing.Size(59, 15)
        Me.LabelExportadoIntouchRuta.TabIndex = 145
        Me.LabelExportadoIntouchRuta.Text = "Ruta:"
        Me.LabelExportadoIntouchRuta.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'UserNameIntouch
        '
        Me.UserNameIntouch.AcceptsReturn = True
        Me.UserNameIntouch.BackColor = System.Drawing.Color.White
        Me.UserNameIntouch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UserNameIntouch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UserNameIntouch.ForeColor = System.Drawing.Color.Black
        Me.UserNameIntouch.Location = New System.Drawing.Point(285, 35)
        Me.UserNameIntouch.MaxLength = 0
        Me.UserNameIntouch.Name = "UserNameIntouch"
        Me.UserNameIntouch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UserNameIntouch.Size = New System.Drawing.Size(142, 35)
        Me.UserNameIntouch.TabIndex = 142
        '
        'LabelExportadoIntouchNombreUsuario
        '
        Me.LabelExportadoIntouchNombreUsuario.Location = New System.Drawing.Point(135, 38)
        Me.LabelExportadoIntouchNombreUsuario.Name = "LabelExportadoIntouchNombreUsuario"
        Me.LabelExportadoIntouchNombreUsuario.Size = New System.Drawing.Size(143, 15)
        Me.LabelExportadoIntouchNombreUsuario.TabIndex = 0
        Me.LabelExportadoIntouchNombreUsuario.Text = "Nombre de Usuario:"
        Me.LabelExportadoIntouchNombreUsuario.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBoxDescargasAutomaticas
        '
        Me.GroupBoxDescargasAutomaticas.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.LabelDescargasAutomaticas)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.LabelDescargasAutomaticasHoras)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.LabelMiercoles)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.LabelDomingo)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.LabelSabado)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.LabelViernes)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.LabelJueves)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.LabelMartes)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.LabelLunes)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.DateTimePickerDescargasAutomaticas)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.CheckLun)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.CheckMar)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.CheckMie)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.CheckJue)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.CheckVie)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.CheckSab)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.CheckDom)
        Me.GroupBoxDescargasAutomaticas.Controls.Add(Me.LabelDescargasAutomaticasALas)
        Me.GroupBoxDescargasAutomaticas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxDescargasAutomaticas.Location = New System.Drawing.Point(19, 17)
        Me.GroupBoxDescargasAutomaticas.Name = "GroupBoxDescargasAutomaticas"
        Me.GroupBoxDescargasAutomaticas.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBoxDescargasAutomaticas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBoxDescargasAutomaticas.Size = New System.Drawing.Size(714, 76)
        Me.GroupBoxDescargasAutomaticas.TabIndex = 54
        Me.GroupBoxDescargasAutomaticas.TabStop = False
        Me.GroupBoxDescargasAutomaticas.Visible = False
        '
        'LabelDescargasAutomaticas
        '
        Me.LabelDescargasAutomaticas.AutoSize = True
        Me.LabelDescargasAutomaticas.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.LabelDescargasAutomaticas.Location = New System.Drawing.Point(5, -3)
        Me.LabelDescargasAutomaticas.Name = "LabelDescargasAutomaticas"
        Me.LabelDescargasAutomaticas.Size = New System.Drawing.Size(477, 30)
        Me.LabelDescargasAutomaticas.TabIndex = 143
        Me.LabelDescargasAutomaticas.Text = "Descargas automaticas por llamada de datos GSM"
        Me.LabelDescargasAutomaticas.Visible = False
        '
        'LabelDescargasAutomaticasHoras
        '
        Me.LabelDescargasAutomaticasHoras.Location = New System.Drawing.Point(493, 35)
        Me.LabelDescargasAutomaticasHoras.Name = "LabelDescargasAutomaticasHoras"
        Me.LabelDescargasAutomaticasHoras.Size = New System.Drawing.Size(59, 24)
        Me.LabelDescargasAutomaticasHoras.TabIndex = 122
        Me.LabelDescargasAutomaticasHoras.Text = "horas"
        Me.LabelDescargasAutomaticasHoras.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMiercoles
        '
        Me.LabelMiercoles.Location = New System.Drawing.Point(169, 23)
        Me.LabelMiercoles.Name = "LabelMiercoles"
        Me.LabelMiercoles.Size = New System.Drawing.Size(31, 15)
        Me.LabelMiercoles.TabIndex = 114
        Me.LabelMiercoles.Text = "Mie"
        Me.LabelMiercoles.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelDomingo
        '
        Me.LabelDomingo.Location = New System.Drawing.Point(294, 23)
        Me.LabelDomingo.Name = "LabelDomingo"
        Me.LabelDomingo.Size = New System.Drawing.Size(31, 15)
        Me.LabelDomingo.TabIndex = 118
        Me.LabelDomingo.Text = "Do"
        Me.LabelDomingo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelSabado
        '
        Me.LabelSabado.Location = New System.Drawing.Point(263, 23)
        Me.LabelSabado.Name = "LabelSabado"
        Me.LabelSabado.Size = New System.Drawing.Size(31, 15)
        Me.LabelSabado.TabIndex = 117
        Me.LabelSabado.Text = "Sa"
        Me.LabelSabado.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelViernes
        '
        Me.LabelViernes.Location = New System.Drawing.Point(232, 23)
        Me.LabelViernes.Name = "LabelViernes"
        Me.LabelViernes.Size = New System.Drawing.Size(31, 15)
        Me.LabelViernes.TabIndex = 116
        Me.LabelViernes.Text = "Vie"
        Me.LabelViernes.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelJueves
        '
        Me.LabelJueves.Location = New System.Drawing.Point(200, 23)
        Me.LabelJueves.Name = "LabelJueves"
        Me.LabelJueves.Size = New System.Drawing.Size(31, 15)
        Me.LabelJueves.TabIndex = 115
        Me.LabelJueves.Text = "Jue"
        Me.LabelJueves.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelMartes
        '
        Me.LabelMartes.Location = New System.Drawing.Point(137, 23)
        Me.LabelMartes.Name = "LabelMartes"
        Me.LabelMartes.Size = New System.Drawing.Size(31, 15)
        Me.LabelMartes.TabIndex = 113
        Me.LabelMartes.Text = "Ma"
        Me.LabelMartes.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelLunes
        '
        Me.LabelLunes.Location = New System.Drawing.Point(106, 23)
        Me.LabelLunes.Name = "LabelLunes"
        Me.LabelLunes.Size = New System.Drawing.Size(31, 15)
        Me.LabelLunes.TabIndex = 112
        Me.LabelLunes.Text = "Lun"
        Me.LabelLunes.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DateTimePickerDescargasAutomaticas
        '
        Me.DateTimePickerDescargasAutomaticas.BackColor = System.Drawing.Color.White
        Me.DateTimePickerDescargasAutomaticas.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.DateTimePickerDescargasAutomaticas.CalendarTitleBackColor = System.Drawing.SystemColors.Control
        Me.DateTimePickerDescargasAutomaticas.CalendarTitleForeColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.DateTimePickerDescargasAutomaticas.CustomFormat = "HH:mm"
        Me.DateTimePickerDescargasAutomaticas.ForeColor = System.Drawing.Color.Black
        Me.DateTimePickerDescargasAutomaticas.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerDescargasAutomaticas.Location = New System.Drawing.Point(423, 35)
        Me.DateTimePickerDescargasAutomaticas.Name = "DateTimePickerDescargasAutomaticas"
        Me.DateTimePickerDescargasAutomaticas.ShowUpDown = True
        Me.DateTimePickerDescargasAutomaticas.Size = New System.Drawing.Size(68, 35)
        Me.DateTimePickerDescargasAutomaticas.TabIndex = 120
        Me.DateTimePickerDescargasAutomaticas.Value = New Date(2008, 10, 4, 0, 0, 0, 0)
        '
        'CheckLun
        '
        Me.CheckLun.AutoSize = True
        Me.CheckLun.BackColor = System.Drawing.Color.Transparent
        Me.CheckLun.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckLun.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckLun.FillImage = Nothing
        Me.CheckLun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckLun.Location = New System.Drawing.Point(114, 42)
        Me.CheckLun.Name = "CheckLun"
        Me.CheckLun.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckLun.Size = New System.Drawing.Size(22, 21)
        Me.CheckLun.TabIndex = 50
        Me.CheckLun.UseVisualStyleBackColor = False
        '
        'CheckMar
        '
        Me.CheckMar.AutoSize = True
        Me.CheckMar.BackColor = System.Drawing.Color.Transparent
        Me.CheckMar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckMar.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckMar.FillImage = Nothing
        Me.CheckMar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckMar.Location = New System.Drawing.Point(144, 42)
        Me.CheckMar.Name = "CheckMar"
        Me.CheckMar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckMar.Size = New System.Drawing.Size(22, 21)
        Me.CheckMar.TabIndex = 60
        Me.CheckMar.UseVisualStyleBackColor = False
        '
        'CheckMie
        '
        Me.CheckMie.AutoSize = True
        Me.CheckMie.BackColor = System.Drawing.Color.Transparent
        Me.CheckMie.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckMie.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckMie.FillImage = Nothing
        Me.CheckMie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckMie.Location = New System.Drawing.Point(176, 42)
        Me.CheckMie.Name = "CheckMie"
        Me.CheckMie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckMie.Size = New System.Drawing.Size(22, 21)
        Me.CheckMie.TabIndex = 70
        Me.CheckMie.UseVisualStyleBackColor = False
        '
        'CheckJue
        '
        Me.CheckJue.AutoSize = True
        Me.CheckJue.BackColor = System.Drawing.Color.Transparent
        Me.CheckJue.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckJue.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckJue.FillImage = Nothing
        Me.CheckJue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckJue.Location = New System.Drawing.Point(207, 42)
        Me.CheckJue.Name = "CheckJue"
        Me.CheckJue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckJue.Size = New System.Drawing.Size(22, 21)
        Me.CheckJue.TabIndex = 80
        Me.CheckJue.UseVisualStyleBackColor = False
        '
        'CheckVie
        '
        Me.CheckVie.AutoSize = True
        Me.CheckVie.BackColor = System.Drawing.Color.Transparent
        Me.CheckVie.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckVie.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckVie.FillImage = Nothing
        Me.CheckVie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckVie.Location = New System.Drawing.Point(239, 42)
        Me.CheckVie.Name = "CheckVie"
        Me.CheckVie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckVie.Size = New System.Drawing.Size(22, 21)
        Me.CheckVie.TabIndex = 90
        Me.CheckVie.UseVisualStyleBackColor = False
        '
        'CheckSab
        '
        Me.CheckSab.AutoSize = True
        Me.CheckSab.BackColor = System.Drawing.Color.Transparent
        Me.CheckSab.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckSab.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckSab.FillImage = Nothing
        Me.CheckSab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckSab.Location = New System.Drawing.Point(270, 42)
        Me.CheckSab.Name = "CheckSab"
        Me.CheckSab.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckSab.Size = New System.Drawing.Size(22, 21)
        Me.CheckSab.TabIndex = 100
        Me.CheckSab.UseVisualStyleBackColor = False
        '
        'CheckDom
        '
        Me.CheckDom.AutoSize = True
        Me.CheckDom.BackColor = System.Drawing.Color.Transparent
        Me.CheckDom.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckDom.FillColor = System.Drawing.Color.DodgerBlue
        Me.CheckDom.FillImage = Nothing
        Me.CheckDom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckDom.Location = New System.Drawing.Point(301, 42)
        Me.CheckDom.Name = "CheckDom"
        Me.CheckDom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckDom.Size = New System.Drawing.Size(22, 21)
        Me.CheckDom.TabIndex = 110
        Me.CheckDom.UseVisualStyleBackColor = False
        '
        'LabelDescargasAutomaticasALas
        '
        Me.LabelDescargasAutomaticasALas.Location = New System.Drawing.Point(348, 35)
        Me.LabelDescargasAutomaticasALas.Name = "LabelDescargasAutomaticasALas"
        Me.LabelDescargasAutomaticasALas.Size = New System.Drawing.Size(64, 24)
        Me.LabelDescargasAutomaticasALas.TabIndex = 121
        Me.LabelDescargasAutomaticasALas.Text = "a las"
        Me.LabelDescargasAutomaticasALas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPageDigitales
        '
        Me.TabPageDigitales.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageDigitales.Controls.Add(Me.PanelFlags0)
        Me.TabPageDigitales.Controls.Add(Me.PanelDigital1)
        Me.TabPageDigitales.Controls.Add(Me.PanelDigital0)
        Me.TabPageDigitales.Controls.Add(Me.PanelCaudales0)
        Me.TabPageDigitales.ForeColor = System.Drawing.Color.Black
        Me.TabPageDigitales.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDigitales.Name = "TabPageDigitales"
        Me.TabPageDigitales.Size = New System.Drawing.Size(772, 466)
        Me.TabPageDigitales.TabIndex = 5
        Me.TabPageDigitales.Text = "E. Digitales"
        '
        'PanelFlags0
        '
        Me.PanelFlags0.Controls.Add(Me._F_Name_8)
        Me.PanelFlags0.Controls.Add(Me._F_Name_9)
        Me.PanelFlags0.Controls.Add(Me._F_Name_10)
        Me.PanelFlags0.Controls.Add(Me._F_Name_11)
        Me.PanelFlags0.Controls.Add(Me._F_Name_12)
        Me.PanelFlags0.Controls.Add(Me._F_Name_13)
        Me.PanelFlags0.Controls.Add(Me._F_Name_14)
        Me.PanelFlags0.Controls.Add(Me._F_Name_15)
        Me.PanelFlags0.Controls.Add(Me._F_Name_0)
        Me.PanelFlags0.Controls.Add(Me._F_Name_1)
        Me.PanelFlags0.Controls.Add(Me._F_Name_2)
        Me.PanelFlags0.Controls.Add(Me._F_Name_3)
        Me.PanelFlags0.Controls.Add(Me._F_Name_4)
        Me.PanelFlags0.Controls.Add(Me._F_Name_5)
        Me.PanelFlags0.Controls.Add(Me._F_Name_6)
        Me.PanelFlags0.Controls.Add(Me._F_Name_7)
        Me.PanelFlags0.Controls.Add(Me._LabelF_7)
        Me.PanelFlags0.Controls.Add(Me._LabelF_6)
        Me.PanelFlags0.Controls.Add(Me._LabelF_5)
        Me.PanelFlags0.Controls.Add(Me._LabelF_4)
        Me.PanelFlags0.Controls.Add(Me._LabelF_3)
        Me.PanelFlags0.Controls.Add(Me._LabelF_2)
        Me.PanelFlags0.Controls.Add(Me._LabelF_1)
        Me.PanelFlags0.Controls.Add(Me._LabelF_0)
        Me.PanelFlags0.Controls.Add(Me._LabelF_15)
        Me.PanelFlags0.Controls.Add(Me._LabelF_14)
        Me.PanelFlags0.Controls.Add(Me._LabelF_13)
        Me.PanelFlags0.Controls.Add(Me._LabelF_12)
        Me.PanelFlags0.Controls.Add(Me._LabelF_11)
        Me.PanelFlags0.Controls.Add(Me._LabelF_10)
        Me.PanelFlags0.Controls.Add(Me._LabelF_9)
        Me.PanelFlags0.Controls.Add(Me._LabelF_8)
        Me.PanelFlags0.ForeColor = System.Drawing.Color.Black
        Me.PanelFlags0.Location = New System.Drawing.Point(515, 242)
        Me.PanelFlags0.Name = "PanelFlags0"
        Me.PanelFlags0.Size = New System.Drawing.Size(228, 204)
        Me.PanelFlags0.TabIndex = 147
        '
        '_F_Name_8
        '
        Me._F_Name_8.AcceptsReturn = True
        Me._F_Name_8.BackColor = System.Drawing.Color.White
        Me._F_Name_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_8.ForeColor = System.Drawing.Color.Black
        Me._F_Name_8.Location = New System.Drawing.Point(163, 9)
        Me._F_Name_8.MaxLength = 31
        Me._F_Name_8.Name = "_F_Name_8"
        Me._F_Name_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_8.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_8.TabIndex = 129
        '
        '_F_Name_9
        '
        Me._F_Name_9.AcceptsReturn = True
        Me._F_Name_9.BackColor = System.Drawing.Color.White
        Me._F_Name_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_9.ForeColor = System.Drawing.Color.Black
        Me._F_Name_9.Location = New System.Drawing.Point(163, 32)
        Me._F_Name_9.MaxLength = 31
        Me._F_Name_9.Name = "_F_Name_9"
        Me._F_Name_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_9.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_9.TabIndex = 130
        '
        '_F_Name_10
        '
        Me._F_Name_10.AcceptsReturn = True
        Me._F_Name_10.BackColor = System.Drawing.Color.White
        Me._F_Name_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_10.ForeColor = System.Drawing.Color.Black
        Me._F_Name_10.Location = New System.Drawing.Point(163, 55)
        Me._F_Name_10.MaxLength = 31
        Me._F_Name_10.Name = "_F_Name_10"
        Me._F_Name_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_10.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_10.TabIndex = 131
        '
        '_F_Name_11
        '
        Me._F_Name_11.AcceptsReturn = True
        Me._F_Name_11.BackColor = System.Drawing.Color.White
        Me._F_Name_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_11.ForeColor = System.Drawing.Color.Black
        Me._F_Name_11.Location = New System.Drawing.Point(163, 78)
        Me._F_Name_11.MaxLength = 31
        Me._F_Name_11.Name = "_F_Name_11"
        Me._F_Name_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_11.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_11.TabIndex = 132
        '
        '_F_Name_12
        '
        Me._F_Name_12.AcceptsReturn = True
        Me._F_Name_12.BackColor = System.Drawing.Color.White
        Me._F_Name_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_12.ForeColor = System.Drawing.Color.Black
        Me._F_Name_12.Location = New System.Drawing.Point(163, 101)
        Me._F_Name_12.MaxLength = 31
        Me._F_Name_12.Name = "_F_Name_12"
        Me._F_Name_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_12.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_12.TabIndex = 133
        '
        '_F_Name_13
        '
        Me._F_Name_13.AcceptsReturn = True
        Me._F_Name_13.BackColor = System.Drawing.Color.White
        Me._F_Name_13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_13.ForeColor = System.Drawing.Color.Black
        Me._F_Name_13.Location = New System.Drawing.Point(163, 124)
        Me._F_Name_13.MaxLength = 31
        Me._F_Name_13.Name = "_F_Name_13"
        Me._F_Name_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_13.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_13.TabIndex = 134
        '
        '_F_Name_14
        '
        Me._F_Name_14.AcceptsReturn = True
        Me._F_Name_14.BackColor = System.Drawing.Color.White
        Me._F_Name_14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_14.ForeColor = System.Drawing.Color.Black
        Me._F_Name_14.Location = New System.Drawing.Point(163, 147)
        Me._F_Name_14.MaxLength = 31
        Me._F_Name_14.Name = "_F_Name_14"
        Me._F_Name_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_14.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_14.TabIndex = 135
        '
        '_F_Name_15
        '
        Me._F_Name_15.AcceptsReturn = True
        Me._F_Name_15.BackColor = System.Drawing.Color.White
        Me._F_Name_15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_15.ForeColor = System.Drawing.Color.Black
        Me._F_Name_15.Location = New System.Drawing.Point(163, 170)
        Me._F_Name_15.MaxLength = 31
        Me._F_Name_15.Name = "_F_Name_15"
        Me._F_Name_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_15.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_15.TabIndex = 136
        '
        '_F_Name_0
        '
        Me._F_Name_0.AcceptsReturn = True
        Me._F_Name_0.BackColor = System.Drawing.Color.White
        Me._F_Name_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_0.ForeColor = System.Drawing.Color.Black
        Me._F_Name_0.Location = New System.Drawing.Point(51, 9)
        Me._F_Name_0.MaxLength = 31
        Me._F_Name_0.Name = "_F_Name_0"
        Me._F_Name_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_0.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_0.TabIndex = 10
        '
        '_F_Name_1
        '
        Me._F_Name_1.AcceptsReturn = True
        Me._F_Name_1.BackColor = System.Drawing.Color.White
        Me._F_Name_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_1.ForeColor = System.Drawing.Color.Black
        Me._F_Name_1.Location = New System.Drawing.Point(51, 32)
        Me._F_Name_1.MaxLength = 31
        Me._F_Name_1.Name = "_F_Name_1"
        Me._F_Name_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_1.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_1.TabIndex = 20
        '
        '_F_Name_2
        '
        Me._F_Name_2.AcceptsReturn = True
        Me._F_Name_2.BackColor = System.Drawing.Color.White
        Me._F_Name_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_2.ForeColor = System.Drawing.Color.Black
        Me._F_Name_2.Location = New System.Drawing.Point(51, 55)
        Me._F_Name_2.MaxLength = 31
        Me._F_Name_2.Name = "_F_Name_2"
        Me._F_Name_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_2.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_2.TabIndex = 30
        '
        '_F_Name_3
        '
        Me._F_Name_3.AcceptsReturn = True
        Me._F_Name_3.BackColor = System.Drawing.Color.White
        Me._F_Name_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_3.ForeColor = System.Drawing.Color.Black
        Me._F_Name_3.Location = New System.Drawing.Point(51, 78)
        Me._F_Name_3.MaxLength = 31
        Me._F_Name_3.Name = "_F_Name_3"
        Me._F_Name_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_3.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_3.TabIndex = 40
        '
        '_F_Name_4
        '
        Me._F_Name_4.AcceptsReturn = True
        Me._F_Name_4.BackColor = System.Drawing.Color.White
        Me._F_Name_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_4.ForeColor = System.Drawing.Color.Black
        Me._F_Name_4.Location = New System.Drawing.Point(51, 101)
        Me._F_Name_4.MaxLength = 31
        Me._F_Name_4.Name = "_F_Name_4"
        Me._F_Name_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_4.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_4.TabIndex = 50
        '
        '_F_Name_5
        '
        Me._F_Name_5.AcceptsReturn = True
        Me._F_Name_5.BackColor = System.Drawing.Color.White
        Me._F_Name_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_5.ForeColor = System.Drawing.Color.Black
        Me._F_Name_5.Location = New System.Drawing.Point(51, 124)
        Me._F_Name_5.MaxLength = 31
        Me._F_Name_5.Name = "_F_Name_5"
        Me._F_Name_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_5.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_5.TabIndex = 60
        '
        '_F_Name_6
        '
        Me._F_Name_6.AcceptsReturn = True
        Me._F_Name_6.BackColor = System.Drawing.Color.White
        Me._F_Name_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_6.ForeColor = System.Drawing.Color.Black
        Me._F_Name_6.Location = New System.Drawing.Point(51, 147)
        Me._F_Name_6.MaxLength = 31
        Me._F_Name_6.Name = "_F_Name_6"
        Me._F_Name_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_6.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_6.TabIndex = 70
        '
        '_F_Name_7
        '
        Me._F_Name_7.AcceptsReturn = True
        Me._F_Name_7.BackColor = System.Drawing.Color.White
        Me._F_Name_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._F_Name_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._F_Name_7.ForeColor = System.Drawing.Color.Black
        Me._F_Name_7.Location = New System.Drawing.Point(51, 170)
        Me._F_Name_7.MaxLength = 31
        Me._F_Name_7.Name = "_F_Name_7"
        Me._F_Name_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._F_Name_7.Size = New System.Drawing.Size(61, 35)
        Me._F_Name_7.TabIndex = 80
        '
        '_LabelF_7
        '
        Me._LabelF_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_7.ForeColor = System.Drawing.Color.Black
        Me._LabelF_7.Location = New System.Drawing.Point(-14, 174)
        Me._LabelF_7.Name = "_LabelF_7"
        Me._LabelF_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_7.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_7.TabIndex = 128
        Me._LabelF_7.Text = "Flag 7:"
        Me._LabelF_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_6
        '
        Me._LabelF_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_6.ForeColor = System.Drawing.Color.Black
        Me._LabelF_6.Location = New System.Drawing.Point(-14, 151)
        Me._LabelF_6.Name = "_LabelF_6"
        Me._LabelF_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_6.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_6.TabIndex = 127
        Me._LabelF_6.Text = "Flag 6:"
        Me._LabelF_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_5
        '
        Me._LabelF_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_5.ForeColor = System.Drawing.Color.Black
        Me._LabelF_5.Location = New System.Drawing.Point(-14, 128)
        Me._LabelF_5.Name = "_LabelF_5"
        Me._LabelF_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_5.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_5.TabIndex = 126
        Me._LabelF_5.Text = "Flag 5:"
        Me._LabelF_5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_4
        '
        Me._LabelF_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_4.ForeColor = System.Drawing.Color.Black
        Me._LabelF_4.Location = New System.Drawing.Point(-14, 105)
        Me._LabelF_4.Name = "_LabelF_4"
        Me._LabelF_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_4.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_4.TabIndex = 125
        Me._LabelF_4.Text = "Flag 4:"
        Me._LabelF_4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_3
        '
        Me._LabelF_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_3.ForeColor = System.Drawing.Color.Black
        Me._LabelF_3.Location = New System.Drawing.Point(-14, 83)
        Me._LabelF_3.Name = "_LabelF_3"
        Me._LabelF_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_3.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_3.TabIndex = 124
        Me._LabelF_3.Text = "Flag 3:"
        Me._LabelF_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_2
        '
        Me._LabelF_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_2.ForeColor = System.Drawing.Color.Black
        Me._LabelF_2.Location = New System.Drawing.Point(-14, 60)
        Me._LabelF_2.Name = "_LabelF_2"
        Me._LabelF_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_2.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_2.TabIndex = 123
        Me._LabelF_2.Text = "Flag 2:"
        Me._LabelF_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_1
        '
        Me._LabelF_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_1.ForeColor = System.Drawing.Color.Black
        Me._LabelF_1.Location = New System.Drawing.Point(-14, 37)
        Me._LabelF_1.Name = "_LabelF_1"
        Me._LabelF_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_1.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_1.TabIndex = 122
        Me._LabelF_1.Text = "Flag 1:"
        Me._LabelF_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_0
        '
        Me._LabelF_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_0.ForeColor = System.Drawing.Color.Black
        Me._LabelF_0.Location = New System.Drawing.Point(-14, 14)
        Me._LabelF_0.Name = "_LabelF_0"
        Me._LabelF_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_0.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_0.TabIndex = 121
        Me._LabelF_0.Text = "Flag 0:"
        Me._LabelF_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_15
        '
        Me._LabelF_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_15.ForeColor = System.Drawing.Color.Black
        Me._LabelF_15.Location = New System.Drawing.Point(97, 174)
        Me._LabelF_15.Name = "_LabelF_15"
        Me._LabelF_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_15.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_15.TabIndex = 144
        Me._LabelF_15.Text = "Flag 15:"
        Me._LabelF_15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_14
        '
        Me._LabelF_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_14.ForeColor = System.Drawing.Color.Black
        Me._LabelF_14.Location = New System.Drawing.Point(97, 151)
        Me._LabelF_14.Name = "_LabelF_14"
        Me._LabelF_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_14.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_14.TabIndex = 143
        Me._LabelF_14.Text = "Flag 14:"
        Me._LabelF_14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_13
        '
        Me._LabelF_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_13.ForeColor = System.Drawing.Color.Black
        Me._LabelF_13.Location = New System.Drawing.Point(97, 128)
        Me._LabelF_13.Name = "_LabelF_13"
        Me._LabelF_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_13.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_13.TabIndex = 142
        Me._LabelF_13.Text = "Flag 13:"
        Me._LabelF_13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_12
        '
        Me._LabelF_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_12.ForeColor = System.Drawing.Color.Black
        Me._LabelF_12.Location = New System.Drawing.Point(97, 105)
        Me._LabelF_12.Name = "_LabelF_12"
        Me._LabelF_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_12.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_12.TabIndex = 141
        Me._LabelF_12.Text = "Flag 12:"
        Me._LabelF_12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_11
        '
        Me._LabelF_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_11.ForeColor = System.Drawing.Color.Black
        Me._LabelF_11.Location = New System.Drawing.Point(97, 83)
        Me._LabelF_11.Name = "_LabelF_11"
        Me._LabelF_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_11.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_11.TabIndex = 140
        Me._LabelF_11.Text = "Flag 11:"
        Me._LabelF_11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_10
        '
        Me._LabelF_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_10.ForeColor = System.Drawing.Color.Black
        Me._LabelF_10.Location = New System.Drawing.Point(97, 60)
        Me._LabelF_10.Name = "_LabelF_10"
        Me._LabelF_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_10.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_10.TabIndex = 139
        Me._LabelF_10.Text = "Flag 10:"
        Me._LabelF_10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_9
        '
        Me._LabelF_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_9.ForeColor = System.Drawing.Color.Black
        Me._LabelF_9.Location = New System.Drawing.Point(97, 37)
        Me._LabelF_9.Name = "_LabelF_9"
        Me._LabelF_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_9.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_9.TabIndex = 138
        Me._LabelF_9.Text = "Flag 9:"
        Me._LabelF_9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelF_8
        '
        Me._LabelF_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelF_8.ForeColor = System.Drawing.Color.Black
        Me._LabelF_8.Location = New System.Drawing.Point(97, 14)
        Me._LabelF_8.Name = "_LabelF_8"
        Me._LabelF_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelF_8.Size = New System.Drawing.Size(64, 15)
        Me._LabelF_8.TabIndex = 137
        Me._LabelF_8.Text = "Flag 8:"
        Me._LabelF_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PanelDigital1
        '
        Me.PanelDigital1.Controls.Add(Me._ED_Name_8)
        Me.PanelDigital1.Controls.Add(Me._ED_Name_9)
        Me.PanelDigital1.Controls.Add(Me._ED_Name_10)
        Me.PanelDigital1.Controls.Add(Me._ED_Name_11)
        Me.PanelDigital1.Controls.Add(Me._ED_Name_12)
        Me.PanelDigital1.Controls.Add(Me._ED_Name_13)
        Me.PanelDigital1.Controls.Add(Me._ED_Name_14)
        Me.PanelDigital1.Controls.Add(Me._ED_Name_15)
        Me.PanelDigital1.Controls.Add(Me._LabelED_15)
        Me.PanelDigital1.Controls.Add(Me._LabelED_14)
        Me.PanelDigital1.Controls.Add(Me._LabelED_13)
        Me.PanelDigital1.Controls.Add(Me._LabelED_12)
        Me.PanelDigital1.Controls.Add(Me._LabelED_11)
        Me.PanelDigital1.Controls.Add(Me._LabelED_10)
        Me.PanelDigital1.Controls.Add(Me._LabelED_9)
        Me.PanelDigital1.Controls.Add(Me._LabelED_8)
        Me.PanelDigital1.Location = New System.Drawing.Point(381, 24)
        Me.PanelDigital1.Name = "PanelDigital1"
        Me.PanelDigital1.Size = New System.Drawing.Size(366, 204)
        Me.PanelDigital1.TabIndex = 147
        '
        '_ED_Name_8
        '
        Me._ED_Name_8.AcceptsReturn = True
        Me._ED_Name_8.BackColor = System.Drawing.Color.White
        Me._ED_Name_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_8.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_8.Location = New System.Drawing.Point(145, 9)
        Me._ED_Name_8.MaxLength = 31
        Me._ED_Name_8.Name = "_ED_Name_8"
        Me._ED_Name_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_8.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_8.TabIndex = 250
        '
        '_ED_Name_9
        '
        Me._ED_Name_9.AcceptsReturn = True
        Me._ED_Name_9.BackColor = System.Drawing.Color.White
        Me._ED_Name_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_9.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_9.Location = New System.Drawing.Point(145, 32)
        Me._ED_Name_9.MaxLength = 31
        Me._ED_Name_9.Name = "_ED_Name_9"
        Me._ED_Name_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_9.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_9.TabIndex = 260
        '
        '_ED_Name_10
        '
        Me._ED_Name_10.AcceptsReturn = True
        Me._ED_Name_10.BackColor = System.Drawing.Color.White
        Me._ED_Name_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_10.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_10.Location = New System.Drawing.Point(145, 55)
        Me._ED_Name_10.MaxLength = 31
        Me._ED_Name_10.Name = "_ED_Name_10"
        Me._ED_Name_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_10.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_10.TabIndex = 270
        '
        '_ED_Name_11
        '
        Me._ED_Name_11.AcceptsReturn = True
        Me._ED_Name_11.BackColor = System.Drawing.Color.White
        Me._ED_Name_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_11.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_11.Location = New System.Drawing.Point(145, 78)
        Me._ED_Name_11.MaxLength = 31
        Me._ED_Name_11.Name = "_ED_Name_11"
        Me._ED_Name_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_11.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_11.TabIndex = 280
        '
        '_ED_Name_12
        '
        Me._ED_Name_12.AcceptsReturn = True
        Me._ED_Name_12.BackColor = System.Drawing.Color.White
        Me._ED_Name_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_12.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_12.Location = New System.Drawing.Point(145, 101)
        Me._ED_Name_12.MaxLength = 31
        Me._ED_Name_12.Name = "_ED_Name_12"
        Me._ED_Name_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_12.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_12.TabIndex = 290
        '
        '_ED_Name_13
        '
        Me._ED_Name_13.AcceptsReturn = True
        Me._ED_Name_13.BackColor = System.Drawing.Color.White
        Me._ED_Name_13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_13.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_13.Location = New System.Drawing.Point(145, 124)
        Me._ED_Name_13.MaxLength = 31
        Me._ED_Name_13.Name = "_ED_Name_13"
        Me._ED_Name_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_13.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_13.TabIndex = 300
        '
        '_ED_Name_14
        '
        Me._ED_Name_14.AcceptsReturn = True
        Me._ED_Name_14.BackColor = System.Drawing.Color.White
        Me._ED_Name_14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_14.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_14.Location = New System.Drawing.Point(145, 147)
        Me._ED_Name_14.MaxLength = 31
        Me._ED_Name_14.Name = "_ED_Name_14"
        Me._ED_Name_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_14.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_14.TabIndex = 310
        '
        '_ED_Name_15
        '
        Me._ED_Name_15.AcceptsReturn = True
        Me._ED_Name_15.BackColor = System.Drawing.Color.White
        Me._ED_Name_15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_15.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_15.Location = New System.Drawing.Point(145, 170)
        Me._ED_Name_15.MaxLength = 31
        Me._ED_Name_15.Name = "_ED_Name_15"
        Me._ED_Name_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_15.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_15.TabIndex = 320
        '
        '_LabelED_15
        '
        Me._LabelED_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_15.ForeColor = System.Drawing.Color.Black
        Me._LabelED_15.Location = New System.Drawing.Point(3, 174)
        Me._LabelED_15.Name = "_LabelED_15"
        Me._LabelED_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_15.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_15.TabIndex = 145
        Me._LabelED_15.Text = "Entrada digital 15:"
        Me._LabelED_15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelED_14
        '
        Me._LabelED_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_14.ForeColor = System.Drawing.Color.Black
        Me._LabelED_14.Location = New System.Drawing.Point(3, 151)
        Me._LabelED_14.Name = "_LabelED_14"
        Me._LabelED_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_14.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_14.TabIndex = 144
        Me._LabelED_14.Text = "Entrada digital 14:"
        Me._LabelED_14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelED_13
        '
        Me._LabelED_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_13.ForeColor = System.Drawing.Color.Black
        Me._LabelED_13.Location = New System.Drawing.Point(3, 128)
        Me._LabelED_13.Name = "_LabelED_13"
        Me._LabelED_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_13.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_13.TabIndex = 143
        Me._LabelED_13.Text = "Entrada digital 13:"
        Me._LabelED_13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelED_12
        '
        Me._LabelED_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_12.ForeColor = System.Drawing.Color.Black
        Me._LabelED_12.Location = New System.Drawing.Point(3, 105)
        Me._LabelED_12.Name = "_LabelED_12"
        Me._LabelED_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_12.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_12.TabIndex = 142
        Me._LabelED_12.Text = "Entrada digital 12:"
        Me._LabelED_12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelED_11
        '
        Me._LabelED_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_11.ForeColor = System.Drawing.Color.Black
        Me._LabelED_11.Location = New System.Drawing.Point(3, 83)
        Me._LabelED_11.Name = "_LabelED_11"
        Me._LabelED_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_11.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_11.TabIndex = 141
        Me._LabelED_11.Text = "Entrada digital 11:"
        Me._LabelED_11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelED_10
        '
        Me._LabelED_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_10.ForeColor = System.Drawing.Color.Black
        Me._LabelED_10.Location = New System.Drawing.Point(3, 60)
        Me._LabelED_10.Name = "_LabelED_10"
        Me._LabelED_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_10.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_10.TabIndex = 140
        Me._LabelED_10.Text = "Entrada digital 10:"
        Me._LabelED_10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelED_9
        '
        Me._LabelED_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_9.ForeColor = System.Drawing.Color.Black
        Me._LabelED_9.Location = New System.Drawing.Point(3, 37)
        Me._LabelED_9.Name = "_LabelED_9"
        Me._LabelED_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_9.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_9.TabIndex = 139
        Me._LabelED_9.Text = "Entrada digital 9:"
        Me._LabelED_9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelED_8
        '
        Me._LabelED_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_8.ForeColor = System.Drawing.Color.Black
        Me._LabelED_8.Location = New System.Drawing.Point(3, 14)
        Me._LabelED_8.Name = "_LabelED_8"
        Me._LabelED_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_8.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_8.TabIndex = 138
        Me._LabelED_8.Text = "Entrada digital 8:"
        Me._LabelED_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PanelDigital0
        '
        Me.PanelDigital0.Controls.Add(Me._ED_Name_0)
        Me.PanelDigital0.Controls.Add(Me._ED_Name_1)
        Me.PanelDigital0.Controls.Add(Me._ED_Name_2)
        Me.PanelDigital0.Controls.Add(Me._ED_Name_3)
        Me.PanelDigital0.Controls.Add(Me._ED_Name_4)
        Me.PanelDigital0.Controls.Add(Me._ED_Name_5)
        Me.PanelDigital0.Controls.Add(Me._ED_Name_6)
        Me.PanelDigital0.Controls.Add(Me._ED_Name_7)
        Me.PanelDigital0.Controls.Add(Me._LabelED_7)
        Me.PanelDigital0.Controls.Add(Me._LabelED_6)
        Me.PanelDigital0.Controls.Add(Me._LabelED_5)
        Me.PanelDigital0.Controls.Add(Me._LabelED_4)
        Me.PanelDigital0.Controls.Add(Me._LabelED_3)
        Me.PanelDigital0.Controls.Add(Me._LabelED_2)
        Me.PanelDigital0.Controls.Add(Me._LabelED_1)
        Me.PanelDigital0.Controls.Add(Me._LabelED_0)
        Me.PanelDigital0.Location = New System.Drawing.Point(11, 24)
        Me.PanelDigital0.Name = "PanelDigital0"
        Me.PanelDigital0.Size = New System.Drawing.Size(368, 204)
        Me.PanelDigital0.TabIndex = 146
        '
        '_ED_Name_0
        '
        Me._ED_Name_0.AcceptsReturn = True
        Me._ED_Name_0.BackColor = System.Drawing.Color.White
        Me._ED_Name_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_0.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_0.Location = New System.Drawing.Point(145, 9)
        Me._ED_Name_0.MaxLength = 31
        Me._ED_Name_0.Name = "_ED_Name_0"
        Me._ED_Name_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_0.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_0.TabIndex = 10
        '
        '_ED_Name_1
        '
        Me._ED_Name_1.AcceptsReturn = True
        Me._ED_Name_1.BackColor = System.Drawing.Color.White
        Me._ED_Name_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_1.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_1.Location = New System.Drawing.Point(145, 32)
        Me._ED_Name_1.MaxLength = 31
        Me._ED_Name_1.Name = "_ED_Name_1"
        Me._ED_Name_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_1.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_1.TabIndex = 20
        '
        '_ED_Name_2
        '
        Me._ED_Name_2.AcceptsReturn = True
        Me._ED_Name_2.BackColor = System.Drawing.Color.White
        Me._ED_Name_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_2.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_2.Location = New System.Drawing.Point(145, 55)
        Me._ED_Name_2.MaxLength = 31
        Me._ED_Name_2.Name = "_ED_Name_2"
        Me._ED_Name_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_2.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_2.TabIndex = 30
        '
        '_ED_Name_3
        '
        Me._ED_Name_3.AcceptsReturn = True
        Me._ED_Name_3.BackColor = System.Drawing.Color.White
        Me._ED_Name_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_3.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_3.Location = New System.Drawing.Point(145, 78)
        Me._ED_Name_3.MaxLength = 31
        Me._ED_Name_3.Name = "_ED_Name_3"
        Me._ED_Name_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_3.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_3.TabIndex = 40
        '
        '_ED_Name_4
        '
        Me._ED_Name_4.AcceptsReturn = True
        Me._ED_Name_4.BackColor = System.Drawing.Color.White
        Me._ED_Name_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_4.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_4.Location = New System.Drawing.Point(145, 101)
        Me._ED_Name_4.MaxLength = 31
        Me._ED_Name_4.Name = "_ED_Name_4"
        Me._ED_Name_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_4.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_4.TabIndex = 50
        '
        '_ED_Name_5
        '
        Me._ED_Name_5.AcceptsReturn = True
        Me._ED_Name_5.BackColor = System.Drawing.Color.White
        Me._ED_Name_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_5.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_5.Location = New System.Drawing.Point(145, 124)
        Me._ED_Name_5.MaxLength = 31
        Me._ED_Name_5.Name = "_ED_Name_5"
        Me._ED_Name_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_5.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_5.TabIndex = 60
        '
        '_ED_Name_6
        '
        Me._ED_Name_6.AcceptsReturn = True
        Me._ED_Name_6.BackColor = System.Drawing.Color.White
        Me._ED_Name_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_6.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_6.Location = New System.Drawing.Point(145, 147)
        Me._ED_Name_6.MaxLength = 31
        Me._ED_Name_6.Name = "_ED_Name_6"
        Me._ED_Name_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_6.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_6.TabIndex = 70
        '
        '_ED_Name_7
        '
        Me._ED_Name_7.AcceptsReturn = True
        Me._ED_Name_7.BackColor = System.Drawing.Color.White
        Me._ED_Name_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._ED_Name_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ED_Name_7.ForeColor = System.Drawing.Color.Black
        Me._ED_Name_7.Location = New System.Drawing.Point(145, 170)
        Me._ED_Name_7.MaxLength = 31
        Me._ED_Name_7.Name = "_ED_Name_7"
        Me._ED_Name_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ED_Name_7.Size = New System.Drawing.Size(214, 35)
        Me._ED_Name_7.TabIndex = 80
        '
        '_LabelED_7
        '
        Me._LabelED_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_7.ForeColor = System.Drawing.Color.Black
        Me._LabelED_7.Location = New System.Drawing.Point(3, 174)
        Me._LabelED_7.Name = "_LabelED_7"
        Me._LabelED_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_7.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_7.TabIndex = 128
        Me._LabelED_7.Text = "Entrada digital 7:"
        Me._LabelED_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelED_6
        '
        Me._LabelED_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_6.ForeColor = System.Drawing.Color.Black
        Me._LabelED_6.Location = New System.Drawing.Point(3, 151)
        Me._LabelED_6.Name = "_LabelED_6"
        Me._LabelED_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_6.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_6.TabIndex = 127
        Me._LabelED_6.Text = "Entrada digital 6:"
        Me._LabelED_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelED_5
        '
        Me._LabelED_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_5.ForeColor = System.Drawing.Color.Black
        Me._LabelED_5.Location = New System.Drawing.Point(3, 128)
        Me._LabelED_5.Name = "_LabelED_5"
        Me._LabelED_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_5.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_5.TabIndex = 126
        Me._LabelED_5.Text = "Entrada digital 5:"
        Me._LabelED_5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelED_4
        '
        Me._LabelED_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_4.ForeColor = System.Drawing.Color.Black
        Me._LabelED_4.Location = New System.Drawing.Point(3, 105)
        Me._LabelED_4.Name = "_LabelED_4"
        Me._LabelED_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_4.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_4.TabIndex = 125
        Me._LabelED_4.Text = "Entrada digital 4:"
        Me._LabelED_4.TextAlign = System.Drawing.ContentAlignment.MiddleRight

    End Sub
End Class
