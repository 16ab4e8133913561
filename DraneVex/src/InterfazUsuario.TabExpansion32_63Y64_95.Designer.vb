Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart12()
        Label25.Location = New System.Drawing.Point(-17, 78)
        Label25.Name = "Label25"
        Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label25.Size = New System.Drawing.Size(44, 16)
        Label25.TabIndex = 378
        Label25.Text = "34:"
        Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label26.Cursor = System.Windows.Forms.Cursors.Default
        Label26.Location = New System.Drawing.Point(331, 125)
        Label26.Name = "Label26"
        Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label26.Size = New System.Drawing.Size(44, 16)
        Label26.TabIndex = 474
        Label26.Text = "52:"
        Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label27.Cursor = System.Windows.Forms.Cursors.Default
        Label27.Location = New System.Drawing.Point(331, 240)
        Label27.Name = "Label27"
        Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label27.Size = New System.Drawing.Size(44, 16)
        Label27.TabIndex = 499
        Label27.Text = "57:"
        Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label28.Cursor = System.Windows.Forms.Cursors.Default
        Label28.Location = New System.Drawing.Point(-17, 286)
        Label28.Name = "Label28"
        Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label28.Size = New System.Drawing.Size(44, 16)
        Label28.TabIndex = 432
        Label28.Text = "43:"
        Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label29.Cursor = System.Windows.Forms.Cursors.Default
        Label29.Location = New System.Drawing.Point(331, 102)
        Label29.Name = "Label29"
        Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label29.Size = New System.Drawing.Size(44, 16)
        Label29.TabIndex = 475
        Label29.Text = "51:"
        Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label30.Cursor = System.Windows.Forms.Cursors.Default
        Label30.Location = New System.Drawing.Point(331, 263)
        Label30.Name = "Label30"
        Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label30.Size = New System.Drawing.Size(44, 16)
        Label30.TabIndex = 498
        Label30.Text = "58:"
        Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        _Expansion_Name_33.AcceptsReturn = True
        _Expansion_Name_33.BackColor = System.Drawing.Color.White
        _Expansion_Name_33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_33.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_33.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_33.Location = New System.Drawing.Point(29, 50)
        _Expansion_Name_33.MaxLength = 31
        _Expansion_Name_33.Name = "_Expansion_Name_33"
        _Expansion_Name_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_33.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_33.TabIndex = 93
        Label_expansion_nombre4.AutoSize = True
        Label_expansion_nombre4.Cursor = System.Windows.Forms.Cursors.Default
        Label_expansion_nombre4.Location = New System.Drawing.Point(375, 8)
        Label_expansion_nombre4.Name = "Label_expansion_nombre4"
        Label_expansion_nombre4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label_expansion_nombre4.Size = New System.Drawing.Size(93, 30)
        Label_expansion_nombre4.TabIndex = 438
        Label_expansion_nombre4.Text = "Nombre:"
        Label_expansion_tipo4.AutoSize = True
        Label_expansion_tipo4.Cursor = System.Windows.Forms.Cursors.Default
        Label_expansion_tipo4.Location = New System.Drawing.Point(580, 8)
        Label_expansion_tipo4.Name = "Label_expansion_tipo4"
        Label_expansion_tipo4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label_expansion_tipo4.Size = New System.Drawing.Size(58, 30)
        Label_expansion_tipo4.TabIndex = 437
        Label_expansion_tipo4.Text = "Tipo:"
        Label_expansion_unidad4.AutoSize = True
        Label_expansion_unidad4.Cursor = System.Windows.Forms.Cursors.Default
        Label_expansion_unidad4.Location = New System.Drawing.Point(536, 8)
        Label_expansion_unidad4.Name = "Label_expansion_unidad4"
        Label_expansion_unidad4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label_expansion_unidad4.Size = New System.Drawing.Size(84, 30)
        Label_expansion_unidad4.TabIndex = 436
        Label_expansion_unidad4.Text = "Unidad:"
        _LabelExpansion_32.Cursor = System.Windows.Forms.Cursors.Default
        _LabelExpansion_32.Location = New System.Drawing.Point(-17, 32)
        _LabelExpansion_32.Name = "_LabelExpansion_32"
        _LabelExpansion_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        _LabelExpansion_32.Size = New System.Drawing.Size(44, 16)
        _LabelExpansion_32.TabIndex = 117
        _LabelExpansion_32.Text = "32:"
        _LabelExpansion_32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label35.Cursor = System.Windows.Forms.Cursors.Default
        Label35.Location = New System.Drawing.Point(331, 217)
        Label35.Name = "Label35"
        Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label35.Size = New System.Drawing.Size(44, 16)
        Label35.TabIndex = 492
        Label35.Text = "56:"
        Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label37.Cursor = System.Windows.Forms.Cursors.Default
        Label37.Location = New System.Drawing.Point(-17, 55)
        Label37.Name = "Label37"
        Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label37.Size = New System.Drawing.Size(44, 16)
        Label37.TabIndex = 116
        Label37.Text = "33:"
        Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        _Expansion_Name_32.AcceptsReturn = True
        _Expansion_Name_32.BackColor = System.Drawing.Color.White
        _Expansion_Name_32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_32.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_32.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_32.Location = New System.Drawing.Point(29, 27)
        _Expansion_Name_32.MaxLength = 31
        _Expansion_Name_32.Name = "_Expansion_Name_32"
        _Expansion_Name_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_32.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_32.TabIndex = 92
        Label39.Cursor = System.Windows.Forms.Cursors.Default
        Label39.Location = New System.Drawing.Point(331, 148)
        Label39.Name = "Label39"
        Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label39.Size = New System.Drawing.Size(44, 16)
        Label39.TabIndex = 480
        Label39.Text = "53:"
        Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label40.Cursor = System.Windows.Forms.Cursors.Default
        Label40.Location = New System.Drawing.Point(-17, 377)
        Label40.Name = "Label40"
        Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label40.Size = New System.Drawing.Size(44, 16)
        Label40.TabIndex = 456
        Label40.Text = "47:"
        Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label41.Cursor = System.Windows.Forms.Cursors.Default
        Label41.Location = New System.Drawing.Point(-17, 354)
        Label41.Name = "Label41"
        Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label41.Size = New System.Drawing.Size(44, 16)
        Label41.TabIndex = 449
        Label41.Text = "46:"
        Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label42.Cursor = System.Windows.Forms.Cursors.Default
        Label42.Location = New System.Drawing.Point(331, 194)
        Label42.Name = "Label42"
        Label42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label42.Size = New System.Drawing.Size(44, 16)
        Label42.TabIndex = 486
        Label42.Text = "55:"
        Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label43.Cursor = System.Windows.Forms.Cursors.Default
        Label43.Location = New System.Drawing.Point(331, 170)
        Label43.Name = "Label43"
        Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label43.Size = New System.Drawing.Size(44, 16)
        Label43.TabIndex = 487
        Label43.Text = "54:"
        Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label44.Cursor = System.Windows.Forms.Cursors.Default
        Label44.Location = New System.Drawing.Point(-17, 331)
        Label44.Name = "Label44"
        Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label44.Size = New System.Drawing.Size(44, 16)
        Label44.TabIndex = 443
        Label44.Text = "45:"
        Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label45.Cursor = System.Windows.Forms.Cursors.Default
        Label45.Location = New System.Drawing.Point(-17, 309)
        Label45.Name = "Label45"
        Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label45.Size = New System.Drawing.Size(44, 16)
        Label45.TabIndex = 444
        Label45.Text = "44:"
        Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        _Expansion_Type_47.BackColor = System.Drawing.Color.White
        _Expansion_Type_47.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_47.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_47.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_47.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_47.Location = New System.Drawing.Point(233, 372)
        _Expansion_Type_47.Name = "_Expansion_Type_47"
        _Expansion_Type_47.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_47.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_47.TabIndex = 457
        _Expansion_Unit_47.AcceptsReturn = True
        _Expansion_Unit_47.BackColor = System.Drawing.Color.White
        _Expansion_Unit_47.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_47.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_47.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_47.Location = New System.Drawing.Point(194, 372)
        _Expansion_Unit_47.MaxLength = 20
        _Expansion_Unit_47.Name = "_Expansion_Unit_47"
        _Expansion_Unit_47.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_47.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_47.TabIndex = 453
        _Expansion_Unit_47.TabStop = False
        _Expansion_Type_46.BackColor = System.Drawing.Color.White
        _Expansion_Type_46.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_46.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_46.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_46.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_46.Location = New System.Drawing.Point(233, 349)
        _Expansion_Type_46.Name = "_Expansion_Type_46"
        _Expansion_Type_46.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_46.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_46.TabIndex = 450
        _Expansion_Unit_46.AcceptsReturn = True
        _Expansion_Unit_46.BackColor = System.Drawing.Color.White
        _Expansion_Unit_46.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_46.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_46.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_46.Location = New System.Drawing.Point(194, 349)
        _Expansion_Unit_46.MaxLength = 20
        _Expansion_Unit_46.Name = "_Expansion_Unit_46"
        _Expansion_Unit_46.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_46.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_46.TabIndex = 448
        _Expansion_Unit_46.TabStop = False
        _Expansion_Type_45.BackColor = System.Drawing.Color.White
        _Expansion_Type_45.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_45.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_45.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_45.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_45.Location = New System.Drawing.Point(233, 326)
        _Expansion_Type_45.Name = "_Expansion_Type_45"
        _Expansion_Type_45.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_45.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_45.TabIndex = 446
        _Expansion_Unit_45.AcceptsReturn = True
        _Expansion_Unit_45.BackColor = System.Drawing.Color.White
        _Expansion_Unit_45.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_45.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_45.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_45.Location = New System.Drawing.Point(194, 326)
        _Expansion_Unit_45.MaxLength = 20
        _Expansion_Unit_45.Name = "_Expansion_Unit_45"
        _Expansion_Unit_45.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_45.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_45.TabIndex = 442
        _Expansion_Unit_45.TabStop = False
        _Expansion_Type_44.BackColor = System.Drawing.Color.White
        _Expansion_Type_44.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_44.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_44.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_44.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_44.Location = New System.Drawing.Point(233, 303)
        _Expansion_Type_44.Name = "_Expansion_Type_44"
        _Expansion_Type_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_44.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_44.TabIndex = 445
        _Expansion_Unit_44.AcceptsReturn = True
        _Expansion_Unit_44.BackColor = System.Drawing.Color.White
        _Expansion_Unit_44.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_44.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_44.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_44.Location = New System.Drawing.Point(194, 303)
        _Expansion_Unit_44.MaxLength = 20
        _Expansion_Unit_44.Name = "_Expansion_Unit_44"
        _Expansion_Unit_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_44.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_44.TabIndex = 441
        _Expansion_Unit_44.TabStop = False
        _Expansion_Unit_43.AcceptsReturn = True
        _Expansion_Unit_43.BackColor = System.Drawing.Color.White
        _Expansion_Unit_43.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_43.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_43.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_43.Location = New System.Drawing.Point(194, 280)
        _Expansion_Unit_43.MaxLength = 20
        _Expansion_Unit_43.Name = "_Expansion_Unit_43"
        _Expansion_Unit_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_43.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_43.TabIndex = 430
        _Expansion_Unit_43.TabStop = False
        _Expansion_Type_43.BackColor = System.Drawing.Color.White
        _Expansion_Type_43.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_43.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_43.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_43.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_43.Location = New System.Drawing.Point(233, 280)
        _Expansion_Type_43.Name = "_Expansion_Type_43"
        _Expansion_Type_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_43.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_43.TabIndex = 434
        _Expansion_Unit_42.AcceptsReturn = True
        _Expansion_Unit_42.BackColor = System.Drawing.Color.White
        _Expansion_Unit_42.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_42.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_42.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_42.Location = New System.Drawing.Point(194, 257)
        _Expansion_Unit_42.MaxLength = 20
        _Expansion_Unit_42.Name = "_Expansion_Unit_42"
        _Expansion_Unit_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_42.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_42.TabIndex = 420
        _Expansion_Unit_42.TabStop = False
        _Expansion_Type_42.BackColor = System.Drawing.Color.White
        _Expansion_Type_42.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_42.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_42.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_42.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_42.Location = New System.Drawing.Point(233, 257)
        _Expansion_Type_42.Name = "_Expansion_Type_42"
        _Expansion_Type_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_42.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_42.TabIndex = 428
        _Expansion_Unit_41.AcceptsReturn = True
        _Expansion_Unit_41.BackColor = System.Drawing.Color.White
        _Expansion_Unit_41.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_41.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_41.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_41.Location = New System.Drawing.Point(194, 234)
        _Expansion_Unit_41.MaxLength = 20
        _Expansion_Unit_41.Name = "_Expansion_Unit_41"
        _Expansion_Unit_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_41.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_41.TabIndex = 419
        _Expansion_Unit_41.TabStop = False
        _Expansion_Type_41.BackColor = System.Drawing.Color.White
        _Expansion_Type_41.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_41.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_41.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_41.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_41.Location = New System.Drawing.Point(233, 234)
        _Expansion_Type_41.Name = "_Expansion_Type_41"
        _Expansion_Type_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_41.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_41.TabIndex = 427
        _Expansion_Unit_40.AcceptsReturn = True
        _Expansion_Unit_40.BackColor = System.Drawing.Color.White
        _Expansion_Unit_40.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_40.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_40.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_40.Location = New System.Drawing.Point(194, 211)
        _Expansion_Unit_40.MaxLength = 20
        _Expansion_Unit_40.Name = "_Expansion_Unit_40"
        _Expansion_Unit_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_40.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_40.TabIndex = 412
        _Expansion_Unit_40.TabStop = False
        _Expansion_Type_40.BackColor = System.Drawing.Color.White
        _Expansion_Type_40.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_40.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_40.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_40.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_40.Location = New System.Drawing.Point(233, 211)
        _Expansion_Type_40.Name = "_Expansion_Type_40"
        _Expansion_Type_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_40.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_40.TabIndex = 416
        _Expansion_Unit_39.AcceptsReturn = True
        _Expansion_Unit_39.BackColor = System.Drawing.Color.White
        _Expansion_Unit_39.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_39.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_39.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_39.Location = New System.Drawing.Point(194, 188)
        _Expansion_Unit_39.MaxLength = 20
        _Expansion_Unit_39.Name = "_Expansion_Unit_39"
        _Expansion_Unit_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_39.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_39.TabIndex = 402
        _Expansion_Unit_39.TabStop = False
        _Expansion_Type_39.BackColor = System.Drawing.Color.White
        _Expansion_Type_39.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_39.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_39.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_39.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_39.Location = New System.Drawing.Point(233, 188)
        _Expansion_Type_39.Name = "_Expansion_Type_39"
        _Expansion_Type_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_39.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_39.TabIndex = 410
        _Expansion_Unit_38.AcceptsReturn = True
        _Expansion_Unit_38.BackColor = System.Drawing.Color.White
        _Expansion_Unit_38.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_38.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_38.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_38.Location = New System.Drawing.Point(194, 165)
        _Expansion_Unit_38.MaxLength = 20
        _Expansion_Unit_38.Name = "_Expansion_Unit_38"
        _Expansion_Unit_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_38.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_38.TabIndex = 401
        _Expansion_Unit_38.TabStop = False
        _Expansion_Type_38.BackColor = System.Drawing.Color.White
        _Expansion_Type_38.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_38.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_38.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_38.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_38.Location = New System.Drawing.Point(233, 165)
        _Expansion_Type_38.Name = "_Expansion_Type_38"
        _Expansion_Type_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_38.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_38.TabIndex = 409
        _Expansion_Type_37.BackColor = System.Drawing.Color.White
        _Expansion_Type_37.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_37.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_37.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_37.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_37.Location = New System.Drawing.Point(233, 142)
        _Expansion_Type_37.Name = "_Expansion_Type_37"
        _Expansion_Type_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_37.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_37.TabIndex = 398
        _Expansion_Unit_37.AcceptsReturn = True
        _Expansion_Unit_37.BackColor = System.Drawing.Color.White
        _Expansion_Unit_37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_37.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_37.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_37.Location = New System.Drawing.Point(194, 142)
        _Expansion_Unit_37.MaxLength = 20
        _Expansion_Unit_37.Name = "_Expansion_Unit_37"
        _Expansion_Unit_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_37.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_37.TabIndex = 394
        _Expansion_Unit_37.TabStop = False
        _Expansion_Type_36.BackColor = System.Drawing.Color.White
        _Expansion_Type_36.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_36.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_36.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_36.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_36.Location = New System.Drawing.Point(233, 119)
        _Expansion_Type_36.Name = "_Expansion_Type_36"
        _Expansion_Type_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_36.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_36.TabIndex = 392
        _Expansion_Type_35.BackColor = System.Drawing.Color.White
        _Expansion_Type_35.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_35.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_35.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_35.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_35.Location = New System.Drawing.Point(233, 96)
        _Expansion_Type_35.Name = "_Expansion_Type_35"
        _Expansion_Type_35.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_35.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_35.TabIndex = 391
        _Expansion_Unit_36.AcceptsReturn = True
        _Expansion_Unit_36.BackColor = System.Drawing.Color.White
        _Expansion_Unit_36.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_36.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_36.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_36.Location = New System.Drawing.Point(194, 119)
        _Expansion_Unit_36.MaxLength = 20
        _Expansion_Unit_36.Name = "_Expansion_Unit_36"
        _Expansion_Unit_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_36.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_36.TabIndex = 384
        _Expansion_Unit_36.TabStop = False
        _Expansion_Unit_35.AcceptsReturn = True
        _Expansion_Unit_35.BackColor = System.Drawing.Color.White
        _Expansion_Unit_35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_35.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_35.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_35.Location = New System.Drawing.Point(194, 96)
        _Expansion_Unit_35.MaxLength = 20
        _Expansion_Unit_35.Name = "_Expansion_Unit_35"
        _Expansion_Unit_35.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_35.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_35.TabIndex = 383
        _Expansion_Unit_35.TabStop = False
        _Expansion_Type_34.BackColor = System.Drawing.Color.White
        _Expansion_Type_34.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_34.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_34.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_34.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_34.Location = New System.Drawing.Point(233, 73)
        _Expansion_Type_34.Name = "_Expansion_Type_34"
        _Expansion_Type_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_34.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_34.TabIndex = 380
        _Expansion_Unit_34.AcceptsReturn = True
        _Expansion_Unit_34.BackColor = System.Drawing.Color.White
        _Expansion_Unit_34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_34.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_34.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_34.Location = New System.Drawing.Point(194, 73)
        _Expansion_Unit_34.MaxLength = 20
        _Expansion_Unit_34.Name = "_Expansion_Unit_34"
        _Expansion_Unit_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_34.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_34.TabIndex = 376
        _Expansion_Unit_34.TabStop = False
        _Expansion_Type_33.BackColor = System.Drawing.Color.White
        _Expansion_Type_33.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_33.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_33.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_33.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_33.Location = New System.Drawing.Point(233, 50)
        _Expansion_Type_33.Name = "_Expansion_Type_33"
        _Expansion_Type_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_33.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_33.TabIndex = 374
        _Expansion_Type_32.BackColor = System.Drawing.Color.White
        _Expansion_Type_32.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_32.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_32.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_32.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_32.Location = New System.Drawing.Point(233, 27)
        _Expansion_Type_32.Name = "_Expansion_Type_32"
        _Expansion_Type_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_32.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_32.TabIndex = 373
        _Expansion_Unit_33.AcceptsReturn = True
        _Expansion_Unit_33.BackColor = System.Drawing.Color.White
        _Expansion_Unit_33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_33.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_33.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_33.Location = New System.Drawing.Point(194, 50)
        _Expansion_Unit_33.MaxLength = 20
        _Expansion_Unit_33.Name = "_Expansion_Unit_33"
        _Expansion_Unit_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_33.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_33.TabIndex = 101
        _Expansion_Unit_33.TabStop = False
        _Expansion_Unit_32.AcceptsReturn = True
        _Expansion_Unit_32.BackColor = System.Drawing.Color.White
        _Expansion_Unit_32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_32.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_32.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_32.Location = New System.Drawing.Point(194, 27)
        _Expansion_Unit_32.MaxLength = 20
        _Expansion_Unit_32.Name = "_Expansion_Unit_32"
        _Expansion_Unit_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_32.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_32.TabIndex = 100
        _Expansion_Unit_32.TabStop = False
        Label_expansion_tipo3.AutoSize = True
        Label_expansion_tipo3.Cursor = System.Windows.Forms.Cursors.Default
        Label_expansion_tipo3.Location = New System.Drawing.Point(231, 8)
        Label_expansion_tipo3.Name = "Label_expansion_tipo3"
        Label_expansion_tipo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label_expansion_tipo3.Size = New System.Drawing.Size(58, 30)
        Label_expansion_tipo3.TabIndex = 165
        Label_expansion_tipo3.Text = "Tipo:"
        Label_expansion_unidad3.AutoSize = True
        Label_expansion_unidad3.Cursor = System.Windows.Forms.Cursors.Default
        Label_expansion_unidad3.Location = New System.Drawing.Point(186, 8)
        Label_expansion_unidad3.Name = "Label_expansion_unidad3"
        Label_expansion_unidad3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label_expansion_unidad3.Size = New System.Drawing.Size(84, 30)
        Label_expansion_unidad3.TabIndex = 109
        Label_expansion_unidad3.Text = "Unidad:"
        TabPage64_95.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        TabPage64_95.Controls.Add(PanelExpansion3)
        TabPage64_95.Location = New System.Drawing.Point(4, 22)
        TabPage64_95.Name = "TabPage64_95"
        TabPage64_95.Size = New System.Drawing.Size(692, 418)
        TabPage64_95.TabIndex = 2
        TabPage64_95.Text = "64-95"
        PanelExpansion3.Controls.Add(_Expansion_Name_95)
        PanelExpansion3.Controls.Add(_Expansion_Unit_95)
        PanelExpansion3.Controls.Add(_Expansion_Type_95)
        PanelExpansion3.Controls.Add(_Expansion_Name_94)
        PanelExpansion3.Controls.Add(_Expansion_Unit_94)
        PanelExpansion3.Controls.Add(_Expansion_Type_94)
        PanelExpansion3.Controls.Add(_Expansion_Name_93)
        PanelExpansion3.Controls.Add(_Expansion_Unit_93)
        PanelExpansion3.Controls.Add(_Expansion_Type_93)
        PanelExpansion3.Controls.Add(_Expansion_Name_92)
        PanelExpansion3.Controls.Add(_Expansion_Unit_92)
        PanelExpansion3.Controls.Add(_Expansion_Type_92)
        PanelExpansion3.Controls.Add(_Expansion_Type_91)
        PanelExpansion3.Controls.Add(_Expansion_Unit_91)
        PanelExpansion3.Controls.Add(_Expansion_Name_91)
        PanelExpansion3.Controls.Add(_Expansion_Type_90)
        PanelExpansion3.Controls.Add(_Expansion_Unit_90)
        PanelExpansion3.Controls.Add(_Expansion_Name_90)
        PanelExpansion3.Controls.Add(_Expansion_Type_89)
        PanelExpansion3.Controls.Add(_Expansion_Unit_89)
        PanelExpansion3.Controls.Add(_Expansion_Name_89)
        PanelExpansion3.Controls.Add(_Expansion_Type_88)
        PanelExpansion3.Controls.Add(_Expansion_Unit_88)
        PanelExpansion3.Controls.Add(_Expansion_Name_88)
        PanelExpansion3.Controls.Add(_Expansion_Type_87)
        PanelExpansion3.Controls.Add(_Expansion_Unit_87)
        PanelExpansion3.Controls.Add(_Expansion_Name_87)
        PanelExpansion3.Controls.Add(_Expansion_Type_86)
        PanelExpansion3.Controls.Add(_Expansion_Unit_86)
        PanelExpansion3.Controls.Add(_Expansion_Name_86)
        PanelExpansion3.Controls.Add(_Expansion_Name_85)
        PanelExpansion3.Controls.Add(_Expansion_Unit_85)
        PanelExpansion3.Controls.Add(_Expansion_Type_85)
        PanelExpansion3.Controls.Add(_Expansion_Name_84)
        PanelExpansion3.Controls.Add(_Expansion_Unit_84)
        PanelExpansion3.Controls.Add(_Expansion_Type_84)
        PanelExpansion3.Controls.Add(_Expansion_Name_83)
        PanelExpansion3.Controls.Add(_Expansion_Unit_83)
        PanelExpansion3.Controls.Add(_Expansion_Type_83)
        PanelExpansion3.Controls.Add(_Expansion_Name_82)
        PanelExpansion3.Controls.Add(_Expansion_Unit_82)
        PanelExpansion3.Controls.Add(_Expansion_Type_82)
        PanelExpansion3.Controls.Add(_Expansion_Name_81)
        PanelExpansion3.Controls.Add(_Expansion_Unit_81)
        PanelExpansion3.Controls.Add(_Expansion_Type_81)
        PanelExpansion3.Controls.Add(_Expansion_Name_80)
        PanelExpansion3.Controls.Add(_Expansion_Unit_80)
        PanelExpansion3.Controls.Add(_Expansion_Type_80)
        PanelExpansion3.Controls.Add(_Expansion_Type_79)
        PanelExpansion3.Controls.Add(_Expansion_Unit_79)
        PanelExpansion3.Controls.Add(_Expansion_Name_79)
        PanelExpansion3.Controls.Add(_Expansion_Type_78)
        PanelExpansion3.Controls.Add(_Expansion_Unit_78)
        PanelExpansion3.Controls.Add(_Expansion_Name_78)
        PanelExpansion3.Controls.Add(_Expansion_Type_77)
        PanelExpansion3.Controls.Add(_Expansion_Unit_77)
        PanelExpansion3.Controls.Add(_Expansion_Name_77)
        PanelExpansion3.Controls.Add(_Expansion_Type_76)
        PanelExpansion3.Controls.Add(_Expansion_Name_76)
        PanelExpansion3.Controls.Add(_Expansion_Unit_76)
        PanelExpansion3.Controls.Add(_Expansion_Name_75)
        PanelExpansion3.Controls.Add(_Expansion_Unit_75)
        PanelExpansion3.Controls.Add(_Expansion_Type_75)
        PanelExpansion3.Controls.Add(_Expansion_Name_74)
        PanelExpansion3.Controls.Add(_Expansion_Unit_74)
        PanelExpansion3.Controls.Add(_Expansion_Type_74)
        PanelExpansion3.Controls.Add(_Expansion_Name_73)
        PanelExpansion3.Controls.Add(_Expansion_Unit_73)
        PanelExpansion3.Controls.Add(_Expansion_Type_73)
        PanelExpansion3.Controls.Add(_Expansion_Name_72)
        PanelExpansion3.Controls.Add(_Expansion_Unit_72)
        PanelExpansion3.Controls.Add(_Expansion_Type_72)
        PanelExpansion3.Controls.Add(_Expansion_Name_71)
        PanelExpansion3.Controls.Add(_Expansion_Unit_71)
        PanelExpansion3.Controls.Add(_Expansion_Type_71)
        PanelExpansion3.Controls.Add(_Expansion_Name_70)
        PanelExpansion3.Controls.Add(_Expansion_Unit_70)
        PanelExpansion3.Controls.Add(_Expansion_Type_70)
        PanelExpansion3.Controls.Add(Label_expansion_nombre5)
        PanelExpansion3.Controls.Add(Label47)
        PanelExpansion3.Controls.Add(Label48)
        PanelExpansion3.Controls.Add(Label49)
        PanelExpansion3.Controls.Add(Label50)
        PanelExpansion3.Controls.Add(_Expansion_Type_69)
        PanelExpansion3.Controls.Add(_Expansion_Unit_69)
        PanelExpansion3.Controls.Add(Label51)
        PanelExpansion3.Controls.Add(_Expansion_Name_69)
        PanelExpansion3.Controls.Add(Label52)
        PanelExpansion3.Controls.Add(Label53)
        PanelExpansion3.Controls.Add(_Expansion_Type_68)
        PanelExpansion3.Controls.Add(_Expansion_Type_67)
        PanelExpansion3.Controls.Add(Label54)
        PanelExpansion3.Controls.Add(_Expansion_Unit_68)
        PanelExpansion3.Controls.Add(Label55)
        PanelExpansion3.Controls.Add(_Expansion_Unit_67)
        PanelExpansion3.Controls.Add(Label56)
        PanelExpansion3.Controls.Add(_Expansion_Name_68)
        PanelExpansion3.Controls.Add(_Expansion_Name_67)
        PanelExpansion3.Controls.Add(Label57)
        PanelExpansion3.Controls.Add(Label58)
        PanelExpansion3.Controls.Add(Label59)
        PanelExpansion3.Controls.Add(Label60)
        PanelExpansion3.Controls.Add(Label61)
        PanelExpansion3.Controls.Add(_Expansion_Type_66)
        PanelExpansion3.Controls.Add(Label62)
        PanelExpansion3.Controls.Add(_Expansion_Unit_66)
        PanelExpansion3.Controls.Add(_Expansion_Name_66)
        PanelExpansion3.Controls.Add(Label63)
        PanelExpansion3.Controls.Add(_Expansion_Type_65)
        PanelExpansion3.Controls.Add(Label64)
        PanelExpansion3.Controls.Add(_Expansion_Type_64)
        PanelExpansion3.Controls.Add(Label65)
        PanelExpansion3.Controls.Add(Label66)
        PanelExpansion3.Controls.Add(Label67)
        PanelExpansion3.Controls.Add(_Expansion_Unit_65)
        PanelExpansion3.Controls.Add(Label68)
        PanelExpansion3.Controls.Add(_Expansion_Name_65)
        PanelExpansion3.Controls.Add(Label_expansion_nombre6)
        PanelExpansion3.Controls.Add(Label_expansion_tipo6)
        PanelExpansion3.Controls.Add(Label_expansion_unidad6)
        PanelExpansion3.Controls.Add(_LabelExpansion_64)
        PanelExpansion3.Controls.Add(Label73)
        PanelExpansion3.Controls.Add(_Expansion_Unit_64)
        PanelExpansion3.Controls.Add(Label_expansion_tipo5)
        PanelExpansion3.Controls.Add(Label75)
        PanelExpansion3.Controls.Add(Label_expansion_unidad5)
        PanelExpansion3.Controls.Add(_Expansion_Name_64)
        PanelExpansion3.Controls.Add(Label77)
        PanelExpansion3.Controls.Add(Label78)
        PanelExpansion3.Controls.Add(Label79)
        PanelExpansion3.Controls.Add(Label80)
        PanelExpansion3.Controls.Add(Label81)
        PanelExpansion3.Controls.Add(Label82)
        PanelExpansion3.Controls.Add(Label83)
        PanelExpansion3.Location = New System.Drawing.Point(8, 3)
        PanelExpansion3.Name = "PanelExpansion3"
        PanelExpansion3.Size = New System.Drawing.Size(847, 407)
        PanelExpansion3.TabIndex = 222
        _Expansion_Name_95.AcceptsReturn = True
        _Expansion_Name_95.BackColor = System.Drawing.Color.White
        _Expansion_Name_95.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_95.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_95.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_95.Location = New System.Drawing.Point(378, 372)
        _Expansion_Name_95.MaxLength = 31
        _Expansion_Name_95.Name = "_Expansion_Name_95"
        _Expansion_Name_95.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_95.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_95.TabIndex = 518
        _Expansion_Unit_95.AcceptsReturn = True
        _Expansion_Unit_95.BackColor = System.Drawing.Color.White
        _Expansion_Unit_95.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_95.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_95.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_95.Location = New System.Drawing.Point(543, 372)
        _Expansion_Unit_95.MaxLength = 20
        _Expansion_Unit_95.Name = "_Expansion_Unit_95"
        _Expansion_Unit_95.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_95.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_95.TabIndex = 519
        _Expansion_Unit_95.TabStop = False
        _Expansion_Type_95.BackColor = System.Drawing.Color.White
        _Expansion_Type_95.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_95.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_95.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_95.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_95.Location = New System.Drawing.Point(582, 372)
        _Expansion_Type_95.Name = "_Expansion_Type_95"
        _Expansion_Type_95.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_95.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_95.TabIndex = 521
        _Expansion_Name_94.AcceptsReturn = True
        _Expansion_Name_94.BackColor = System.Drawing.Color.White
        _Expansion_Name_94.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_94.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_94.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_94.Location = New System.Drawing.Point(378, 349)
        _Expansion_Name_94.MaxLength = 31
        _Expansion_Name_94.Name = "_Expansion_Name_94"
        _Expansion_Name_94.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_94.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_94.TabIndex = 514
        _Expansion_Unit_94.AcceptsReturn = True
        _Expansion_Unit_94.BackColor = System.Drawing.Color.White
        _Expansion_Unit_94.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_94.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_94.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_94.Location = New System.Drawing.Point(543, 349)
        _Expansion_Unit_94.MaxLength = 20
        _Expansion_Unit_94.Name = "_Expansion_Unit_94"
        _Expansion_Unit_94.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_94.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_94.TabIndex = 515
        _Expansion_Unit_94.TabStop = False
        _Expansion_Type_94.BackColor = System.Drawing.Color.White
        _Expansion_Type_94.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_94.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_94.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_94.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_94.Location = New System.Drawing.Point(582, 349)
        _Expansion_Type_94.Name = "_Expansion_Type_94"
        _Expansion_Type_94.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_94.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_94.TabIndex = 517
        _Expansion_Name_93.AcceptsReturn = True
        _Expansion_Name_93.BackColor = System.Drawing.Color.White
        _Expansion_Name_93.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_93.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_93.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_93.Location = New System.Drawing.Point(378, 326)
        _Expansion_Name_93.MaxLength = 31
        _Expansion_Name_93.Name = "_Expansion_Name_93"
        _Expansion_Name_93.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_93.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_93.TabIndex = 507
        _Expansion_Unit_93.AcceptsReturn = True
        _Expansion_Unit_93.BackColor = System.Drawing.Color.White
        _Expansion_Unit_93.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_93.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_93.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_93.Location = New System.Drawing.Point(543, 326)
        _Expansion_Unit_93.MaxLength = 20
        _Expansion_Unit_93.Name = "_Expansion_Unit_93"
        _Expansion_Unit_93.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_93.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_93.TabIndex = 509
        _Expansion_Unit_93.TabStop = False
        _Expansion_Type_93.BackColor = System.Drawing.Color.White
        _Expansion_Type_93.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_93.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_93.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_93.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_93.Location = New System.Drawing.Point(582, 326)
        _Expansion_Type_93.Name = "_Expansion_Type_93"
        _Expansion_Type_93.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_93.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_93.TabIndex = 513
        _Expansion_Name_92.AcceptsReturn = True
        _Expansion_Name_92.BackColor = System.Drawing.Color.White
        _Expansion_Name_92.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Name_92.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Name_92.ForeColor = System.Drawing.Color.Black
        _Expansion_Name_92.Location = New System.Drawing.Point(378, 303)
        _Expansion_Name_92.MaxLength = 31
        _Expansion_Name_92.Name = "_Expansion_Name_92"
        _Expansion_Name_92.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Name_92.Size = New System.Drawing.Size(158, 35)
        _Expansion_Name_92.TabIndex = 506
        _Expansion_Unit_92.AcceptsReturn = True
        _Expansion_Unit_92.BackColor = System.Drawing.Color.White
        _Expansion_Unit_92.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_92.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_92.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_92.Location = New System.Drawing.Point(543, 303)
        _Expansion_Unit_92.MaxLength = 20
        _Expansion_Unit_92.Name = "_Expansion_Unit_92"
        _Expansion_Unit_92.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_92.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_92.TabIndex = 508
        _Expansion_Unit_92.TabStop = False
        _Expansion_Type_92.BackColor = System.Drawing.Color.White
        _Expansion_Type_92.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_92.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_92.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_92.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_92.Location = New System.Drawing.Point(582, 303)
        _Expansion_Type_92.Name = "_Expansion_Type_92"
        _Expansion_Type_92.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_92.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_92.TabIndex = 512
        _Expansion_Type_91.BackColor = System.Drawing.Color.White
        _Expansion_Type_91.Cursor = System.Windows.Forms.Cursors.Default
        _Expansion_Type_91.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _Expansion_Type_91.ForeColor = System.Drawing.Color.Black
        _Expansion_Type_91.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        _Expansion_Type_91.Location = New System.Drawing.Point(582, 280)
        _Expansion_Type_91.Name = "_Expansion_Type_91"
        _Expansion_Type_91.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Type_91.Size = New System.Drawing.Size(94, 38)
        _Expansion_Type_91.TabIndex = 505
        _Expansion_Unit_91.AcceptsReturn = True
        _Expansion_Unit_91.BackColor = System.Drawing.Color.White
        _Expansion_Unit_91.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Expansion_Unit_91.Cursor = System.Windows.Forms.Cursors.IBeam
        _Expansion_Unit_91.ForeColor = System.Drawing.Color.Black
        _Expansion_Unit_91.Location = New System.Drawing.Point(543, 280)
        _Expansion_Unit_91.MaxLength = 20
        _Expansion_Unit_91.Name = "_Expansion_Unit_91"
        _Expansion_Unit_91.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Expansion_Unit_91.Size = New System.Drawing.Size(32, 35)
        _Expansion_Unit_91.TabIndex = 503
        _Expansion_Unit_91.TabStop = False
        _Expansion_Name_91.AcceptsReturn = True
        _Expansion_Name_91.BackColor = System.Drawing.Color.White
        _Expansion_Name_91.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    End Sub
End Class
