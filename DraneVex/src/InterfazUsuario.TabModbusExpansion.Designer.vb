Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart9()
        TabCanalesExpansion_TabPageSelector2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        TabCanalesExpansion_TabPageSelector2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        TabCanalesExpansion_TabPageSelector2.ForeColor = System.Drawing.Color.Black
        TabCanalesExpansion_TabPageSelector2.Location = New System.Drawing.Point(70, 3)
        TabCanalesExpansion_TabPageSelector2.Name = "TabCanalesExpansion_TabPageSelector2"
        TabCanalesExpansion_TabPageSelector2.Size = New System.Drawing.Size(75, 40)
        TabCanalesExpansion_TabPageSelector2.TabIndex = 397
        TabCanalesExpansion_TabPageSelector2.Text = "32-63"
        TabCanalesExpansion_TabPageSelector2.UseVisualStyleBackColor = False
        '
        'TabCanalesExpansion_TabPageSelector3
        '
        TabCanalesExpansion_TabPageSelector3.AutoSize = True
        TabCanalesExpansion_TabPageSelector3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        TabCanalesExpansion_TabPageSelector3.BackColor = System.Drawing.Color.White
        TabCanalesExpansion_TabPageSelector3.FlatAppearance.BorderSize = 0
        TabCanalesExpansion_TabPageSelector3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        TabCanalesExpansion_TabPageSelector3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        TabCanalesExpansion_TabPageSelector3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        TabCanalesExpansion_TabPageSelector3.ForeColor = System.Drawing.Color.Black
        TabCanalesExpansion_TabPageSelector3.Location = New System.Drawing.Point(151, 3)
        TabCanalesExpansion_TabPageSelector3.Name = "TabCanalesExpansion_TabPageSelector3"
        TabCanalesExpansion_TabPageSelector3.Size = New System.Drawing.Size(76, 40)
        TabCanalesExpansion_TabPageSelector3.TabIndex = 398
        TabCanalesExpansion_TabPageSelector3.Text = "64-95"
        TabCanalesExpansion_TabPageSelector3.UseVisualStyleBackColor = False
        '
        'TabCanalesExpansion_TabPageSelector4
        '
        TabCanalesExpansion_TabPageSelector4.AutoSize = True
        TabCanalesExpansion_TabPageSelector4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        TabCanalesExpansion_TabPageSelector4.BackColor = System.Drawing.Color.White
        TabCanalesExpansion_TabPageSelector4.FlatAppearance.BorderSize = 0
        TabCanalesExpansion_TabPageSelector4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        TabCanalesExpansion_TabPageSelector4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        TabCanalesExpansion_TabPageSelector4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        TabCanalesExpansion_TabPageSelector4.ForeColor = System.Drawing.Color.Black
        TabCanalesExpansion_TabPageSelector4.Location = New System.Drawing.Point(233, 3)
        TabCanalesExpansion_TabPageSelector4.Name = "TabCanalesExpansion_TabPageSelector4"
        TabCanalesExpansion_TabPageSelector4.Size = New System.Drawing.Size(83, 40)
        TabCanalesExpansion_TabPageSelector4.TabIndex = 399
        TabCanalesExpansion_TabPageSelector4.Text = "96-127"
        TabCanalesExpansion_TabPageSelector4.UseVisualStyleBackColor = False
        '
        'Panel15
        '
        Panel15.Location = New System.Drawing.Point(715, 2)
        Panel15.Name = "Panel15"
        Panel15.Size = New System.Drawing.Size(10, 483)
        Panel15.TabIndex = 383
        '
        'Panel14
        '
        Panel14.Location = New System.Drawing.Point(27, 444)
        Panel14.Name = "Panel14"
        Panel14.Size = New System.Drawing.Size(870, 10)
        Panel14.TabIndex = 383
        '
        'Panel10
        '
        Panel10.Location = New System.Drawing.Point(18, 2)
        Panel10.Name = "Panel10"
        Panel10.Size = New System.Drawing.Size(10, 483)
        Panel10.TabIndex = 382
        '
        'TabCanalesExpansion
        '
        TabCanalesExpansion.Controls.Add(TabPage0_31)
        TabCanalesExpansion.Controls.Add(TabPage32_63)
        TabCanalesExpansion.Controls.Add(TabPage64_95)
        TabCanalesExpansion.Controls.Add(TabPage96_127)
        TabCanalesExpansion.ItemSize = New System.Drawing.Size(42, 18)
        TabCanalesExpansion.Location = New System.Drawing.Point(24, 9)
        TabCanalesExpansion.Name = "TabCanalesExpansion"
        TabCanalesExpansion.SelectedIndex = 0
        TabCanalesExpansion.Size = New System.Drawing.Size(700, 444)
        TabCanalesExpansion.TabIndex = 375
        '
        'TabPage0_31
        '
        TabPage0_31.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        TabPage0_31.Controls.Add(PanelExpansion1)
        TabPage0_31.Location = New System.Drawing.Point(4, 22)
        TabPage0_31.Name = "TabPage0_31"
        TabPage0_31.Size = New System.Drawing.Size(692, 418)
        TabPage0_31.TabIndex = 0
        TabPage0_31.Text = "0-31"
        '
        'PanelExpansion1
        '
        PanelExpansion1.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        PanelExpansion1.Controls.Add(PanelContenedorMB16_31)
        PanelExpansion1.Controls.Add(_Expansion_Unit_15)
        PanelExpansion1.Controls.Add(_Expansion_Name_15)
        PanelExpansion1.Controls.Add(_Expansion_Name_14)
        PanelExpansion1.Controls.Add(_Expansion_Unit_14)
        PanelExpansion1.Controls.Add(_Expansion_Unit_13)
        PanelExpansion1.Controls.Add(_Expansion_Name_13)
        PanelExpansion1.Controls.Add(_Expansion_Name_12)
        PanelExpansion1.Controls.Add(_Expansion_Unit_12)
        PanelExpansion1.Controls.Add(_Expansion_Name_11)
        PanelExpansion1.Controls.Add(_Expansion_Unit_11)
        PanelExpansion1.Controls.Add(_Expansion_Name_10)
        PanelExpansion1.Controls.Add(_Expansion_Unit_10)
        PanelExpansion1.Controls.Add(_Expansion_Name_9)
        PanelExpansion1.Controls.Add(_Expansion_Unit_9)
        PanelExpansion1.Controls.Add(_Expansion_Name_8)
        PanelExpansion1.Controls.Add(_Expansion_Unit_8)
        PanelExpansion1.Controls.Add(_Expansion_Unit_7)
        PanelExpansion1.Controls.Add(_Expansion_Name_7)
        PanelExpansion1.Controls.Add(_Expansion_Unit_6)
        PanelExpansion1.Controls.Add(_Expansion_Name_6)
        PanelExpansion1.Controls.Add(_Expansion_Unit_5)
        PanelExpansion1.Controls.Add(Label_expansion_nombre1)
        PanelExpansion1.Controls.Add(_LabelExpansion_6)
        PanelExpansion1.Controls.Add(_LabelExpansion_7)
        PanelExpansion1.Controls.Add(_Expansion_Name_5)
        PanelExpansion1.Controls.Add(_LabelExpansion_5)
        PanelExpansion1.Controls.Add(_LabelExpansion_8)
        PanelExpansion1.Controls.Add(_Expansion_Unit_4)
        PanelExpansion1.Controls.Add(_Expansion_Unit_3)
        PanelExpansion1.Controls.Add(_Expansion_Name_4)
        PanelExpansion1.Controls.Add(_Expansion_Name_3)
        PanelExpansion1.Controls.Add(_LabelExpansion_10)
        PanelExpansion1.Controls.Add(_LabelExpansion_3)
        PanelExpansion1.Controls.Add(_LabelExpansion_9)
        PanelExpansion1.Controls.Add(_LabelExpansion_4)
        PanelExpansion1.Controls.Add(_Expansion_Unit_2)
        PanelExpansion1.Controls.Add(_Expansion_Name_2)
        PanelExpansion1.Controls.Add(_LabelExpansion_2)
        PanelExpansion1.Controls.Add(_LabelExpansion_11)
        PanelExpansion1.Controls.Add(_Expansion_Unit_1)
        PanelExpansion1.Controls.Add(_Expansion_Name_1)
        PanelExpansion1.Controls.Add(_LabelExpansion_0)
        PanelExpansion1.Controls.Add(_Expansion_Unit_0)
        PanelExpansion1.Controls.Add(Label_expansion_tipo1)
        PanelExpansion1.Controls.Add(_LabelExpansion_1)
        PanelExpansion1.Controls.Add(Label_expansion_unidad1)
        PanelExpansion1.Controls.Add(_Expansion_Name_0)
        PanelExpansion1.Controls.Add(_LabelExpansion_15)
        PanelExpansion1.Controls.Add(_LabelExpansion_14)
        PanelExpansion1.Controls.Add(_LabelExpansion_13)
        PanelExpansion1.Controls.Add(_LabelExpansion_12)
        PanelExpansion1.Controls.Add(_Expansion_Type_15)
        PanelExpansion1.Controls.Add(_Expansion_Type_14)
        PanelExpansion1.Controls.Add(_Expansion_Type_13)
        PanelExpansion1.Controls.Add(_Expansion_Type_12)
        PanelExpansion1.Controls.Add(_Expansion_Type_11)
        PanelExpansion1.Controls.Add(_Expansion_Type_10)
        PanelExpansion1.Controls.Add(_Expansion_Type_9)
        PanelExpansion1.Controls.Add(_Expansion_Type_8)
        PanelExpansion1.Controls.Add(_Expansion_Type_7)
        PanelExpansion1.Controls.Add(_Expansion_Type_6)
        PanelExpansion1.Controls.Add(_Expansion_Type_5)
        PanelExpansion1.Controls.Add(_Expansion_Type_4)
        PanelExpansion1.Controls.Add(_Expansion_Type_3)
        PanelExpansion1.Controls.Add(_Expansion_Type_2)
        PanelExpansion1.Controls.Add(_Expansion_Type_1)
        PanelExpansion1.Controls.Add(_Expansion_Type_0)
        PanelExpansion1.Location = New System.Drawing.Point(8, 3)
        PanelExpansion1.Name = "PanelExpansion1"
        PanelExpansion1.Size = New System.Drawing.Size(847, 407)
        PanelExpansion1.TabIndex = 221
        '
        'PanelContenedorMB16_31
        '
        PanelContenedorMB16_31.Controls.Add(Label_expansion_nombre2)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_31)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_22)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_31)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_23)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_31)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_21)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_30)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_24)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_30)
        PanelContenedorMB16_31.Controls.Add(Label_expansion_unidad2)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_30)
        PanelContenedorMB16_31.Controls.Add(Label_expansion_tipo2)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_29)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_26)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_29)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_19)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_29)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_25)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_28)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_20)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_28)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_18)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_28)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_27)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_27)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_16)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_27)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_17)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_27)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_31)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_26)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_30)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_26)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_28)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_26)
        PanelContenedorMB16_31.Controls.Add(_LabelExpansion_29)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_25)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_16)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_25)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_16)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_25)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_16)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_24)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_17)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_24)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_17)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_24)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_17)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_23)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_18)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_23)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_18)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_23)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_18)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_22)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_19)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_22)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_19)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_22)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_19)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_21)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_20)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_21)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Unit_20)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Type_21)
        PanelContenedorMB16_31.Controls.Add(_Expansion_Name_20)
        PanelContenedorMB16_31.Location = New System.Drawing.Point(347, 5)
        PanelContenedorMB16_31.Name = "PanelContenedorMB16_31"
        PanelContenedorMB16_31.Size = New System.Drawing.Size(419, 403)
        PanelContenedorMB16_31.TabIndex = 522
        '
        'Label_expansion_nombre2
        '
        Label_expansion_nombre2.AutoSize = True
        Label_expansion_nombre2.Cursor = System.Windows.Forms.Cursors.Default
        Label_expansion_nombre2.Location = New System.Drawing.Point(28, 3)
        Label_expansion_nombre2.Name = "Label_expansion_nombre2"
        Label_expansion_nombre2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label_expansion_nombre2.Size = New System.Drawing.Size(93, 30)
        Label_expansion_nombre2.TabIndex = 438
        Label_expansion_nombre2.Text = "Nombre:"
        '
        '_Expansion_Name_31
        '
        _Expansion_Name_31.AcceptsReturn = True
        _Expansion_Name_31.BackColor = System.Drawing.Color.White
        _Expansion_Name_31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_31.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_31.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_31.Location = New System.Drawing.Point(31, 350)
        _Expansion_Name_31.MaxLength = 31
        _Expansion_Name_31.Name = "_Expansion_Name_31"
        _Expansion_Name_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_31.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_31.TabIndex = 518
        '
        '_LabelExpansion_22
        '
        _LabelExpansion_22.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_22.Location = New System.Drawing.Point(-16, 157)
        _LabelExpansion_22.Name = "_LabelExpansion_22"
        _LabelExpansion_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_22.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_22.TabIndex = 487
        _LabelExpansion_22.Text = "22:"
        _LabelExpansion_22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Unit_31
        '
        _Expansion_Unit_31.AcceptsReturn = True
        _Expansion_Unit_31.BackColor = System.Drawing.Color.White
        _Expansion_Unit_31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_31.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_31.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_31.Location = New System.Drawing.Point(196, 350)
        _Expansion_Unit_31.MaxLength = 20
        _Expansion_Unit_31.Name = "_Expansion_Unit_31"
        _Expansion_Unit_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_31.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_31.TabIndex = 519
        _Expansion_Unit_31.TabStop = False
        '
        '_LabelExpansion_23
        '
        _LabelExpansion_23.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_23.Location = New System.Drawing.Point(-16, 180)
        _LabelExpansion_23.Name = "_LabelExpansion_23"
        _LabelExpansion_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_23.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_23.TabIndex = 486
        _LabelExpansion_23.Text = "23:"
        _LabelExpansion_23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Type_31
        '
        _Expansion_Type_31.BackColor = System.Drawing.Color.White
        _Expansion_Type_31.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_31.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_31.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_31.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_31.Location = New System.Drawing.Point(235, 350)
        _Expansion_Type_31.Name = "_Expansion_Type_31"
        _Expansion_Type_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_31.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_31.TabIndex = 521
        '
        '_LabelExpansion_21
        '
        _LabelExpansion_21.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_21.Location = New System.Drawing.Point(-16, 136)
        _LabelExpansion_21.Name = "_LabelExpansion_21"
        _LabelExpansion_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_21.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_21.TabIndex = 480
        _LabelExpansion_21.Text = "21:"
        _LabelExpansion_21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Name_30
        '
        _Expansion_Name_30.AcceptsReturn = True
        _Expansion_Name_30.BackColor = System.Drawing.Color.White
        _Expansion_Name_30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_30.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_30.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_30.Location = New System.Drawing.Point(31, 328)
        _Expansion_Name_30.MaxLength = 31
        _Expansion_Name_30.Name = "_Expansion_Name_30"
        _Expansion_Name_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_30.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_30.TabIndex = 514
        '
        '_LabelExpansion_24
        '
        _LabelExpansion_24.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_24.Location = New System.Drawing.Point(-16, 201)
        _LabelExpansion_24.Name = "_LabelExpansion_24"
        _LabelExpansion_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_24.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_24.TabIndex = 492
        _LabelExpansion_24.Text = "24:"
        _LabelExpansion_24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Unit_30
        '
        _Expansion_Unit_30.AcceptsReturn = True
        _Expansion_Unit_30.BackColor = System.Drawing.Color.White
        _Expansion_Unit_30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_30.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_30.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_30.Location = New System.Drawing.Point(196, 328)
        _Expansion_Unit_30.MaxLength = 20
        _Expansion_Unit_30.Name = "_Expansion_Unit_30"
        _Expansion_Unit_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_30.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_30.TabIndex = 515
        _Expansion_Unit_30.TabStop = False
        '
        'Label_expansion_unidad2
        '
        Label_expansion_unidad2.AutoSize = True
        Label_expansion_unidad2.Cursor = System.Windows.Forms.Cursors.Default
        Label_expansion_unidad2.Location = New System.Drawing.Point(189, 3)
        Label_expansion_unidad2.Name = "Label_expansion_unidad2"
        Label_expansion_unidad2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label_expansion_unidad2.Size = New System.Drawing.Size(84, 30)
        Label_expansion_unidad2.TabIndex = 436
        Label_expansion_unidad2.Text = "Unidad:"
        '
        '_Expansion_Type_30
        '
        _Expansion_Type_30.BackColor = System.Drawing.Color.White
        _Expansion_Type_30.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_30.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_30.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_30.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_30.Location = New System.Drawing.Point(235, 328)
        _Expansion_Type_30.Name = "_Expansion_Type_30"
        _Expansion_Type_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_30.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_30.TabIndex = 517
        '
        'Label_expansion_tipo2
        '
        Label_expansion_tipo2.AutoSize = True
        Label_expansion_tipo2.Cursor = System.Windows.Forms.Cursors.Default
        Label_expansion_tipo2.Location = New System.Drawing.Point(233, 3)
        Label_expansion_tipo2.Name = "Label_expansion_tipo2"
        Label_expansion_tipo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label_expansion_tipo2.Size = New System.Drawing.Size(58, 30)
        Label_expansion_tipo2.TabIndex = 437
        Label_expansion_tipo2.Text = "Tipo:"
        '
        '_Expansion_Name_29
        '
        _Expansion_Name_29.AcceptsReturn = True
        _Expansion_Name_29.BackColor = System.Drawing.Color.White
        _Expansion_Name_29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_29.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_29.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_29.Location = New System.Drawing.Point(31, 306)
        _Expansion_Name_29.MaxLength = 31
        _Expansion_Name_29.Name = "_Expansion_Name_29"
        _Expansion_Name_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_29.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_29.TabIndex = 507
        '
        '_LabelExpansion_26
        '
        _LabelExpansion_26.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_26.Location = New System.Drawing.Point(-16, 245)
        _LabelExpansion_26.Name = "_LabelExpansion_26"
        _LabelExpansion_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_26.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_26.TabIndex = 498
        _LabelExpansion_26.Text = "26:"
        _LabelExpansion_26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Unit_29
        '
        _Expansion_Unit_29.AcceptsReturn = True
        _Expansion_Unit_29.BackColor = System.Drawing.Color.White
        _Expansion_Unit_29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_29.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_29.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_29.Location = New System.Drawing.Point(196, 306)
        _Expansion_Unit_29.MaxLength = 20
        _Expansion_Unit_29.Name = "_Expansion_Unit_29"
        _Expansion_Unit_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_29.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_29.TabIndex = 509
        _Expansion_Unit_29.TabStop = False
        '
        '_LabelExpansion_19
        '
        _LabelExpansion_19.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_19.Location = New System.Drawing.Point(-16, 92)
        _LabelExpansion_19.Name = "_LabelExpansion_19"
        _LabelExpansion_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_19.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_19.TabIndex = 475
        _LabelExpansion_19.Text = "19:"
        _LabelExpansion_19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Type_29
        '
        _Expansion_Type_29.BackColor = System.Drawing.Color.White
        _Expansion_Type_29.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_29.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_29.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_29.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_29.Location = New System.Drawing.Point(235, 306)
        _Expansion_Type_29.Name = "_Expansion_Type_29"
        _Expansion_Type_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_29.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_29.TabIndex = 513
        '
        '_LabelExpansion_25
        '
        _LabelExpansion_25.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_25.Location = New System.Drawing.Point(-16, 223)
        _LabelExpansion_25.Name = "_LabelExpansion_25"
        _LabelExpansion_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_25.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_25.TabIndex = 499
        _LabelExpansion_25.Text = "25:"
        _LabelExpansion_25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Name_28
        '
        _Expansion_Name_28.AcceptsReturn = True
        _Expansion_Name_28.BackColor = System.Drawing.Color.White
        _Expansion_Name_28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_28.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_28.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_28.Location = New System.Drawing.Point(31, 284)
        _Expansion_Name_28.MaxLength = 31
        _Expansion_Name_28.Name = "_Expansion_Name_28"
        _Expansion_Name_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_28.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_28.TabIndex = 506
        '
        '_LabelExpansion_20
        '
        _LabelExpansion_20.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_20.Location = New System.Drawing.Point(-16, 114)
        _LabelExpansion_20.Name = "_LabelExpansion_20"
        _LabelExpansion_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_20.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_20.TabIndex = 474
        _LabelExpansion_20.Text = "20:"
        _LabelExpansion_20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Unit_28
        '
        _Expansion_Unit_28.AcceptsReturn = True
        _Expansion_Unit_28.BackColor = System.Drawing.Color.White
        _Expansion_Unit_28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_28.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_28.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_28.Location = New System.Drawing.Point(196, 284)
        _Expansion_Unit_28.MaxLength = 20
        _Expansion_Unit_28.Name = "_Expansion_Unit_28"
        _Expansion_Unit_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_28.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_28.TabIndex = 508
        _Expansion_Unit_28.TabStop = False
        '
        '_LabelExpansion_18
        '
        _LabelExpansion_18.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_18.Location = New System.Drawing.Point(-16, 70)
        _LabelExpansion_18.Name = "_LabelExpansion_18"
        _LabelExpansion_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_18.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_18.TabIndex = 468
        _LabelExpansion_18.Text = "18:"
        _LabelExpansion_18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Type_28
        '
        _Expansion_Type_28.BackColor = System.Drawing.Color.White
        _Expansion_Type_28.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_28.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_28.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_28.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_28.Location = New System.Drawing.Point(235, 284)
        _Expansion_Type_28.Name = "_Expansion_Type_28"
        _Expansion_Type_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_28.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_28.TabIndex = 512
        '
        '_LabelExpansion_27
        '
        _LabelExpansion_27.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_27.Location = New System.Drawing.Point(-16, 268)
        _LabelExpansion_27.Name = "_LabelExpansion_27"
        _LabelExpansion_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_27.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_27.TabIndex = 504
        _LabelExpansion_27.Text = "27:"
        _LabelExpansion_27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Type_27
        '
        _Expansion_Type_27.BackColor = System.Drawing.Color.White
        _Expansion_Type_27.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_27.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_27.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_27.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_27.Location = New System.Drawing.Point(235, 262)
        _Expansion_Type_27.Name = "_Expansion_Type_27"
        _Expansion_Type_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_27.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_27.TabIndex = 505
        '
        '_LabelExpansion_16
        '
        _LabelExpansion_16.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_16.Location = New System.Drawing.Point(-16, 28)
        _LabelExpansion_16.Name = "_LabelExpansion_16"
        _LabelExpansion_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_16.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_16.TabIndex = 463
        _LabelExpansion_16.Text = "16:"
        _LabelExpansion_16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Unit_27
        '
        _Expansion_Unit_27.AcceptsReturn = True
        _Expansion_Unit_27.BackColor = System.Drawing.Color.White
        _Expansion_Unit_27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_27.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_27.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_27.Location = New System.Drawing.Point(196, 262)
        _Expansion_Unit_27.MaxLength = 20
        _Expansion_Unit_27.Name = "_Expansion_Unit_27"
        _Expansion_Unit_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_27.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_27.TabIndex = 503
        _Expansion_Unit_27.TabStop = False
        '
        '_LabelExpansion_17
        '
        _LabelExpansion_17.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_17.Location = New System.Drawing.Point(-16, 49)
        _LabelExpansion_17.Name = "_LabelExpansion_17"
        _LabelExpansion_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_17.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_17.TabIndex = 462
        _LabelExpansion_17.Text = "17:"
        _LabelExpansion_17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Name_27
        '
        _Expansion_Name_27.AcceptsReturn = True
        _Expansion_Name_27.BackColor = System.Drawing.Color.White
        _Expansion_Name_27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_27.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_27.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_27.Location = New System.Drawing.Point(31, 262)
        _Expansion_Name_27.MaxLength = 31
        _Expansion_Name_27.Name = "_Expansion_Name_27"
        _Expansion_Name_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_27.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_27.TabIndex = 502
        '
        '_LabelExpansion_31
        '
        _LabelExpansion_31.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_31.Location = New System.Drawing.Point(-16, 356)
        _LabelExpansion_31.Name = "_LabelExpansion_31"
        _LabelExpansion_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_31.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_31.TabIndex = 520
        _LabelExpansion_31.Text = "31:"
        _LabelExpansion_31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Type_26
        '
        _Expansion_Type_26.BackColor = System.Drawing.Color.White
        _Expansion_Type_26.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_26.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_26.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_26.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_26.Location = New System.Drawing.Point(235, 240)
        _Expansion_Type_26.Name = "_Expansion_Type_26"
        _Expansion_Type_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_26.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_26.TabIndex = 501
        '
        '_LabelExpansion_30
        '
        _LabelExpansion_30.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_30.Location = New System.Drawing.Point(-16, 334)
        _LabelExpansion_30.Name = "_LabelExpansion_30"
        _LabelExpansion_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_30.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_30.TabIndex = 516
        _LabelExpansion_30.Text = "30:"
        _LabelExpansion_30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Unit_26
        '
        _Expansion_Unit_26.AcceptsReturn = True
        _Expansion_Unit_26.BackColor = System.Drawing.Color.White
        _Expansion_Unit_26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_26.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_26.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_26.Location = New System.Drawing.Point(196, 240)
        _Expansion_Unit_26.MaxLength = 20
        _Expansion_Unit_26.Name = "_Expansion_Unit_26"
        _Expansion_Unit_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_26.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_26.TabIndex = 497
        _Expansion_Unit_26.TabStop = False
        '
        '_LabelExpansion_28
        '
        _LabelExpansion_28.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_28.Location = New System.Drawing.Point(-16, 290)
        _LabelExpansion_28.Name = "_LabelExpansion_28"
        _LabelExpansion_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_28.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_28.TabIndex = 511
        _LabelExpansion_28.Text = "28:"
        _LabelExpansion_28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Name_26
        '
        _Expansion_Name_26.AcceptsReturn = True
        _Expansion_Name_26.BackColor = System.Drawing.Color.White
        _Expansion_Name_26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_26.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_26.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_26.Location = New System.Drawing.Point(31, 240)
        _Expansion_Name_26.MaxLength = 31
        _Expansion_Name_26.Name = "_Expansion_Name_26"
        _Expansion_Name_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_26.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_26.TabIndex = 495
        '
        '_LabelExpansion_29
        '
        _LabelExpansion_29.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_29.Location = New System.Drawing.Point(-16, 312)
        _LabelExpansion_29.Name = "_LabelExpansion_29"
        _LabelExpansion_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_29.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_29.TabIndex = 510
        _LabelExpansion_29.Text = "29:"
        _LabelExpansion_29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Type_25
        '
        _Expansion_Type_25.BackColor = System.Drawing.Color.White
        _Expansion_Type_25.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_25.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_25.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_25.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_25.Location = New System.Drawing.Point(235, 218)
        _Expansion_Type_25.Name = "_Expansion_Type_25"
        _Expansion_Type_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_25.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_25.TabIndex = 500
        '
        '_Expansion_Type_16
        '
        _Expansion_Type_16.BackColor = System.Drawing.Color.White
        _Expansion_Type_16.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_16.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_16.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_16.Location = New System.Drawing.Point(235, 22)
        _Expansion_Type_16.Name = "_Expansion_Type_16"
        _Expansion_Type_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_16.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_16.TabIndex = 464
        '
        '_Expansion_Unit_25
        '
        _Expansion_Unit_25.AcceptsReturn = True
        _Expansion_Unit_25.BackColor = System.Drawing.Color.White
        _Expansion_Unit_25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_25.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_25.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_25.Location = New System.Drawing.Point(196, 218)
        _Expansion_Unit_25.MaxLength = 20
        _Expansion_Unit_25.Name = "_Expansion_Unit_25"
        _Expansion_Unit_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_25.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_25.TabIndex = 496
        _Expansion_Unit_25.TabStop = False
        '
        '_Expansion_Unit_16
        '
        _Expansion_Unit_16.AcceptsReturn = True
        _Expansion_Unit_16.BackColor = System.Drawing.Color.White
        _Expansion_Unit_16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_16.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_16.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_16.Location = New System.Drawing.Point(196, 22)
        _Expansion_Unit_16.MaxLength = 20
        _Expansion_Unit_16.Name = "_Expansion_Unit_16"
        _Expansion_Unit_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_16.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_16.TabIndex = 460
        _Expansion_Unit_16.TabStop = False
        '
        '_Expansion_Name_25
        '
        _Expansion_Name_25.AcceptsReturn = True
        _Expansion_Name_25.BackColor = System.Drawing.Color.White
        _Expansion_Name_25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_25.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_25.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_25.Location = New System.Drawing.Point(31, 218)
        _Expansion_Name_25.MaxLength = 31
        _Expansion_Name_25.Name = "_Expansion_Name_25"
        _Expansion_Name_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_25.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_25.TabIndex = 494
        '
        '_Expansion_Name_16
        '
        _Expansion_Name_16.AcceptsReturn = True
        _Expansion_Name_16.BackColor = System.Drawing.Color.White
        _Expansion_Name_16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_16.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_16.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_16.Location = New System.Drawing.Point(31, 22)
        _Expansion_Name_16.MaxLength = 31
        _Expansion_Name_16.Name = "_Expansion_Name_16"
        _Expansion_Name_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_16.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_16.TabIndex = 458
        '
        '_Expansion_Type_24
        '
        _Expansion_Type_24.BackColor = System.Drawing.Color.White
        _Expansion_Type_24.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_24.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_24.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_24.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_24.Location = New System.Drawing.Point(235, 196)
        _Expansion_Type_24.Name = "_Expansion_Type_24"
        _Expansion_Type_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_24.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_24.TabIndex = 493
        '
        '_Expansion_Type_17
        '
        _Expansion_Type_17.BackColor = System.Drawing.Color.White
        _Expansion_Type_17.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_17.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_17.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_17.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_17.Location = New System.Drawing.Point(235, 43)
        _Expansion_Type_17.Name = "_Expansion_Type_17"
        _Expansion_Type_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_17.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_17.TabIndex = 465
        '
        '_Expansion_Unit_24
        '
        _Expansion_Unit_24.AcceptsReturn = True
        _Expansion_Unit_24.BackColor = System.Drawing.Color.White
        _Expansion_Unit_24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_24.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_24.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_24.Location = New System.Drawing.Point(196, 196)
        _Expansion_Unit_24.MaxLength = 20
        _Expansion_Unit_24.Name = "_Expansion_Unit_24"
        _Expansion_Unit_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_24.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_24.TabIndex = 491
        _Expansion_Unit_24.TabStop = False
        '
        '_Expansion_Unit_17
        '
        _Expansion_Unit_17.AcceptsReturn = True
        _Expansion_Unit_17.BackColor = System.Drawing.Color.White
        _Expansion_Unit_17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_17.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_17.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_17.Location = New System.Drawing.Point(196, 43)
        _Expansion_Unit_17.MaxLength = 20
        _Expansion_Unit_17.Name = "_Expansion_Unit_17"
        _Expansion_Unit_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_17.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_17.TabIndex = 461
        _Expansion_Unit_17.TabStop = False
        '
        '_Expansion_Name_24
        '
        _Expansion_Name_24.AcceptsReturn = True
        _Expansion_Name_24.BackColor = System.Drawing.Color.White
        _Expansion_Name_24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_24.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_24.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_24.Location = New System.Drawing.Point(31, 196)
        _Expansion_Name_24.MaxLength = 31
        _Expansion_Name_24.Name = "_Expansion_Name_24"
        _Expansion_Name_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_24.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_24.TabIndex = 490
        '
        '_Expansion_Name_17
        '
        _Expansion_Name_17.AcceptsReturn = True
        _Expansion_Name_17.BackColor = System.Drawing.Color.White
        _Expansion_Name_17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_17.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_17.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_17.Location = New System.Drawing.Point(31, 43)
        _Expansion_Name_17.MaxLength = 31
        _Expansion_Name_17.Name = "_Expansion_Name_17"
        _Expansion_Name_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_17.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_17.TabIndex = 459
        '
        '_Expansion_Type_23
        '
        _Expansion_Type_23.BackColor = System.Drawing.Color.White
        _Expansion_Type_23.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_23.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_23.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_23.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_23.Location = New System.Drawing.Point(235, 174)
        _Expansion_Type_23.Name = "_Expansion_Type_23"
        _Expansion_Type_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_23.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_23.TabIndex = 489
        '
        '_Expansion_Type_18
        '
        _Expansion_Type_18.BackColor = System.Drawing.Color.White
        _Expansion_Type_18.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_18.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_18.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_18.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_18.Location = New System.Drawing.Point(235, 64)
        _Expansion_Type_18.Name = "_Expansion_Type_18"
        _Expansion_Type_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_18.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_18.TabIndex = 469
        '
        '_Expansion_Unit_23
        '
        _Expansion_Unit_23.AcceptsReturn = True
        _Expansion_Unit_23.BackColor = System.Drawing.Color.White
        _Expansion_Unit_23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_23.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_23.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_23.Location = New System.Drawing.Point(196, 174)
        _Expansion_Unit_23.MaxLength = 20
        _Expansion_Unit_23.Name = "_Expansion_Unit_23"
        _Expansion_Unit_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_23.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_23.TabIndex = 485
        _Expansion_Unit_23.TabStop = False
        '
        '_Expansion_Unit_18
        '
        _Expansion_Unit_18.AcceptsReturn = True
        _Expansion_Unit_18.BackColor = System.Drawing.Color.White
        _Expansion_Unit_18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_18.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_18.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_18.Location = New System.Drawing.Point(196, 64)
        _Expansion_Unit_18.MaxLength = 20
        _Expansion_Unit_18.Name = "_Expansion_Unit_18"
        _Expansion_Unit_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_18.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_18.TabIndex = 467
        _Expansion_Unit_18.TabStop = False
        '
        '_Expansion_Name_23
        '
        _Expansion_Name_23.AcceptsReturn = True
        _Expansion_Name_23.BackColor = System.Drawing.Color.White
        _Expansion_Name_23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_23.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_23.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_23.Location = New System.Drawing.Point(31, 174)
        _Expansion_Name_23.MaxLength = 31
        _Expansion_Name_23.Name = "_Expansion_Name_23"
        _Expansion_Name_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_23.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_23.TabIndex = 483
        '
        '_Expansion_Name_18
        '
        _Expansion_Name_18.AcceptsReturn = True
        _Expansion_Name_18.BackColor = System.Drawing.Color.White
        _Expansion_Name_18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_18.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_18.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_18.Location = New System.Drawing.Point(31, 64)
        _Expansion_Name_18.MaxLength = 31
        _Expansion_Name_18.Name = "_Expansion_Name_18"
        _Expansion_Name_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_18.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_18.TabIndex = 466
        '
        '_Expansion_Type_22
        '
        _Expansion_Type_22.BackColor = System.Drawing.Color.White
        _Expansion_Type_22.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_22.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_22.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_22.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_22.Location = New System.Drawing.Point(235, 152)
        _Expansion_Type_22.Name = "_Expansion_Type_22"
        _Expansion_Type_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_22.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_22.TabIndex = 488
        '
        '_Expansion_Type_19
        '
        _Expansion_Type_19.BackColor = System.Drawing.Color.White
        _Expansion_Type_19.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_19.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_19.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_19.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_19.Location = New System.Drawing.Point(235, 86)
        _Expansion_Type_19.Name = "_Expansion_Type_19"
        _Expansion_Type_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_19.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_19.TabIndex = 476
        '
        '_Expansion_Unit_22
        '
        _Expansion_Unit_22.AcceptsReturn = True
        _Expansion_Unit_22.BackColor = System.Drawing.Color.White
        _Expansion_Unit_22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_22.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_22.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_22.Location = New System.Drawing.Point(196, 152)
        _Expansion_Unit_22.MaxLength = 20
        _Expansion_Unit_22.Name = "_Expansion_Unit_22"
        _Expansion_Unit_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_22.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_22.TabIndex = 484
        _Expansion_Unit_22.TabStop = False
        '
        '_Expansion_Unit_19
        '
        _Expansion_Unit_19.AcceptsReturn = True
        _Expansion_Unit_19.BackColor = System.Drawing.Color.White
        _Expansion_Unit_19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_19.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_19.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_19.Location = New System.Drawing.Point(196, 86)
        _Expansion_Unit_19.MaxLength = 20
        _Expansion_Unit_19.Name = "_Expansion_Unit_19"
        _Expansion_Unit_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_19.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_19.TabIndex = 472
        _Expansion_Unit_19.TabStop = False
        '
        '_Expansion_Name_22
        '
        _Expansion_Name_22.AcceptsReturn = True
        _Expansion_Name_22.BackColor = System.Drawing.Color.White
        _Expansion_Name_22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_22.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_22.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_22.Location = New System.Drawing.Point(31, 152)
    End Sub

End Class
