Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart14()
        Me._Expansion_Name_68.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_68.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_68.TabIndex = 382
        Me._Expansion_Name_67.AcceptsReturn = True
        Me._Expansion_Name_67.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_67.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_67.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_67.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_67.Location = New System.Drawing.Point(29, 96)
        Me._Expansion_Name_67.MaxLength = 31
        Me._Expansion_Name_67.Name = "_Expansion_Name_67"
        Me._Expansion_Name_67.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_67.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_67.TabIndex = 381
        Me.Label57.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label57.Location = New System.Drawing.Point(-17, 263)
        Me.Label57.Name = "Label57"
        Me.Label57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label57.Size = New System.Drawing.Size(44, 16)
        Me.Label57.TabIndex = 423
        Me.Label57.Text = "74:"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label58.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label58.Location = New System.Drawing.Point(-17, 102)
        Me.Label58.Name = "Label58"
        Me.Label58.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label58.Size = New System.Drawing.Size(44, 16)
        Me.Label58.TabIndex = 388
        Me.Label58.Text = "67:"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label59.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label59.Location = New System.Drawing.Point(331, 286)
        Me.Label59.Name = "Label59"
        Me.Label59.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label59.Size = New System.Drawing.Size(44, 16)
        Me.Label59.TabIndex = 504
        Me.Label59.Text = "91:"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label60.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label60.Location = New System.Drawing.Point(-17, 240)
        Me.Label60.Name = "Label60"
        Me.Label60.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label60.Size = New System.Drawing.Size(44, 16)
        Me.Label60.TabIndex = 424
        Me.Label60.Text = "73:"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label61.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label61.Location = New System.Drawing.Point(-17, 125)
        Me.Label61.Name = "Label61"
        Me.Label61.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label61.Size = New System.Drawing.Size(44, 16)
        Me.Label61.TabIndex = 387
        Me.Label61.Text = "68:"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._Expansion_Type_66.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_66.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_66.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_66.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_66.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_66.Location = New System.Drawing.Point(233, 73)
        Me._Expansion_Type_66.Name = "_Expansion_Type_66"
        Me._Expansion_Type_66.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_66.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_66.TabIndex = 380
        Me.Label62.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label62.Location = New System.Drawing.Point(331, 78)
        Me.Label62.Name = "Label62"
        Me.Label62.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label62.Size = New System.Drawing.Size(44, 16)
        Me.Label62.TabIndex = 468
        Me.Label62.Text = "82:"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._Expansion_Unit_66.AcceptsReturn = True
        Me._Expansion_Unit_66.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_66.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_66.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_66.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_66.Location = New System.Drawing.Point(194, 73)
        Me._Expansion_Unit_66.MaxLength = 20
        Me._Expansion_Unit_66.Name = "_Expansion_Unit_66"
        Me._Expansion_Unit_66.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_66.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_66.TabIndex = 376
        Me._Expansion_Unit_66.TabStop = False
        Me._Expansion_Name_66.AcceptsReturn = True
        Me._Expansion_Name_66.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_66.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_66.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_66.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_66.Location = New System.Drawing.Point(29, 73)
        Me._Expansion_Name_66.MaxLength = 31
        Me._Expansion_Name_66.Name = "_Expansion_Name_66"
        Me._Expansion_Name_66.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_66.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_66.TabIndex = 375
        Me.Label63.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label63.Location = New System.Drawing.Point(-17, 78)
        Me.Label63.Name = "Label63"
        Me.Label63.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label63.Size = New System.Drawing.Size(44, 16)
        Me.Label63.TabIndex = 378
        Me.Label63.Text = "66:"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._Expansion_Type_65.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_65.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_65.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_65.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_65.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_65.Location = New System.Drawing.Point(233, 50)
        Me._Expansion_Type_65.Name = "_Expansion_Type_65"
        Me._Expansion_Type_65.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_65.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_65.TabIndex = 374
        Me.Label64.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label64.Location = New System.Drawing.Point(331, 125)
        Me.Label64.Name = "Label64"
        Me.Label64.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label64.Size = New System.Drawing.Size(44, 16)
        Me.Label64.TabIndex = 474
        Me.Label64.Text = "84:"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._Expansion_Type_64.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_64.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_64.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_64.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_64.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_64.Location = New System.Drawing.Point(233, 27)
        Me._Expansion_Type_64.Name = "_Expansion_Type_64"
        Me._Expansion_Type_64.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_64.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_64.TabIndex = 373
        Me.Label65.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label65.Location = New System.Drawing.Point(331, 240)
        Me.Label65.Name = "Label65"
        Me.Label65.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label65.Size = New System.Drawing.Size(44, 16)
        Me.Label65.TabIndex = 499
        Me.Label65.Text = "89:"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label66.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label66.Location = New System.Drawing.Point(-17, 286)
        Me.Label66.Name = "Label66"
        Me.Label66.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label66.Size = New System.Drawing.Size(44, 16)
        Me.Label66.TabIndex = 432
        Me.Label66.Text = "75:"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label67.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label67.Location = New System.Drawing.Point(331, 102)
        Me.Label67.Name = "Label67"
        Me.Label67.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label67.Size = New System.Drawing.Size(44, 16)
        Me.Label67.TabIndex = 475
        Me.Label67.Text = "83:"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._Expansion_Unit_65.AcceptsReturn = True
        Me._Expansion_Unit_65.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_65.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_65.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_65.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_65.Location = New System.Drawing.Point(194, 50)
        Me._Expansion_Unit_65.MaxLength = 20
        Me._Expansion_Unit_65.Name = "_Expansion_Unit_65"
        Me._Expansion_Unit_65.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_65.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_65.TabIndex = 101
        Me._Expansion_Unit_65.TabStop = False
        Me.Label68.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label68.Location = New System.Drawing.Point(331, 263)
        Me.Label68.Name = "Label68"
        Me.Label68.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label68.Size = New System.Drawing.Size(44, 16)
        Me.Label68.TabIndex = 498
        Me.Label68.Text = "90:"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._Expansion_Name_65.AcceptsReturn = True
        Me._Expansion_Name_65.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_65.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_65.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_65.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_65.Location = New System.Drawing.Point(29, 50)
        Me._Expansion_Name_65.MaxLength = 31
        Me._Expansion_Name_65.Name = "_Expansion_Name_65"
        Me._Expansion_Name_65.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_65.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_65.TabIndex = 93
        Me.Label_expansion_nombre6.AutoSize = True
        Me.Label_expansion_nombre6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_expansion_nombre6.Location = New System.Drawing.Point(375, 8)
        Me.Label_expansion_nombre6.Name = "Label_expansion_nombre6"
        Me.Label_expansion_nombre6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_expansion_nombre6.Size = New System.Drawing.Size(93, 30)
        Me.Label_expansion_nombre6.TabIndex = 438
        Me.Label_expansion_nombre6.Text = "Nombre:"
        Me.Label_expansion_tipo6.AutoSize = True
        Me.Label_expansion_tipo6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_expansion_tipo6.Location = New System.Drawing.Point(580, 8)
        Me.Label_expansion_tipo6.Name = "Label_expansion_tipo6"
        Me.Label_expansion_tipo6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_expansion_tipo6.Size = New System.Drawing.Size(58, 30)
        Me.Label_expansion_tipo6.TabIndex = 437
        Me.Label_expansion_tipo6.Text = "Tipo:"
        Me.Label_expansion_unidad6.AutoSize = True
        Me.Label_expansion_unidad6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_expansion_unidad6.Location = New System.Drawing.Point(536, 8)
        Me.Label_expansion_unidad6.Name = "Label_expansion_unidad6"
        Me.Label_expansion_unidad6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_expansion_unidad6.Size = New System.Drawing.Size(84, 30)
        Me.Label_expansion_unidad6.TabIndex = 436
        Me.Label_expansion_unidad6.Text = "Unidad:"
        Me._LabelExpansion_64.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelExpansion_64.Location = New System.Drawing.Point(-17, 32)
        Me._LabelExpansion_64.Name = "_LabelExpansion_64"
        Me._LabelExpansion_64.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelExpansion_64.Size = New System.Drawing.Size(44, 16)
        Me._LabelExpansion_64.TabIndex = 117
        Me._LabelExpansion_64.Text = "64:"
        Me._LabelExpansion_64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label73.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label73.Location = New System.Drawing.Point(331, 217)
        Me.Label73.Name = "Label73"
        Me.Label73.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label73.Size = New System.Drawing.Size(44, 16)
        Me.Label73.TabIndex = 492
        Me.Label73.Text = "88:"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._Expansion_Unit_64.AcceptsReturn = True
        Me._Expansion_Unit_64.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_64.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_64.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_64.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_64.Location = New System.Drawing.Point(194, 27)
        Me._Expansion_Unit_64.MaxLength = 20
        Me._Expansion_Unit_64.Name = "_Expansion_Unit_64"
        Me._Expansion_Unit_64.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_64.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_64.TabIndex = 100
        Me._Expansion_Unit_64.TabStop = False
        Me.Label_expansion_tipo5.AutoSize = True
        Me.Label_expansion_tipo5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_expansion_tipo5.Location = New System.Drawing.Point(231, 8)
        Me.Label_expansion_tipo5.Name = "Label_expansion_tipo5"
        Me.Label_expansion_tipo5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_expansion_tipo5.Size = New System.Drawing.Size(58, 30)
        Me.Label_expansion_tipo5.TabIndex = 165
        Me.Label_expansion_tipo5.Text = "Tipo:"
        Me.Label75.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label75.Location = New System.Drawing.Point(-17, 55)
        Me.Label75.Name = "Label75"
        Me.Label75.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label75.Size = New System.Drawing.Size(44, 16)
        Me.Label75.TabIndex = 116
        Me.Label75.Text = "65:"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_expansion_unidad5.AutoSize = True
        Me.Label_expansion_unidad5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_expansion_unidad5.Location = New System.Drawing.Point(186, 8)
        Me.Label_expansion_unidad5.Name = "Label_expansion_unidad5"
        Me.Label_expansion_unidad5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_expansion_unidad5.Size = New System.Drawing.Size(84, 30)
        Me.Label_expansion_unidad5.TabIndex = 109
        Me.Label_expansion_unidad5.Text = "Unidad:"
        Me._Expansion_Name_64.AcceptsReturn = True
        Me._Expansion_Name_64.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_64.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_64.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_64.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_64.Location = New System.Drawing.Point(29, 27)
        Me._Expansion_Name_64.MaxLength = 31
        Me._Expansion_Name_64.Name = "_Expansion_Name_64"
        Me._Expansion_Name_64.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_64.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_64.TabIndex = 92
        Me.Label77.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label77.Location = New System.Drawing.Point(331, 148)
        Me.Label77.Name = "Label77"
        Me.Label77.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label77.Size = New System.Drawing.Size(44, 16)
        Me.Label77.TabIndex = 480
        Me.Label77.Text = "85:"
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label78.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label78.Location = New System.Drawing.Point(-17, 377)
        Me.Label78.Name = "Label78"
        Me.Label78.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label78.Size = New System.Drawing.Size(44, 16)
        Me.Label78.TabIndex = 456
        Me.Label78.Text = "79:"
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label79.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label79.Location = New System.Drawing.Point(-17, 354)
        Me.Label79.Name = "Label79"
        Me.Label79.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label79.Size = New System.Drawing.Size(44, 16)
        Me.Label79.TabIndex = 449
        Me.Label79.Text = "78:"
        Me.Label79.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label80.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label80.Location = New System.Drawing.Point(331, 194)
        Me.Label80.Name = "Label80"
        Me.Label80.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label80.Size = New System.Drawing.Size(44, 16)
        Me.Label80.TabIndex = 486
        Me.Label80.Text = "87:"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label81.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label81.Location = New System.Drawing.Point(331, 170)
        Me.Label81.Name = "Label81"
        Me.Label81.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label81.Size = New System.Drawing.Size(44, 16)
        Me.Label81.TabIndex = 487
        Me.Label81.Text = "86:"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label82.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label82.Location = New System.Drawing.Point(-17, 331)
        Me.Label82.Name = "Label82"
        Me.Label82.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label82.Size = New System.Drawing.Size(44, 16)
        Me.Label82.TabIndex = 443
        Me.Label82.Text = "77:"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label83.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label83.Location = New System.Drawing.Point(-17, 309)
        Me.Label83.Name = "Label83"
        Me.Label83.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label83.Size = New System.Drawing.Size(44, 16)
        Me.Label83.TabIndex = 444
        Me.Label83.Text = "76:"
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TabPage96_127.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPage96_127.Controls.Add(Me.PanelExpansion4)
        Me.TabPage96_127.Location = New System.Drawing.Point(4, 22)
        Me.TabPage96_127.Name = "TabPage96_127"
        Me.TabPage96_127.Size = New System.Drawing.Size(692, 418)
        Me.TabPage96_127.TabIndex = 3
        Me.TabPage96_127.Text = "96-127"
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_127)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_127)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_127)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_126)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_126)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_126)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_125)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_125)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_125)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_124)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_124)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_124)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_123)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_123)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_123)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_122)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_122)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_122)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_121)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_121)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_121)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_120)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_120)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_120)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_119)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_119)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_119)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_118)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_118)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_118)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_117)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_117)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_117)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_116)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_116)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_116)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_115)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_115)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_115)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_114)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_114)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_114)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_113)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_113)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_113)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_112)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_112)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_112)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_111)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_111)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_111)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_110)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_110)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_110)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_109)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_109)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_109)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_108)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_108)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_108)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_107)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_107)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_107)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_106)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_106)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_106)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_105)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_105)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_105)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_104)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_104)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_104)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_103)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_103)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_103)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_102)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_102)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_102)
        Me.PanelExpansion4.Controls.Add(Me.Label_expansion_nombre7)
        Me.PanelExpansion4.Controls.Add(Me.Label123)
        Me.PanelExpansion4.Controls.Add(Me.Label124)
        Me.PanelExpansion4.Controls.Add(Me.Label125)
        Me.PanelExpansion4.Controls.Add(Me.Label126)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_101)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_101)
        Me.PanelExpansion4.Controls.Add(Me.Label127)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_101)
        Me.PanelExpansion4.Controls.Add(Me.Label128)
        Me.PanelExpansion4.Controls.Add(Me.Label129)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_100)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_99)
        Me.PanelExpansion4.Controls.Add(Me.Label130)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_100)
        Me.PanelExpansion4.Controls.Add(Me.Label131)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_99)
        Me.PanelExpansion4.Controls.Add(Me.Label132)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_100)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_99)
        Me.PanelExpansion4.Controls.Add(Me.Label133)
        Me.PanelExpansion4.Controls.Add(Me.Label134)
        Me.PanelExpansion4.Controls.Add(Me.Label135)
        Me.PanelExpansion4.Controls.Add(Me.Label136)
        Me.PanelExpansion4.Controls.Add(Me.Label137)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_98)
        Me.PanelExpansion4.Controls.Add(Me.Label138)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_98)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_98)
        Me.PanelExpansion4.Controls.Add(Me.Label139)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_97)
        Me.PanelExpansion4.Controls.Add(Me.Label140)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Type_96)
        Me.PanelExpansion4.Controls.Add(Me.Label141)
        Me.PanelExpansion4.Controls.Add(Me.Label142)
        Me.PanelExpansion4.Controls.Add(Me.Label143)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_97)
        Me.PanelExpansion4.Controls.Add(Me.Label144)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_97)
        Me.PanelExpansion4.Controls.Add(Me.Label_expansion_nombre8)
        Me.PanelExpansion4.Controls.Add(Me.Label_expansion_tipo8)
        Me.PanelExpansion4.Controls.Add(Me.Label_expansion_unidad8)
        Me.PanelExpansion4.Controls.Add(Me._LabelExpansion_96)
        Me.PanelExpansion4.Controls.Add(Me.Label149)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Unit_96)
        Me.PanelExpansion4.Controls.Add(Me.Label_expansion_tipo7)
        Me.PanelExpansion4.Controls.Add(Me.Label151)
        Me.PanelExpansion4.Controls.Add(Me.Label_expansion_unidad7)
        Me.PanelExpansion4.Controls.Add(Me._Expansion_Name_96)
        Me.PanelExpansion4.Controls.Add(Me.Label153)
        Me.PanelExpansion4.Controls.Add(Me.Label154)
        Me.PanelExpansion4.Controls.Add(Me.Label155)
        Me.PanelExpansion4.Controls.Add(Me.Label156)
        Me.PanelExpansion4.Controls.Add(Me.Label157)
        Me.PanelExpansion4.Controls.Add(Me.Label158)
        Me.PanelExpansion4.Controls.Add(Me.Label159)
        Me.PanelExpansion4.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.PanelExpansion4.Location = New System.Drawing.Point(8, 3)
        Me.PanelExpansion4.Name = "PanelExpansion4"
        Me.PanelExpansion4.Size = New System.Drawing.Size(847, 407)
        Me.PanelExpansion4.TabIndex = 222
        Me._Expansion_Name_127.AcceptsReturn = True
        Me._Expansion_Name_127.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_127.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_127.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_127.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_127.Location = New System.Drawing.Point(378, 372)
        Me._Expansion_Name_127.MaxLength = 31
        Me._Expansion_Name_127.Name = "_Expansion_Name_127"
        Me._Expansion_Name_127.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_127.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_127.TabIndex = 518
        Me._Expansion_Unit_127.AcceptsReturn = True
        Me._Expansion_Unit_127.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_127.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_127.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_127.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_127.Location = New System.Drawing.Point(543, 372)
        Me._Expansion_Unit_127.MaxLength = 20
        Me._Expansion_Unit_127.Name = "_Expansion_Unit_127"
        Me._Expansion_Unit_127.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_127.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_127.TabIndex = 519
        Me._Expansion_Unit_127.TabStop = False
        Me._Expansion_Type_127.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_127.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_127.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_127.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_127.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_127.Location = New System.Drawing.Point(582, 372)
        Me._Expansion_Type_127.Name = "_Expansion_Type_127"
        Me._Expansion_Type_127.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_127.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_127.TabIndex = 521
        Me._Expansion_Name_126.AcceptsReturn = True
        Me._Expansion_Name_126.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_126.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_126.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_126.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_126.Location = New System.Drawing.Point(378, 349)
        Me._Expansion_Name_126.MaxLength = 31
        Me._Expansion_Name_126.Name = "_Expansion_Name_126"
        Me._Expansion_Name_126.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_126.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_126.TabIndex = 514
        Me._Expansion_Unit_126.AcceptsReturn = True
        Me._Expansion_Unit_126.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_126.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_126.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_126.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_126.Location = New System.Drawing.Point(543, 349)
        Me._Expansion_Unit_126.MaxLength = 20
        Me._Expansion_Unit_126.Name = "_Expansion_Unit_126"
        Me._Expansion_Unit_126.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_126.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_126.TabIndex = 515
        Me._Expansion_Unit_126.TabStop = False
        Me._Expansion_Type_126.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_126.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_126.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_126.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_126.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_126.Location = New System.Drawing.Point(582, 349)
        Me._Expansion_Type_126.Name = "_Expansion_Type_126"
        Me._Expansion_Type_126.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_126.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_126.TabIndex = 517
        Me._Expansion_Name_125.AcceptsReturn = True
        Me._Expansion_Name_125.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_125.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_125.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_125.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_125.Location = New System.Drawing.Point(378, 326)
        Me._Expansion_Name_125.MaxLength = 31
        Me._Expansion_Name_125.Name = "_Expansion_Name_125"
        Me._Expansion_Name_125.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_125.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_125.TabIndex = 507
        Me._Expansion_Unit_125.AcceptsReturn = True
        Me._Expansion_Unit_125.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_125.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_125.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_125.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_125.Location = New System.Drawing.Point(543, 326)
        Me._Expansion_Unit_125.MaxLength = 20
        Me._Expansion_Unit_125.Name = "_Expansion_Unit_125"
        Me._Expansion_Unit_125.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_125.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_125.TabIndex = 509
        Me._Expansion_Unit_125.TabStop = False
        Me._Expansion_Type_125.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_125.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_125.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_125.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_125.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_125.Location = New System.Drawing.Point(582, 326)
        Me._Expansion_Type_125.Name = "_Expansion_Type_125"
        Me._Expansion_Type_125.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_125.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_125.TabIndex = 513
        Me._Expansion_Name_124.AcceptsReturn = True
        Me._Expansion_Name_124.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_124.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_124.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_124.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_124.Location = New System.Drawing.Point(378, 303)
        Me._Expansion_Name_124.MaxLength = 31
        Me._Expansion_Name_124.Name = "_Expansion_Name_124"
        Me._Expansion_Name_124.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_124.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_124.TabIndex = 506
        Me._Expansion_Unit_124.AcceptsReturn = True
        Me._Expansion_Unit_124.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_124.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_124.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_124.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_124.Location = New System.Drawing.Point(543, 303)
        Me._Expansion_Unit_124.MaxLength = 20
        Me._Expansion_Unit_124.Name = "_Expansion_Unit_124"
        Me._Expansion_Unit_124.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_124.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_124.TabIndex = 508
        Me._Expansion_Unit_124.TabStop = False
        Me._Expansion_Type_124.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_124.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_124.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_124.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_124.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_124.Location = New System.Drawing.Point(582, 303)
        Me._Expansion_Type_124.Name = "_Expansion_Type_124"
        Me._Expansion_Type_124.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_124.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_124.TabIndex = 512
        Me._Expansion_Type_123.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_123.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_123.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_123.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_123.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_123.Location = New System.Drawing.Point(582, 280)
        Me._Expansion_Type_123.Name = "_Expansion_Type_123"
        Me._Expansion_Type_123.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_123.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_123.TabIndex = 505
        Me._Expansion_Unit_123.AcceptsReturn = True
        Me._Expansion_Unit_123.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_123.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_123.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_123.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_123.Location = New System.Drawing.Point(543, 280)
        Me._Expansion_Unit_123.MaxLength = 20
        Me._Expansion_Unit_123.Name = "_Expansion_Unit_123"
        Me._Expansion_Unit_123.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_123.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_123.TabIndex = 503
        Me._Expansion_Unit_123.TabStop = False
        Me._Expansion_Name_123.AcceptsReturn = True
        Me._Expansion_Name_123.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_123.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_123.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_123.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_123.Location = New System.Drawing.Point(378, 280)
        Me._Expansion_Name_123.MaxLength = 31
        Me._Expansion_Name_123.Name = "_Expansion_Name_123"
        Me._Expansion_Name_123.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_123.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_123.TabIndex = 502
        Me._Expansion_Type_122.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_122.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_122.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_122.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_122.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_122.Location = New System.Drawing.Point(582, 257)
        Me._Expansion_Type_122.Name = "_Expansion_Type_122"
        Me._Expansion_Type_122.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_122.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_122.TabIndex = 501
        Me._Expansion_Unit_122.AcceptsReturn = True
        Me._Expansion_Unit_122.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_122.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_122.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_122.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_122.Location = New System.Drawing.Point(543, 257)
        Me._Expansion_Unit_122.MaxLength = 20
        Me._Expansion_Unit_122.Name = "_Expansion_Unit_122"
        Me._Expansion_Unit_122.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_122.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_122.TabIndex = 497
        Me._Expansion_Unit_122.TabStop = False
        Me._Expansion_Name_122.AcceptsReturn = True
        Me._Expansion_Name_122.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_122.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_122.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_122.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_122.Location = New System.Drawing.Point(378, 257)
        Me._Expansion_Name_122.MaxLength = 31
        Me._Expansion_Name_122.Name = "_Expansion_Name_122"
        Me._Expansion_Name_122.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_122.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_122.TabIndex = 495
        Me._Expansion_Type_121.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_121.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_121.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_121.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_121.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_121.Location = New System.Drawing.Point(582, 234)
        Me._Expansion_Type_121.Name = "_Expansion_Type_121"
        Me._Expansion_Type_121.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_121.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_121.TabIndex = 500
        Me._Expansion_Unit_121.AcceptsReturn = True
        Me._Expansion_Unit_121.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_121.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_121.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_121.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_121.Location = New System.Drawing.Point(543, 234)
        Me._Expansion_Unit_121.MaxLength = 20
        Me._Expansion_Unit_121.Name = "_Expansion_Unit_121"
        Me._Expansion_Unit_121.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_121.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_121.TabIndex = 496
        Me._Expansion_Unit_121.TabStop = False
        Me._Expansion_Name_121.AcceptsReturn = True
        Me._Expansion_Name_121.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_121.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_121.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_121.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_121.Location = New System.Drawing.Point(378, 234)
        Me._Expansion_Name_121.MaxLength = 31
        Me._Expansion_Name_121.Name = "_Expansion_Name_121"
        Me._Expansion_Name_121.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_121.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_121.TabIndex = 494
        Me._Expansion_Type_120.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_120.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_120.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_120.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_120.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_120.Location = New System.Drawing.Point(582, 211)
        Me._Expansion_Type_120.Name = "_Expansion_Type_120"
        Me._Expansion_Type_120.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_120.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_120.TabIndex = 493
        Me._Expansion_Unit_120.AcceptsReturn = True
        Me._Expansion_Unit_120.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_120.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_120.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_120.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_120.Location = New System.Drawing.Point(543, 211)
        Me._Expansion_Unit_120.MaxLength = 20
        Me._Expansion_Unit_120.Name = "_Expansion_Unit_120"
        Me._Expansion_Unit_120.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_120.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_120.TabIndex = 491
        Me._Expansion_Unit_120.TabStop = False
        Me._Expansion_Name_120.AcceptsReturn = True
        Me._Expansion_Name_120.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_120.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_120.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_120.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_120.Location = New System.Drawing.Point(378, 211)
        Me._Expansion_Name_120.MaxLength = 31
        Me._Expansion_Name_120.Name = "_Expansion_Name_120"
        Me._Expansion_Name_120.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_120.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_120.TabIndex = 490
        Me._Expansion_Type_119.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_119.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_119.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_119.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_119.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_119.Location = New System.Drawing.Point(582, 188)
        Me._Expansion_Type_119.Name = "_Expansion_Type_119"
        Me._Expansion_Type_119.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_119.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_119.TabIndex = 489
        Me._Expansion_Unit_119.AcceptsReturn = True
        Me._Expansion_Unit_119.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_119.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_119.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_119.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_119.Location = New System.Drawing.Point(543, 188)
        Me._Expansion_Unit_119.MaxLength = 20
        Me._Expansion_Unit_119.Name = "_Expansion_Unit_119"
        Me._Expansion_Unit_119.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_119.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_119.TabIndex = 485
        Me._Expansion_Unit_119.TabStop = False
        Me._Expansion_Name_119.AcceptsReturn = True
        Me._Expansion_Name_119.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_119.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_119.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_119.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_119.Location = New System.Drawing.Point(378, 188)
        Me._Expansion_Name_119.MaxLength = 31
        Me._Expansion_Name_119.Name = "_Expansion_Name_119"
        Me._Expansion_Name_119.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_119.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_119.TabIndex = 483
        Me._Expansion_Type_118.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_118.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_118.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_118.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_118.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_118.Location = New System.Drawing.Point(582, 165)
        Me._Expansion_Type_118.Name = "_Expansion_Type_118"
        Me._Expansion_Type_118.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_118.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_118.TabIndex = 488
        Me._Expansion_Unit_118.AcceptsReturn = True
        Me._Expansion_Unit_118.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_118.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_118.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_118.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_118.Location = New System.Drawing.Point(543, 165)
        Me._Expansion_Unit_118.MaxLength = 20
        Me._Expansion_Unit_118.Name = "_Expansion_Unit_118"
        Me._Expansion_Unit_118.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_118.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_118.TabIndex = 484
        Me._Expansion_Unit_118.TabStop = False
        Me._Expansion_Name_118.AcceptsReturn = True
        Me._Expansion_Name_118.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_118.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_118.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_118.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_118.Location = New System.Drawing.Point(378, 165)
        Me._Expansion_Name_118.MaxLength = 31
        Me._Expansion_Name_118.Name = "_Expansion_Name_118"
        Me._Expansion_Name_118.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_118.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_118.TabIndex = 482
        Me._Expansion_Name_117.AcceptsReturn = True
        Me._Expansion_Name_117.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_117.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_117.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_117.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_117.Location = New System.Drawing.Point(378, 142)
        Me._Expansion_Name_117.MaxLength = 31
        Me._Expansion_Name_117.Name = "_Expansion_Name_117"
        Me._Expansion_Name_117.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_117.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_117.TabIndex = 478
        Me._Expansion_Unit_117.AcceptsReturn = True
        Me._Expansion_Unit_117.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_117.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_117.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_117.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_117.Location = New System.Drawing.Point(543, 142)
        Me._Expansion_Unit_117.MaxLength = 20
        Me._Expansion_Unit_117.Name = "_Expansion_Unit_117"
        Me._Expansion_Unit_117.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_117.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_117.TabIndex = 479
        Me._Expansion_Unit_117.TabStop = False
        Me._Expansion_Type_117.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_117.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_117.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_117.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_117.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_117.Location = New System.Drawing.Point(582, 142)
        Me._Expansion_Type_117.Name = "_Expansion_Type_117"
        Me._Expansion_Type_117.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_117.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_117.TabIndex = 481
        Me._Expansion_Name_116.AcceptsReturn = True
        Me._Expansion_Name_116.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_116.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_116.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_116.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_116.Location = New System.Drawing.Point(378, 119)
        Me._Expansion_Name_116.MaxLength = 31
        Me._Expansion_Name_116.Name = "_Expansion_Name_116"
        Me._Expansion_Name_116.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_116.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_116.TabIndex = 471
        Me._Expansion_Unit_116.AcceptsReturn = True
        Me._Expansion_Unit_116.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_116.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    End Sub
End Class
