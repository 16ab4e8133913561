Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart16()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InterfazUsuario))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        _Expansion_Unit_96.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_96.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_96.Location = New System.Drawing.Point(194, 27)
        _Expansion_Unit_96.MaxLength = 20
        _Expansion_Unit_96.Name = "_Expansion_Unit_96"
        _Expansion_Unit_96.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_96.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_96.TabIndex = 100
        _Expansion_Unit_96.TabStop = False
        Label_expansion_tipo7.AutoSize = True
        Label_expansion_tipo7.Cursor = System.Windows.Forms.Cursors.Default
        Label_expansion_tipo7.Location = New System.Drawing.Point(231, 8)
        Label_expansion_tipo7.Name = "Label_expansion_tipo7"
        Label_expansion_tipo7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label_expansion_tipo7.Size = New System.Drawing.Size(58, 30)
        Label_expansion_tipo7.TabIndex = 165
        Label_expansion_tipo7.Text = "Tipo:"
        Label151.Cursor = System.Windows.Forms.Cursors.Default
        Label151.Location = New System.Drawing.Point(-17, 55)
        Label151.Name = "Label151"
        Label151.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label151.Size = New System.Drawing.Size(44, 16)
        Label151.TabIndex = 116
        Label151.Text = "97:"
        Label151.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label_expansion_unidad7.AutoSize = True
        Label_expansion_unidad7.Cursor = System.Windows.Forms.Cursors.Default
        Label_expansion_unidad7.Location = New System.Drawing.Point(186, 8)
        Label_expansion_unidad7.Name = "Label_expansion_unidad7"
        Label_expansion_unidad7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label_expansion_unidad7.Size = New System.Drawing.Size(84, 30)
        Label_expansion_unidad7.TabIndex = 109
        Label_expansion_unidad7.Text = "Unidad:"
        _Expansion_Name_96.AcceptsReturn = True
        _Expansion_Name_96.BackColor = System.Drawing.Color.White
        _Expansion_Name_96.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_96.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_96.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_96.Location = New System.Drawing.Point(29, 27)
        _Expansion_Name_96.MaxLength = 31
        _Expansion_Name_96.Name = "_Expansion_Name_96"
        _Expansion_Name_96.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_96.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_96.TabIndex = 92
        Label153.Cursor = System.Windows.Forms.Cursors.Default
        Label153.Location = New System.Drawing.Point(331, 148)
        Label153.Name = "Label153"
        Label153.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label153.Size = New System.Drawing.Size(44, 16)
        Label153.TabIndex = 480
        Label153.Text = "117:"
        Label153.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label154.Cursor = System.Windows.Forms.Cursors.Default
        Label154.Location = New System.Drawing.Point(-17, 377)
        Label154.Name = "Label154"
        Label154.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label154.Size = New System.Drawing.Size(44, 16)
        Label154.TabIndex = 456
        Label154.Text = "111:"
        Label154.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label155.Cursor = System.Windows.Forms.Cursors.Default
        Label155.Location = New System.Drawing.Point(-17, 354)
        Label155.Name = "Label155"
        Label155.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label155.Size = New System.Drawing.Size(44, 16)
        Label155.TabIndex = 449
        Label155.Text = "110:"
        Label155.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label156.Cursor = System.Windows.Forms.Cursors.Default
        Label156.Location = New System.Drawing.Point(331, 194)
        Label156.Name = "Label156"
        Label156.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label156.Size = New System.Drawing.Size(44, 16)
        Label156.TabIndex = 486
        Label156.Text = "119:"
        Label156.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label157.Cursor = System.Windows.Forms.Cursors.Default
        Label157.Location = New System.Drawing.Point(331, 170)
        Label157.Name = "Label157"
        Label157.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label157.Size = New System.Drawing.Size(44, 16)
        Label157.TabIndex = 487
        Label157.Text = "118:"
        Label157.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label158.Cursor = System.Windows.Forms.Cursors.Default
        Label158.Location = New System.Drawing.Point(-17, 331)
        Label158.Name = "Label158"
        Label158.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label158.Size = New System.Drawing.Size(44, 16)
        Label158.TabIndex = 443
        Label158.Text = "109:"
        Label158.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label159.Cursor = System.Windows.Forms.Cursors.Default
        Label159.Location = New System.Drawing.Point(-17, 309)
        Label159.Name = "Label159"
        Label159.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label159.Size = New System.Drawing.Size(44, 16)
        Label159.TabIndex = 444
        Label159.Text = "108:"
        Label159.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPageVistas
        '
        Me.TabPageVistas.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageVistas.Controls.Add(Me.AddChanelViewBut)
        Me.TabPageVistas.Controls.Add(Me.DesplazarCanalVistaArriba)
        Me.TabPageVistas.Controls.Add(Me.DesplazarCanalVistaAbajo)
        Me.TabPageVistas.Controls.Add(Me.LabelVistaEstaciones)
        Me.TabPageVistas.Controls.Add(Me.LabelVistaCanales)
        Me.TabPageVistas.Controls.Add(Me.LabelSeleccionadosVista)
        Me.TabPageVistas.Controls.Add(Me.ListEstacionesVistas)
        Me.TabPageVistas.Controls.Add(Me.ListCanalesVistas)
        Me.TabPageVistas.Controls.Add(Me.CanalesSeleccionadosVistas)
        Me.TabPageVistas.Controls.Add(Me.ButtonRemoveUserChannelGroup)
        Me.TabPageVistas.Controls.Add(Me.ButtonAddUserChannelGroup)
        Me.TabPageVistas.Controls.Add(Me.LabelTitleViews)
        Me.TabPageVistas.Controls.Add(Me.ComboUserDefinedChannelGroups)
        Me.TabPageVistas.Controls.Add(Me.DelChanelViewBut)
        Me.TabPageVistas.ForeColor = System.Drawing.Color.Black
        Me.TabPageVistas.Location = New System.Drawing.Point(4, 22)
        Me.TabPageVistas.Name = "TabPageVistas"
        Me.TabPageVistas.Size = New System.Drawing.Size(772, 466)
        Me.TabPageVistas.TabIndex = 2
        Me.TabPageVistas.Text = "Vistas"
        '
        'AddChanelViewBut
        '
        Me.AddChanelViewBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.AddChanelViewBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AddChanelViewBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.AddChanelViewBut.FlatAppearance.BorderSize = 0
        Me.AddChanelViewBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.AddChanelViewBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.AddChanelViewBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddChanelViewBut.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddChanelViewBut.ForeColor = System.Drawing.Color.White
        Me.AddChanelViewBut.Location = New System.Drawing.Point(246, 378)
        Me.AddChanelViewBut.Name = "AddChanelViewBut"
        Me.AddChanelViewBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AddChanelViewBut.Size = New System.Drawing.Size(230, 28)
        Me.AddChanelViewBut.TabIndex = 225
        Me.AddChanelViewBut.Text = "Añadir --->"
        Me.AddChanelViewBut.UseVisualStyleBackColor = False
        '
        'DesplazarCanalVistaArriba
        '
        Me.DesplazarCanalVistaArriba.BackColor = System.Drawing.Color.DodgerBlue
        Me.DesplazarCanalVistaArriba.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DesplazarCanalVistaArriba.Enabled = False
        Me.DesplazarCanalVistaArriba.FlatAppearance.BorderSize = 0
        Me.DesplazarCanalVistaArriba.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.DesplazarCanalVistaArriba.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.DesplazarCanalVistaArriba.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DesplazarCanalVistaArriba.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DesplazarCanalVistaArriba.ForeColor = System.Drawing.Color.White
        Me.DesplazarCanalVistaArriba.Location = New System.Drawing.Point(710, 134)
        Me.DesplazarCanalVistaArriba.Name = "DesplazarCanalVistaArriba"
        Me.DesplazarCanalVistaArriba.Size = New System.Drawing.Size(26, 25)
        Me.DesplazarCanalVistaArriba.TabIndex = 381
        Me.DesplazarCanalVistaArriba.Text = "↑"
        Me.DesplazarCanalVistaArriba.UseVisualStyleBackColor = False
        '
        'DesplazarCanalVistaAbajo
        '
        Me.DesplazarCanalVistaAbajo.BackColor = System.Drawing.Color.DodgerBlue
        Me.DesplazarCanalVistaAbajo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DesplazarCanalVistaAbajo.Enabled = False
        Me.DesplazarCanalVistaAbajo.FlatAppearance.BorderSize = 0
        Me.DesplazarCanalVistaAbajo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.DesplazarCanalVistaAbajo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.DesplazarCanalVistaAbajo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DesplazarCanalVistaAbajo.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DesplazarCanalVistaAbajo.ForeColor = System.Drawing.Color.White
        Me.DesplazarCanalVistaAbajo.Location = New System.Drawing.Point(710, 161)
        Me.DesplazarCanalVistaAbajo.Name = "DesplazarCanalVistaAbajo"
        Me.DesplazarCanalVistaAbajo.Size = New System.Drawing.Size(26, 25)
        Me.DesplazarCanalVistaAbajo.TabIndex = 380
        Me.DesplazarCanalVistaAbajo.Text = "↓"
        Me.DesplazarCanalVistaAbajo.UseVisualStyleBackColor = False
        '
        'LabelVistaEstaciones
        '
        Me.LabelVistaEstaciones.AutoSize = True
        Me.LabelVistaEstaciones.BackColor = System.Drawing.Color.Transparent
        Me.LabelVistaEstaciones.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelVistaEstaciones.Location = New System.Drawing.Point(13, 115)
        Me.LabelVistaEstaciones.Name = "LabelVistaEstaciones"
        Me.LabelVistaEstaciones.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelVistaEstaciones.Size = New System.Drawing.Size(115, 30)
        Me.LabelVistaEstaciones.TabIndex = 385
        Me.LabelVistaEstaciones.Text = "Estaciones:"
        '
        'LabelVistaCanales
        '
        Me.LabelVistaCanales.AutoSize = True
        Me.LabelVistaCanales.BackColor = System.Drawing.Color.Transparent
        Me.LabelVistaCanales.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelVistaCanales.Location = New System.Drawing.Point(246, 115)
        Me.LabelVistaCanales.Name = "LabelVistaCanales"
        Me.LabelVistaCanales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelVistaCanales.Size = New System.Drawing.Size(90, 30)
        Me.LabelVistaCanales.TabIndex = 386
        Me.LabelVistaCanales.Text = "Canales:"
        '
        'LabelSeleccionadosVista
        '
        Me.LabelSeleccionadosVista.AutoSize = True
        Me.LabelSeleccionadosVista.BackColor = System.Drawing.Color.Transparent
        Me.LabelSeleccionadosVista.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelSeleccionadosVista.Location = New System.Drawing.Point(480, 115)
        Me.LabelSeleccionadosVista.Name = "LabelSeleccionadosVista"
        Me.LabelSeleccionadosVista.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelSeleccionadosVista.Size = New System.Drawing.Size(225, 30)
        Me.LabelSeleccionadosVista.TabIndex = 387
        Me.LabelSeleccionadosVista.Text = "Canales seleccionados:"
        '
        'ListEstacionesVistas
        '
        Me.ListEstacionesVistas.BackColor = System.Drawing.Color.White
        Me.ListEstacionesVistas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListEstacionesVistas.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListEstacionesVistas.ForeColor = System.Drawing.Color.Black
        Me.ListEstacionesVistas.ItemHeight = 30
        Me.ListEstacionesVistas.Location = New System.Drawing.Point(12, 134)
        Me.ListEstacionesVistas.Name = "ListEstacionesVistas"
        Me.ListEstacionesVistas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListEstacionesVistas.ScrollAlwaysVisible = True
        Me.ListEstacionesVistas.Size = New System.Drawing.Size(230, 302)
        Me.ListEstacionesVistas.TabIndex = 382
        '
        'ListCanalesVistas
        '
        Me.ListCanalesVistas.BackColor = System.Drawing.Color.White
        Me.ListCanalesVistas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListCanalesVistas.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListCanalesVistas.ForeColor = System.Drawing.Color.Black
        Me.ListCanalesVistas.ItemHeight = 30
        Me.ListCanalesVistas.Location = New System.Drawing.Point(246, 134)
        Me.ListCanalesVistas.Name = "ListCanalesVistas"
        Me.ListCanalesVistas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListCanalesVistas.Size = New System.Drawing.Size(230, 242)
        Me.ListCanalesVistas.TabIndex = 383
        '
        'CanalesSeleccionadosVistas
        '
        Me.CanalesSeleccionadosVistas.BackColor = System.Drawing.Color.White
        Me.CanalesSeleccionadosVistas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanalesSeleccionadosVistas.Cursor = System.Windows.Forms.Cursors.Default
        Me.CanalesSeleccionadosVistas.ForeColor = System.Drawing.Color.Black
        Me.CanalesSeleccionadosVistas.ItemHeight = 30
        Me.CanalesSeleccionadosVistas.Location = New System.Drawing.Point(480, 134)
        Me.CanalesSeleccionadosVistas.Name = "CanalesSeleccionadosVistas"
        Me.CanalesSeleccionadosVistas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CanalesSeleccionadosVistas.Size = New System.Drawing.Size(230, 302)
        Me.CanalesSeleccionadosVistas.TabIndex = 384
        '
        'ButtonRemoveUserChannelGroup
        '
        Me.ButtonRemoveUserChannelGroup.BackColor = System.Drawing.Color.DodgerBlue
        Me.ButtonRemoveUserChannelGroup.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButtonRemoveUserChannelGroup.FlatAppearance.BorderSize = 0
        Me.ButtonRemoveUserChannelGroup.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.ButtonRemoveUserChannelGroup.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.ButtonRemoveUserChannelGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonRemoveUserChannelGroup.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRemoveUserChannelGroup.ForeColor = System.Drawing.Color.White
        Me.ButtonRemoveUserChannelGroup.Location = New System.Drawing.Point(532, 28)
        Me.ButtonRemoveUserChannelGroup.Name = "ButtonRemoveUserChannelGroup"
        Me.ButtonRemoveUserChannelGroup.Size = New System.Drawing.Size(25, 25)
        Me.ButtonRemoveUserChannelGroup.TabIndex = 379
        Me.ButtonRemoveUserChannelGroup.Text = "—"
        Me.ButtonRemoveUserChannelGroup.UseVisualStyleBackColor = False
        '
        'ButtonAddUserChannelGroup
        '
        Me.ButtonAddUserChannelGroup.BackColor = System.Drawing.Color.DodgerBlue
        Me.ButtonAddUserChannelGroup.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButtonAddUserChannelGroup.FlatAppearance.BorderSize = 0
        Me.ButtonAddUserChannelGroup.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.ButtonAddUserChannelGroup.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.ButtonAddUserChannelGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAddUserChannelGroup.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddUserChannelGroup.ForeColor = System.Drawing.Color.White
        Me.ButtonAddUserChannelGroup.Location = New System.Drawing.Point(504, 28)
        Me.ButtonAddUserChannelGroup.Name = "ButtonAddUserChannelGroup"
        Me.ButtonAddUserChannelGroup.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ButtonAddUserChannelGroup.Size = New System.Drawing.Size(25, 25)
        Me.ButtonAddUserChannelGroup.TabIndex = 378
        Me.ButtonAddUserChannelGroup.Text = "+"
        Me.ButtonAddUserChannelGroup.UseVisualStyleBackColor = False
        '
        'LabelTitleViews
        '
        Me.LabelTitleViews.Location = New System.Drawing.Point(75, 33)
        Me.LabelTitleViews.Name = "LabelTitleViews"
        Me.LabelTitleViews.Size = New System.Drawing.Size(187, 15)
        Me.LabelTitleViews.TabIndex = 377
        Me.LabelTitleViews.Text = "Vistas de canales:"
        Me.LabelTitleViews.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ComboUserDefinedChannelGroups
        '
        Me.ComboUserDefinedChannelGroups.BackColor = System.Drawing.Color.White
        Me.ComboUserDefinedChannelGroups.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboUserDefinedChannelGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUserDefinedChannelGroups.ForeColor = System.Drawing.Color.Black
        Me.ComboUserDefinedChannelGroups.Items.AddRange(New Object() {"Canales favoritos"})
        Me.ComboUserDefinedChannelGroups.Location = New System.Drawing.Point(266, 29)
        Me.ComboUserDefinedChannelGroups.Name = "ComboUserDefinedChannelGroups"
        Me.ComboUserDefinedChannelGroups.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboUserDefinedChannelGroups.Size = New System.Drawing.Size(235, 38)
        Me.ComboUserDefinedChannelGroups.TabIndex = 376
        '
        'DelChanelViewBut
        '
        Me.DelChanelViewBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.DelChanelViewBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DelChanelViewBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.DelChanelViewBut.FlatAppearance.BorderSize = 0
        Me.DelChanelViewBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.DelChanelViewBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.DelChanelViewBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DelChanelViewBut.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DelChanelViewBut.ForeColor = System.Drawing.Color.White
        Me.DelChanelViewBut.Location = New System.Drawing.Point(246, 408)
        Me.DelChanelViewBut.Name = "DelChanelViewBut"
        Me.DelChanelViewBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DelChanelViewBut.Size = New System.Drawing.Size(230, 28)
        Me.DelChanelViewBut.TabIndex = 226
        Me.DelChanelViewBut.Text = "<----- Eliminar"
        Me.DelChanelViewBut.UseVisualStyleBackColor = False
        '
        'TabPageSumas
        '
        Me.TabPageSumas.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageSumas.Controls.Add(Me.SumaDelBut)
        Me.TabPageSumas.Controls.Add(Me.SumaAddBut)
        Me.TabPageSumas.Controls.Add(Me.GeneracionInformesSuma)
        Me.TabPageSumas.Controls.Add(Me.RestaAddBut)
        Me.TabPageSumas.Controls.Add(Me.LabelSumaEstaciones)
        Me.TabPageSumas.Controls.Add(Me.LabelSumaCanales)
        Me.TabPageSumas.Controls.Add(Me.LabelSumaSuma)
        Me.TabPageSumas.Controls.Add(Me.LabelSumaName)
        Me.TabPageSumas.Controls.Add(Me.LabelSumaGrupo)
        Me.TabPageSumas.Controls.Add(Me.ListEstacionesSuma)
        Me.TabPageSumas.Controls.Add(Me.ListCanalesSuma)
        Me.TabPageSumas.Controls.Add(Me.CanalesSeleccionadosSumas)
        Me.TabPageSumas.Controls.Add(Me.SumaNombre)
        Me.TabPageSumas.Controls.Add(Me.SumaGrupo)
        Me.TabPageSumas.ForeColor = System.Drawing.Color.Black
        Me.TabPageSumas.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSumas.Name = "TabPageSumas"
        Me.TabPageSumas.Size = New System.Drawing.Size(772, 466)
        Me.TabPageSumas.TabIndex = 3
        Me.TabPageSumas.Text = "Sumas"
        '
        'SumaDelBut
        '
        Me.SumaDelBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.SumaDelBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SumaDelBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.SumaDelBut.FlatAppearance.BorderSize = 0
        Me.SumaDelBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.SumaDelBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.SumaDelBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SumaDelBut.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SumaDelBut.ForeColor = System.Drawing.Color.White
        Me.SumaDelBut.Location = New System.Drawing.Point(480, 407)
        Me.SumaDelBut.Name = "SumaDelBut"
        Me.SumaDelBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SumaDelBut.Size = New System.Drawing.Size(230, 28)
        Me.SumaDelBut.TabIndex = 240
        Me.SumaDelBut.Text = "<----- Eliminar"
        Me.SumaDelBut.UseVisualStyleBackColor = False
        '
        'SumaAddBut
        '
        Me.SumaAddBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.SumaAddBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SumaAddBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.SumaAddBut.FlatAppearance.BorderSize = 0
        Me.SumaAddBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.SumaAddBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.SumaAddBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SumaAddBut.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SumaAddBut.ForeColor = System.Drawing.Color.White
        Me.SumaAddBut.Location = New System.Drawing.Point(246, 376)
        Me.SumaAddBut.Name = "SumaAddBut"
        Me.SumaAddBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SumaAddBut.Size = New System.Drawing.Size(230, 28)
        Me.SumaAddBut.TabIndex = 235
        Me.SumaAddBut.Text = "Añadir como suma ----->"
        Me.SumaAddBut.UseVisualStyleBackColor = False
        '
        'GeneracionInformesSuma
        '
        Me.GeneracionInformesSuma.Controls.Add(Me.MinimosSuma)
        Me.GeneracionInformesSuma.Controls.Add(Me.SumaMinimos)
        Me.GeneracionInformesSuma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GeneracionInformesSuma.ForeColor = System.Drawing.Color.Black
        Me.GeneracionInformesSuma.Location = New System.Drawing.Point(372, 22)
        Me.GeneracionInformesSuma.Name = "GeneracionInformesSuma"
        Me.GeneracionInformesSuma.Size = New System.Drawing.Size(337, 65)
        Me.GeneracionInformesSuma.TabIndex = 242
        Me.GeneracionInformesSuma.TabStop = False
        Me.GeneracionInformesSuma.Text = "Generación de Informes"
        '
        'MinimosSuma
        '
        Me.MinimosSuma.AutoSize = True
        Me.MinimosSuma.BackColor = System.Drawing.Color.Transparent
        Me.MinimosSuma.FillColor = System.Drawing.Color.DodgerBlue
        Me.MinimosSuma.FillImage = Nothing
        Me.MinimosSuma.Location = New System.Drawing.Point(178, 32)
        Me.MinimosSuma.Name = "MinimosSuma"
        Me.MinimosSuma.Size = New System.Drawing.Size(226, 34)
        Me.MinimosSuma.TabIndex = 1
        Me.MinimosSuma.Text = "Mínimos de la Suma"
        Me.MinimosSuma.UseVisualStyleBackColor = True
        '
        'SumaMinimos
        '
        Me.SumaMinimos.AutoSize = True
        Me.SumaMinimos.BackColor = System.Drawing.Color.Transparent
        Me.SumaMinimos.Checked = True
        Me.SumaMinimos.FillColor = System.Drawing.Color.DodgerBlue
        Me.SumaMinimos.FillImage = Nothing
        Me.SumaMinimos.Location = New System.Drawing.Point(24, 32)
        Me.SumaMinimos.Name = "SumaMinimos"
        Me.SumaMinimos.Size = New System.Drawing.Size(204, 34)
        Me.SumaMinimos.TabIndex = 0
        Me.SumaMinimos.TabStop = True
        Me.SumaMinimos.Text = "Suma de Mínimos"
        Me.SumaMinimos.UseVisualStyleBackColor = True
        '
        'RestaAddBut
        '
        Me.RestaAddBut.BackColor = System.Drawing.Color.DodgerBlue
        Me.RestaAddBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RestaAddBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.RestaAddBut.FlatAppearance.BorderSize = 0
        Me.RestaAddBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.RestaAddBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.RestaAddBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RestaAddBut.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RestaAddBut.ForeColor = System.Drawing.Color.White
        Me.RestaAddBut.Location = New System.Drawing.Point(246, 407)
        Me.RestaAddBut.Name = "RestaAddBut"
        Me.RestaAddBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RestaAddBut.Size = New System.Drawing.Size(230, 28)
        Me.RestaAddBut.TabIndex = 241
        Me.RestaAddBut.Text = "Añadir como resta ----->"
        Me.RestaAddBut.UseVisualStyleBackColor = False
        '
        'LabelSumaEstaciones
        '
        Me.LabelSumaEstaciones.AutoSize = True
        Me.LabelSumaEstaciones.BackColor = System.Drawing.Color.Transparent
        Me.LabelSumaEstaciones.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelSumaEstaciones.Location = New System.Drawing.Point(13, 115)
        Me.LabelSumaEstaciones.Name = "LabelSumaEstaciones"
        Me.LabelSumaEstaciones.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelSumaEstaciones.Size = New System.Drawing.Size(115, 30)
        Me.LabelSumaEstaciones.TabIndex = 232
        Me.LabelSumaEstaciones.Text = "Estaciones:"
        '
        'LabelSumaCanales
        '
        Me.LabelSumaCanales.AutoSize = True
        Me.LabelSumaCanales.BackColor = System.Drawing.Color.Transparent
        Me.LabelSumaCanales.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelSumaCanales.Location = New System.Drawing.Point(246, 115)
        Me.LabelSumaCanales.Name = "LabelSumaCanales"
        Me.LabelSumaCanales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelSumaCanales.Size = New System.Drawing.Size(90, 30)
        Me.LabelSumaCanales.TabIndex = 233
        Me.LabelSumaCanales.Text = "Canales:"
        '
        'LabelSumaSuma
        '
        Me.LabelSumaSuma.AutoSize = True
        Me.LabelSumaSuma.BackColor = System.Drawing.Color.Transparent
        Me.LabelSumaSuma.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelSumaSuma.Location = New System.Drawing.Point(480, 115)
        Me.LabelSumaSuma.Name = "LabelSumaSuma"
        Me.LabelSumaSuma.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelSumaSuma.Size = New System.Drawing.Size(70, 30)
        Me.LabelSumaSuma.TabIndex = 234
        Me.LabelSumaSuma.Text = "Suma:"
        '
        'LabelSumaName
        '
        Me.LabelSumaName.BackColor = System.Drawing.Color.Transparent
        Me.LabelSumaName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelSumaName.Location = New System.Drawing.Point(31, 36)
        Me.LabelSumaName.Name = "LabelSumaName"
        Me.LabelSumaName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelSumaName.Size = New System.Drawing.Size(72, 15)
        Me.LabelSumaName.TabIndex = 238
        Me.LabelSumaName.Text = "Nombre:"
        Me.LabelSumaName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelSumaGrupo
        '
        Me.LabelSumaGrupo.BackColor = System.Drawing.Color.Transparent
        Me.LabelSumaGrupo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelSumaGrupo.Location = New System.Drawing.Point(31, 67)
        Me.LabelSumaGrupo.Name = "LabelSumaGrupo"
        Me.LabelSumaGrupo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelSumaGrupo.Size = New System.Drawing.Size(72, 15)
        Me.LabelSumaGrupo.TabIndex = 239
        Me.LabelSumaGrupo.Text = "Grupo:"
        Me.LabelSumaGrupo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ListEstacionesSuma
        '
        Me.ListEstacionesSuma.BackColor = System.Drawing.Color.White
        Me.ListEstacionesSuma.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListEstacionesSuma.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListEstacionesSuma.ForeColor = System.Drawing.Color.Black
        Me.ListEstacionesSuma.ItemHeight = 30
        Me.ListEstacionesSuma.Location = New System.Drawing.Point(12, 134)
        Me.ListEstacionesSuma.Name = "ListEstacionesSuma"
        Me.ListEstacionesSuma.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListEstacionesSuma.ScrollAlwaysVisible = True
        Me.ListEstacionesSuma.Size = New System.Drawing.Size(230, 302)
        Me.ListEstacionesSuma.TabIndex = 229
        '
        'ListCanalesSuma
        '
        Me.ListCanalesSuma.BackColor = System.Drawing.Color.White
        Me.ListCanalesSuma.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListCanalesSuma.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListCanalesSuma.ForeColor = System.Drawing.Color.Black
        Me.ListCanalesSuma.ItemHeight = 30
        Me.ListCanalesSuma.Location = New System.Drawing.Point(246, 134)
        Me.ListCanalesSuma.Name = "ListCanalesSuma"
        Me.ListCanalesSuma.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListCanalesSuma.Size = New System.Drawing.Size(230, 242)
        Me.ListCanalesSuma.TabIndex = 230
        '
        'CanalesSeleccionadosSumas
        '
        Me.CanalesSeleccionadosSumas.BackColor = System.Drawing.Color.White
        Me.CanalesSeleccionadosSumas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanalesSeleccionadosSumas.Cursor = System.Windows.Forms.Cursors.Default
        Me.CanalesSeleccionadosSumas.ForeColor = System.Drawing.Color.Black
        Me.CanalesSeleccionadosSumas.ItemHeight = 30
        Me.CanalesSeleccionadosSumas.Location = New System.Drawing.Point(480, 134)
        Me.CanalesSeleccionadosSumas.Name = "CanalesSeleccionadosSumas"
        Me.CanalesSeleccionadosSumas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CanalesSeleccionadosSumas.Size = New System.Drawing.Size(230, 272)
        Me.CanalesSeleccionadosSumas.TabIndex = 231
        '
        'SumaNombre
        '
        Me.SumaNombre.AcceptsReturn = True
        Me.SumaNombre.BackColor = System.Drawing.Color.White
        Me.SumaNombre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumaNombre.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SumaNombre.ForeColor = System.Drawing.Color.Black
        Me.SumaNombre.Location = New System.Drawing.Point(107, 31)
        Me.SumaNombre.MaxLength = 0
        Me.SumaNombre.Name = "SumaNombre"
        Me.SumaNombre.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SumaNombre.Size = New System.Drawing.Size(238, 35)
        Me.SumaNombre.TabIndex = 236
        '
        'SumaGrupo
        '
        Me.SumaGrupo.AcceptsReturn = True
        Me.SumaGrupo.BackColor = System.Drawing.Color.White
        Me.SumaGrupo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumaGrupo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SumaGrupo.ForeColor = System.Drawing.Color.Black
        Me.SumaGrupo.Location = New System.Drawing.Point(107, 62)
        Me.SumaGrupo.MaxLength = 0
        Me.SumaGrupo.Name = "SumaGrupo"
        Me.SumaGrupo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SumaGrupo.Size = New System.Drawing.Size(238, 35)
        Me.SumaGrupo.TabIndex = 237
        '
        'TabPageSinoptico
        '
        Me.TabPageSinoptico.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageSinoptico.Controls.Add(Me.SinopticComboBox)
        Me.TabPageSinoptico.Controls.Add(Me.ImagenBorrarFila)
        Me.TabPageSinoptico.Controls.Add(Me.LabelTags)
        Me.TabPageSinoptico.Controls.Add(Me.GridTags)
        Me.TabPageSinoptico.Controls.Add(Me.LabelSinoptic)
        Me.TabPageSinoptico.ForeColor = System.Drawing.Color.Black
        Me.TabPageSinoptico.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSinoptico.Name = "TabPageSinoptico"
        Me.TabPageSinoptico.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSinoptico.Size = New System.Drawing.Size(772, 466)
        Me.TabPageSinoptico.TabIndex = 7
        Me.TabPageSinoptico.Text = "Sinóptico"
        '
        'SinopticComboBox
        '
        Me.SinopticComboBox.BackColor = System.Drawing.Color.White
        Me.SinopticComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.SinopticComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SinopticComboBox.ForeColor = System.Drawing.Color.Black
        Me.SinopticComboBox.Location = New System.Drawing.Point(261, 33)
        Me.SinopticComboBox.Name = "SinopticComboBox"
        Me.SinopticComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SinopticComboBox.Size = New System.Drawing.Size(264, 38)
        Me.SinopticComboBox.TabIndex = 373
        '
        'ImagenBorrarFila
        '
        Me.ImagenBorrarFila.Image = CType(resources.GetObject("ImagenBorrarFila.Image"), System.Drawing.Image)
        Me.ImagenBorrarFila.Location = New System.Drawing.Point(718, 76)
        Me.ImagenBorrarFila.Name = "ImagenBorrarFila"
        Me.ImagenBorrarFila.Size = New System.Drawing.Size(11, 11)
        Me.ImagenBorrarFila.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImagenBorrarFila.TabIndex = 256
        Me.ImagenBorrarFila.TabStop = False
        Me.ImagenBorrarFila.Visible = False
        '
        'LabelTags
        '
        Me.LabelTags.AutoSize = True
        Me.LabelTags.BackColor = System.Drawing.Color.Transparent
        Me.LabelTags.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelTags.Location = New System.Drawing.Point(7, 76)
        Me.LabelTags.Name = "LabelTags"
        Me.LabelTags.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelTags.Size = New System.Drawing.Size(59, 30)
        Me.LabelTags.TabIndex = 255
        Me.LabelTags.Text = "Tags:"
        Me.LabelTags.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GridTags
        '
        Me.GridTags.AllowUserToResizeColumns = False
        Me.GridTags.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(52, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(52, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.GridTags.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.GridTags.BackgroundColor = System.Drawing.Color.White
        Me.GridTags.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.DodgerBlue
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridTags.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.GridTags.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridTags.ColumnHeadersVisible = False
        Me.GridTags.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnaNombre, Me.ColumnaTipo, Me.ColumnaEstacion, Me.ColumnaValor, Me.ColumnaDelete})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.DodgerBlue
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridTags.DefaultCellStyle = DataGridViewCellStyle3
        Me.GridTags.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.GridTags.GridColor = System.Drawing.Color.White
        Me.GridTags.Location = New System.Drawing.Point(2, 93)
        Me.GridTags.MultiSelect = False
        Me.GridTags.Name = "GridTags"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.DodgerBlue
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridTags.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.GridTags.RowHeadersVisible = False
        Me.GridTags.RowHeadersWidth = 30
        Me.GridTags.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.DodgerBlue
        Me.GridTags.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.GridTags.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.White
        Me.GridTags.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.GridTags.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.GridTags.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.White
        Me.GridTags.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.DodgerBlue
        Me.GridTags.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.GridTags.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridTags.Size = New System.Drawing.Size(747, 342)
        Me.GridTags.TabIndex = 254
        '
        'ColumnaNombre
        '
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.DodgerBlue
        Me.ColumnaNombre.DefaultCellStyle = DataGridViewCellStyle6
        Me.ColumnaNombre.HeaderText = "Nombre"
        Me.ColumnaNombre.MinimumWidth = 9
        Me.ColumnaNombre.Name = "ColumnaNombre"
        Me.ColumnaNombre.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColumnaNombre.Width = 220
        '
        'ColumnaTipo
        '
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.DodgerBlue
        Me.ColumnaTipo.DefaultCellStyle = DataGridViewCellStyle7
        Me.ColumnaTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ColumnaTipo.HeaderText = "Tipo"
        Me.ColumnaTipo.Items.AddRange(New Object() {"Identificador de Canal", "Activado/Desactivado", "Valor numérico"})
        Me.ColumnaTipo.MinimumWidth = 9
        Me.ColumnaTipo.Name = "ColumnaTipo"
        Me.ColumnaTipo.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColumnaTipo.Width = 160
        '
        'ColumnaEstacion
        '
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.DodgerBlue
        Me.ColumnaEstacion.DefaultCellStyle = DataGridViewCellStyle8
        Me.ColumnaEstacion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ColumnaEstacion.HeaderText = "Estacion"
        Me.ColumnaEstacion.MinimumWidth = 9
        Me.ColumnaEstacion.Name = "ColumnaEstacion"
        Me.ColumnaEstacion.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColumnaEstacion.Width = 130
        '
        'ColumnaValor
        '
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.DodgerBlue
        Me.ColumnaValor.DefaultCellStyle = DataGridViewCellStyle9
        Me.ColumnaValor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ColumnaValor.HeaderText = "Valor"
        Me.ColumnaValor.MinimumWidth = 9
        Me.ColumnaValor.Name = "ColumnaValor"
        Me.ColumnaValor.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColumnaValor.Width = 190
        '
        'ColumnaDelete
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle10.NullValue = "System.Drawing.Bitmap"
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.White
        Me.ColumnaDelete.DefaultCellStyle = DataGridViewCellStyle10
        Me.ColumnaDelete.HeaderText = ""
        Me.ColumnaDelete.MinimumWidth = 9
        Me.ColumnaDelete.Name = "ColumnaDelete"
        Me.ColumnaDelete.ReadOnly = True
        Me.ColumnaDelete.Width = 20
        '
        'LabelSinoptic
        '
        Me.LabelSinoptic.AutoSize = True
        Me.LabelSinoptic.BackColor = System.Drawing.Color.Transparent
        Me.LabelSinoptic.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelSinoptic.Location = New System.Drawing.Point(180, 37)
        Me.LabelSinoptic.Name = "LabelSinoptic"
        Me.LabelSinoptic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelSinoptic.Size = New System.Drawing.Size(104, 30)
        Me.LabelSinoptic.TabIndex = 252
        Me.LabelSinoptic.Text = "Sinóptico:"
        Me.LabelSinoptic.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPageEstadisticas
        '
        Me.TabPageEstadisticas.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageEstadisticas.Controls.Add(Me.LabelAvisoEsUnaEstimacion)
        Me.TabPageEstadisticas.Controls.Add(Me.LabelConsumoDatosPeriodo)
        Me.TabPageEstadisticas.Controls.Add(Me.BtnCommsLog)
        Me.TabPageEstadisticas.Controls.Add(Me.Panel_cargando_grafica_estadistica_estacion)
        Me.TabPageEstadisticas.Controls.Add(Me.GridEstadisticaEstacion)
        Me.TabPageEstadisticas.Controls.Add(Me.Label_dias_estadistica)
        Me.TabPageEstadisticas.Controls.Add(Me.TextBoxDiasEstadistica)
        Me.TabPageEstadisticas.Controls.Add(Me.Label_ultimos_estadistica)
        Me.TabPageEstadisticas.Controls.Add(Me.BtnExportarEstadistica)
        Me.TabPageEstadisticas.ForeColor = System.Drawing.Color.Black
        Me.TabPageEstadisticas.Location = New System.Drawing.Point(4, 22)
        Me.TabPageEstadisticas.Name = "TabPageEstadisticas"
        Me.TabPageEstadisticas.Size = New System.Drawing.Size(772, 466)
        Me.TabPageEstadisticas.TabIndex = 12
        Me.TabPageEstadisticas.Text = "Estadísticas"
        '
        'LabelAvisoEsUnaEstimacion
        '
        Me.LabelAvisoEsUnaEstimacion.BackColor = System.Drawing.Color.Transparent
        Me.LabelAvisoEsUnaEstimacion.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelAvisoEsUnaEstimacion.Location = New System.Drawing.Point(319, 441)
        Me.LabelAvisoEsUnaEstimacion.Name = "LabelAvisoEsUnaEstimacion"
        Me.LabelAvisoEsUnaEstimacion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelAvisoEsUnaEstimacion.Size = New System.Drawing.Size(421, 15)
        Me.LabelAvisoEsUnaEstimacion.TabIndex = 522
        Me.LabelAvisoEsUnaEstimacion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelConsumoDatosPeriodo
        '
        Me.LabelConsumoDatosPeriodo.BackColor = System.Drawing.Color.Transparent
        Me.LabelConsumoDatosPeriodo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelConsumoDatosPeriodo.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelConsumoDatosPeriodo.Location = New System.Drawing.Point(319, 426)
        Me.LabelConsumoDatosPeriodo.Name = "LabelConsumoDatosPeriodo"
        Me.LabelConsumoDatosPeriodo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelConsumoDatosPeriodo.Size = New System.Drawing.Size(421, 15)
        Me.LabelConsumoDatosPeriodo.TabIndex = 521
        Me.LabelConsumoDatosPeriodo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnCommsLog
        '
        Me.BtnCommsLog.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnCommsLog.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnCommsLog.FlatAppearance.BorderSize = 0
        Me.BtnCommsLog.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.BtnCommsLog.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.BtnCommsLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCommsLog.ForeColor = System.Drawing.Color.White
        Me.BtnCommsLog.Location = New System.Drawing.Point(9, 426)
        Me.BtnCommsLog.Name = "BtnCommsLog"
        Me.BtnCommsLog.Size = New System.Drawing.Size(98, 33)
        Me.BtnCommsLog.TabIndex = 520
        Me.BtnCommsLog.Text = "Comms log"
        Me.BtnCommsLog.UseVisualStyleBackColor = False
        Me.BtnCommsLog.Visible = False
        '
        'Panel_cargando_grafica_estadistica_estacion
        '
        Me.Panel_cargando_grafica_estadistica_estacion.Controls.Add(Me.Label31)
        Me.Panel_cargando_grafica_estadistica_estacion.Controls.Add(Me.PictureBox2)
        Me.Panel_cargando_grafica_estadistica_estacion.Location = New System.Drawing.Point(324, 211)
        Me.Panel_cargando_grafica_estadistica_estacion.Name = "Panel_cargando_grafica_estadistica_estacion"
        Me.Panel_cargando_grafica_estadistica_estacion.Size = New System.Drawing.Size(124, 44)
        Me.Panel_cargando_grafica_estadistica_estacion.TabIndex = 519
        Me.Panel_cargando_grafica_estadistica_estacion.Visible = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(42, 13)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(118, 30)
        Me.Label31.TabIndex = 69
        Me.Label31.Text = "Cargando..."
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(18, 13)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 68
        Me.PictureBox2.TabStop = False
        '
        'GridEstadisticaEstacion
        '
        Me.GridEstadisticaEstacion.AllowUserToAddRows = False
        Me.GridEstadisticaEstacion.AllowUserToDeleteRows = False
        Me.GridEstadisticaEstacion.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Black
        Me.GridEstadisticaEstacion.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.GridEstadisticaEstacion.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GridEstadisticaEstacion.BackgroundColor = System.Drawing.Color.White
        Me.GridEstadisticaEstacion.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.GridEstadisticaEstacion.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridEstadisticaEstacion.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.GridEstadisticaEstacion.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridEstadisticaEstacion.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.estadisticas_columna_uno, Me.estadisticas_columna_dos, Me.estadisticas_columna_tres, Me.estadisticas_columna_cuatro, Me.estadisticas_columna_cinco, Me.estadisticas_columna_seis, Me.estadisticas_columna_siete, Me.estadisticas_columna_ocho})
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridEstadisticaEstacion.DefaultCellStyle = DataGridViewCellStyle13
        Me.GridEstadisticaEstacion.GridColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GridEstadisticaEstacion.Location = New System.Drawing.Point(6, 43)
        Me.GridEstadisticaEstacion.MultiSelect = False
        Me.GridEstadisticaEstacion.Name = "GridEstadisticaEstacion"
        Me.GridEstadisticaEstacion.ReadOnly = True
        Me.GridEstadisticaEstacion.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridEstadisticaEstacion.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.GridEstadisticaEstacion.RowHeadersVisible = False
        Me.GridEstadisticaEstacion.RowHeadersWidth = 4
        Me.GridEstadisticaEstacion.RowTemplate.Height = 22
        Me.GridEstadisticaEstacion.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridEstadisticaEstacion.Size = New System.Drawing.Size(739, 379)
        Me.GridEstadisticaEstacion.TabIndex = 514
        '
        'estadisticas_columna_uno
        '
        Me.estadisticas_columna_uno.HeaderText = ""
        Me.estadisticas_columna_uno.MinimumWidth = 9
        Me.estadisticas_columna_uno.Name = "estadisticas_columna_uno"
        Me.estadisticas_columna_uno.ReadOnly = True
        '
        'estadisticas_columna_dos
        '
        Me.estadisticas_columna_dos.HeaderText = ""
        Me.estadisticas_columna_dos.MinimumWidth = 9
        Me.estadisticas_columna_dos.Name = "estadisticas_columna_dos"
        Me.estadisticas_columna_dos.ReadOnly = True
        '
        'estadisticas_columna_tres
        '
        Me.estadisticas_columna_tres.HeaderText = ""
        Me.estadisticas_columna_tres.MinimumWidth = 9
        Me.estadisticas_columna_tres.Name = "estadisticas_columna_tres"
        Me.estadisticas_columna_tres.ReadOnly = True
        '
        'estadisticas_columna_cuatro
        '
        Me.estadisticas_columna_cuatro.HeaderText = ""
        Me.estadisticas_columna_cuatro.MinimumWidth = 9
        Me.estadisticas_columna_cuatro.Name = "estadisticas_columna_cuatro"
        Me.estadisticas_columna_cuatro.ReadOnly = True
        '
        'estadisticas_columna_cinco
        '
        DataGridViewCellStyle15.NullValue = Nothing
        Me.estadisticas_columna_cinco.DefaultCellStyle = DataGridViewCellStyle15
        Me.estadisticas_columna_cinco.HeaderText = ""
        Me.estadisticas_columna_cinco.MinimumWidth = 9
        Me.estadisticas_columna_cinco.Name = "estadisticas_columna_cinco"
        Me.estadisticas_columna_cinco.ReadOnly = True
        '
        'estadisticas_columna_seis
        '
        Me.estadisticas_columna_seis.HeaderText = ""
        Me.estadisticas_columna_seis.MinimumWidth = 9
        Me.estadisticas_columna_seis.Name = "estadisticas_columna_seis"
        Me.estadisticas_columna_seis.ReadOnly = True
        '
        'estadisticas_columna_siete
        '
        Me.estadisticas_columna_siete.HeaderText = ""
        Me.estadisticas_columna_siete.MinimumWidth = 9
        Me.estadisticas_columna_siete.Name = "estadisticas_columna_siete"
        Me.estadisticas_columna_siete.ReadOnly = True
        '
        'estadisticas_columna_ocho
        '
        Me.estadisticas_columna_ocho.HeaderText = ""
        Me.estadisticas_columna_ocho.MinimumWidth = 9
        Me.estadisticas_columna_ocho.Name = "estadisticas_columna_ocho"
        Me.estadisticas_columna_ocho.ReadOnly = True
        '
        'Label_dias_estadistica
        '
        Me.Label_dias_estadistica.Location = New System.Drawing.Point(115, 16)
        Me.Label_dias_estadistica.Name = "Label_dias_estadistica"
        Me.Label_dias_estadistica.Size = New System.Drawing.Size(40, 15)
        Me.Label_dias_estadistica.TabIndex = 517
        Me.Label_dias_estadistica.Text = "días"
        Me.Label_dias_estadistica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDiasEstadistica
        '
        Me.TextBoxDiasEstadistica.BackColor = System.Drawing.Color.White
        Me.TextBoxDiasEstadistica.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxDiasEstadistica.ForeColor = System.Drawing.Color.Black
        Me.TextBoxDiasEstadistica.Location = New System.Drawing.Point(69, 13)
        Me.TextBoxDiasEstadistica.Name = "TextBoxDiasEstadistica"
        Me.TextBoxDiasEstadistica.Size = New System.Drawing.Size(38, 35)
        Me.TextBoxDiasEstadistica.TabIndex = 516
        Me.TextBoxDiasEstadistica.Text = "30"
        Me.TextBoxDiasEstadistica.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label_ultimos_estadistica
        '
        Me.Label_ultimos_estadistica.Location = New System.Drawing.Point(7, 16)
        Me.Label_ultimos_estadistica.Name = "Label_ultimos_estadistica"
        Me.Label_ultimos_estadistica.Size = New System.Drawing.Size(61, 15)
        Me.Label_ultimos_estadistica.TabIndex = 515
        Me.Label_ultimos_estadistica.Text = "Últimos"
        Me.Label_ultimos_estadistica.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnExportarEstadistica
        '
        Me.BtnExportarEstadistica.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnExportarEstadistica.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnExportarEstadistica.FlatAppearance.BorderSize = 0
        Me.BtnExportarEstadistica.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DodgerBlue
        Me.BtnExportarEstadistica.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DodgerBlue
        Me.BtnExportarEstadistica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnExportarEstadistica.ForeColor = System.Drawing.Color.Black
        Me.BtnExportarEstadistica.Location = New System.Drawing.Point(646, 11)
        Me.BtnExportarEstadistica.Name = "BtnExportarEstadistica"
        Me.BtnExportarEstadistica.Size = New System.Drawing.Size(98, 25)
        Me.BtnExportarEstadistica.TabIndex = 518
    End Sub

End Class
