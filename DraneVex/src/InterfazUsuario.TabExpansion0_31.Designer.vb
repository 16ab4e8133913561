Partial Class InterfazUsuario
	Inherits System.Windows.Forms.Form

	'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
	'Se puede modificar usando el Diseñador de Windows Forms.  
	'No lo modifique con el editor de código.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponentPart10()
		_Expansion_Name_22.MaxLength = 31
		_Expansion_Name_22.Name = "_Expansion_Name_22"
		_Expansion_Name_22.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_22.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_22.TabIndex = 482
		_Expansion_Name_19.AcceptsReturn = True
		_Expansion_Name_19.BackColor = System.Drawing.Color.White
		_Expansion_Name_19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_19.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_19.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_19.Location = New System.Drawing.Point(31, 86)
		_Expansion_Name_19.MaxLength = 31
		_Expansion_Name_19.Name = "_Expansion_Name_19"
		_Expansion_Name_19.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_19.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_19.TabIndex = 470
		_Expansion_Name_21.AcceptsReturn = True
		_Expansion_Name_21.BackColor = System.Drawing.Color.White
		_Expansion_Name_21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_21.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_21.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_21.Location = New System.Drawing.Point(31, 130)
		_Expansion_Name_21.MaxLength = 31
		_Expansion_Name_21.Name = "_Expansion_Name_21"
		_Expansion_Name_21.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_21.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_21.TabIndex = 478
		_Expansion_Type_20.BackColor = System.Drawing.Color.White
		_Expansion_Type_20.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_20.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_20.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_20.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_20.Location = New System.Drawing.Point(235, 108)
		_Expansion_Type_20.Name = "_Expansion_Type_20"
		_Expansion_Type_20.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_20.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_20.TabIndex = 477
		_Expansion_Unit_21.AcceptsReturn = True
		_Expansion_Unit_21.BackColor = System.Drawing.Color.White
		_Expansion_Unit_21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_21.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_21.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_21.Location = New System.Drawing.Point(196, 130)
		_Expansion_Unit_21.MaxLength = 20
		_Expansion_Unit_21.Name = "_Expansion_Unit_21"
		_Expansion_Unit_21.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_21.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_21.TabIndex = 479
		_Expansion_Unit_21.TabStop = False
		_Expansion_Unit_20.AcceptsReturn = True
		_Expansion_Unit_20.BackColor = System.Drawing.Color.White
		_Expansion_Unit_20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_20.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_20.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_20.Location = New System.Drawing.Point(196, 108)
		_Expansion_Unit_20.MaxLength = 20
		_Expansion_Unit_20.Name = "_Expansion_Unit_20"
		_Expansion_Unit_20.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_20.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_20.TabIndex = 473
		_Expansion_Unit_20.TabStop = False
		_Expansion_Type_21.BackColor = System.Drawing.Color.White
		_Expansion_Type_21.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_21.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_21.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_21.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_21.Location = New System.Drawing.Point(235, 130)
		_Expansion_Type_21.Name = "_Expansion_Type_21"
		_Expansion_Type_21.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_21.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_21.TabIndex = 481
		_Expansion_Name_20.AcceptsReturn = True
		_Expansion_Name_20.BackColor = System.Drawing.Color.White
		_Expansion_Name_20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_20.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_20.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_20.Location = New System.Drawing.Point(31, 108)
		_Expansion_Name_20.MaxLength = 31
		_Expansion_Name_20.Name = "_Expansion_Name_20"
		_Expansion_Name_20.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_20.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_20.TabIndex = 471
		_Expansion_Unit_15.AcceptsReturn = True
		_Expansion_Unit_15.BackColor = System.Drawing.Color.White
		_Expansion_Unit_15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_15.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_15.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_15.Location = New System.Drawing.Point(195, 355)
		_Expansion_Unit_15.MaxLength = 20
		_Expansion_Unit_15.Name = "_Expansion_Unit_15"
		_Expansion_Unit_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_15.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_15.TabIndex = 453
		_Expansion_Unit_15.TabStop = False
		_Expansion_Name_15.AcceptsReturn = True
		_Expansion_Name_15.BackColor = System.Drawing.Color.White
		_Expansion_Name_15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_15.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_15.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_15.Location = New System.Drawing.Point(29, 355)
		_Expansion_Name_15.MaxLength = 31
		_Expansion_Name_15.Name = "_Expansion_Name_15"
		_Expansion_Name_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_15.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_15.TabIndex = 451
		_Expansion_Name_14.AcceptsReturn = True
		_Expansion_Name_14.BackColor = System.Drawing.Color.White
		_Expansion_Name_14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_14.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_14.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_14.Location = New System.Drawing.Point(29, 333)
		_Expansion_Name_14.MaxLength = 31
		_Expansion_Name_14.Name = "_Expansion_Name_14"
		_Expansion_Name_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_14.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_14.TabIndex = 447
		_Expansion_Unit_14.AcceptsReturn = True
		_Expansion_Unit_14.BackColor = System.Drawing.Color.White
		_Expansion_Unit_14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_14.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_14.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_14.Location = New System.Drawing.Point(195, 333)
		_Expansion_Unit_14.MaxLength = 20
		_Expansion_Unit_14.Name = "_Expansion_Unit_14"
		_Expansion_Unit_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_14.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_14.TabIndex = 448
		_Expansion_Unit_14.TabStop = False
		_Expansion_Unit_13.AcceptsReturn = True
		_Expansion_Unit_13.BackColor = System.Drawing.Color.White
		_Expansion_Unit_13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_13.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_13.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_13.Location = New System.Drawing.Point(195, 311)
		_Expansion_Unit_13.MaxLength = 20
		_Expansion_Unit_13.Name = "_Expansion_Unit_13"
		_Expansion_Unit_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_13.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_13.TabIndex = 442
		_Expansion_Unit_13.TabStop = False
		_Expansion_Name_13.AcceptsReturn = True
		_Expansion_Name_13.BackColor = System.Drawing.Color.White
		_Expansion_Name_13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_13.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_13.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_13.Location = New System.Drawing.Point(29, 311)
		_Expansion_Name_13.MaxLength = 31
		_Expansion_Name_13.Name = "_Expansion_Name_13"
		_Expansion_Name_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_13.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_13.TabIndex = 440
		_Expansion_Name_12.AcceptsReturn = True
		_Expansion_Name_12.BackColor = System.Drawing.Color.White
		_Expansion_Name_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_12.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_12.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_12.Location = New System.Drawing.Point(29, 289)
		_Expansion_Name_12.MaxLength = 31
		_Expansion_Name_12.Name = "_Expansion_Name_12"
		_Expansion_Name_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_12.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_12.TabIndex = 439
		_Expansion_Unit_12.AcceptsReturn = True
		_Expansion_Unit_12.BackColor = System.Drawing.Color.White
		_Expansion_Unit_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_12.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_12.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_12.Location = New System.Drawing.Point(195, 289)
		_Expansion_Unit_12.MaxLength = 20
		_Expansion_Unit_12.Name = "_Expansion_Unit_12"
		_Expansion_Unit_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_12.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_12.TabIndex = 441
		_Expansion_Unit_12.TabStop = False
		_Expansion_Name_11.AcceptsReturn = True
		_Expansion_Name_11.BackColor = System.Drawing.Color.White
		_Expansion_Name_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_11.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_11.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_11.Location = New System.Drawing.Point(29, 267)
		_Expansion_Name_11.MaxLength = 31
		_Expansion_Name_11.Name = "_Expansion_Name_11"
		_Expansion_Name_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_11.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_11.TabIndex = 429
		_Expansion_Unit_11.AcceptsReturn = True
		_Expansion_Unit_11.BackColor = System.Drawing.Color.White
		_Expansion_Unit_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_11.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_11.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_11.Location = New System.Drawing.Point(195, 267)
		_Expansion_Unit_11.MaxLength = 20
		_Expansion_Unit_11.Name = "_Expansion_Unit_11"
		_Expansion_Unit_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_11.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_11.TabIndex = 430
		_Expansion_Unit_11.TabStop = False
		_Expansion_Name_10.AcceptsReturn = True
		_Expansion_Name_10.BackColor = System.Drawing.Color.White
		_Expansion_Name_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_10.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_10.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_10.Location = New System.Drawing.Point(29, 245)
		_Expansion_Name_10.MaxLength = 31
		_Expansion_Name_10.Name = "_Expansion_Name_10"
		_Expansion_Name_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_10.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_10.TabIndex = 418
		_Expansion_Unit_10.AcceptsReturn = True
		_Expansion_Unit_10.BackColor = System.Drawing.Color.White
		_Expansion_Unit_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_10.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_10.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_10.Location = New System.Drawing.Point(195, 245)
		_Expansion_Unit_10.MaxLength = 20
		_Expansion_Unit_10.Name = "_Expansion_Unit_10"
		_Expansion_Unit_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_10.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_10.TabIndex = 420
		_Expansion_Unit_10.TabStop = False
		_Expansion_Name_9.AcceptsReturn = True
		_Expansion_Name_9.BackColor = System.Drawing.Color.White
		_Expansion_Name_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_9.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_9.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_9.Location = New System.Drawing.Point(29, 223)
		_Expansion_Name_9.MaxLength = 31
		_Expansion_Name_9.Name = "_Expansion_Name_9"
		_Expansion_Name_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_9.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_9.TabIndex = 417
		_Expansion_Unit_9.AcceptsReturn = True
		_Expansion_Unit_9.BackColor = System.Drawing.Color.White
		_Expansion_Unit_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_9.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_9.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_9.Location = New System.Drawing.Point(195, 223)
		_Expansion_Unit_9.MaxLength = 20
		_Expansion_Unit_9.Name = "_Expansion_Unit_9"
		_Expansion_Unit_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_9.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_9.TabIndex = 419
		_Expansion_Unit_9.TabStop = False
		_Expansion_Name_8.AcceptsReturn = True
		_Expansion_Name_8.BackColor = System.Drawing.Color.White
		_Expansion_Name_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_8.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_8.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_8.Location = New System.Drawing.Point(29, 201)
		_Expansion_Name_8.MaxLength = 31
		_Expansion_Name_8.Name = "_Expansion_Name_8"
		_Expansion_Name_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_8.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_8.TabIndex = 411
		_Expansion_Unit_8.AcceptsReturn = True
		_Expansion_Unit_8.BackColor = System.Drawing.Color.White
		_Expansion_Unit_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_8.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_8.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_8.Location = New System.Drawing.Point(195, 201)
		_Expansion_Unit_8.MaxLength = 20
		_Expansion_Unit_8.Name = "_Expansion_Unit_8"
		_Expansion_Unit_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_8.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_8.TabIndex = 412
		_Expansion_Unit_8.TabStop = False
		_Expansion_Unit_7.AcceptsReturn = True
		_Expansion_Unit_7.BackColor = System.Drawing.Color.White
		_Expansion_Unit_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_7.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_7.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_7.Location = New System.Drawing.Point(195, 179)
		_Expansion_Unit_7.MaxLength = 20
		_Expansion_Unit_7.Name = "_Expansion_Unit_7"
		_Expansion_Unit_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_7.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_7.TabIndex = 402
		_Expansion_Unit_7.TabStop = False
		_Expansion_Name_7.AcceptsReturn = True
		_Expansion_Name_7.BackColor = System.Drawing.Color.White
		_Expansion_Name_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_7.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_7.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_7.Location = New System.Drawing.Point(29, 179)
		_Expansion_Name_7.MaxLength = 31
		_Expansion_Name_7.Name = "_Expansion_Name_7"
		_Expansion_Name_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_7.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_7.TabIndex = 400
		_Expansion_Unit_6.AcceptsReturn = True
		_Expansion_Unit_6.BackColor = System.Drawing.Color.White
		_Expansion_Unit_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_6.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_6.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_6.Location = New System.Drawing.Point(195, 157)
		_Expansion_Unit_6.MaxLength = 20
		_Expansion_Unit_6.Name = "_Expansion_Unit_6"
		_Expansion_Unit_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_6.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_6.TabIndex = 401
		_Expansion_Unit_6.TabStop = False
		_Expansion_Name_6.AcceptsReturn = True
		_Expansion_Name_6.BackColor = System.Drawing.Color.White
		_Expansion_Name_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_6.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_6.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_6.Location = New System.Drawing.Point(29, 157)
		_Expansion_Name_6.MaxLength = 31
		_Expansion_Name_6.Name = "_Expansion_Name_6"
		_Expansion_Name_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_6.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_6.TabIndex = 399
		_Expansion_Unit_5.AcceptsReturn = True
		_Expansion_Unit_5.BackColor = System.Drawing.Color.White
		_Expansion_Unit_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_5.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_5.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_5.Location = New System.Drawing.Point(195, 135)
		_Expansion_Unit_5.MaxLength = 20
		_Expansion_Unit_5.Name = "_Expansion_Unit_5"
		_Expansion_Unit_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_5.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_5.TabIndex = 394
		_Expansion_Unit_5.TabStop = False
		Label_expansion_nombre1.AutoSize = True
		Label_expansion_nombre1.Cursor = System.Windows.Forms.Cursors.Default
		Label_expansion_nombre1.Location = New System.Drawing.Point(27, 8)
		Label_expansion_nombre1.Name = "Label_expansion_nombre1"
		Label_expansion_nombre1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Label_expansion_nombre1.Size = New System.Drawing.Size(93, 30)
		Label_expansion_nombre1.TabIndex = 435
		Label_expansion_nombre1.Text = "Nombre:"
		_LabelExpansion_6.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_6.Location = New System.Drawing.Point(-17, 162)
		_LabelExpansion_6.Name = "_LabelExpansion_6"
		_LabelExpansion_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_6.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_6.TabIndex = 406
		_LabelExpansion_6.Text = "6:"
		_LabelExpansion_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_LabelExpansion_7.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_7.Location = New System.Drawing.Point(-17, 185)
		_LabelExpansion_7.Name = "_LabelExpansion_7"
		_LabelExpansion_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_7.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_7.TabIndex = 405
		_LabelExpansion_7.Text = "7:"
		_LabelExpansion_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_Expansion_Name_5.AcceptsReturn = True
		_Expansion_Name_5.BackColor = System.Drawing.Color.White
		_Expansion_Name_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_5.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_5.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_5.Location = New System.Drawing.Point(29, 135)
		_Expansion_Name_5.MaxLength = 31
		_Expansion_Name_5.Name = "_Expansion_Name_5"
		_Expansion_Name_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_5.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_5.TabIndex = 393
		_LabelExpansion_5.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_5.Location = New System.Drawing.Point(-17, 141)
		_LabelExpansion_5.Name = "_LabelExpansion_5"
		_LabelExpansion_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_5.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_5.TabIndex = 396
		_LabelExpansion_5.Text = "5:"
		_LabelExpansion_5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_LabelExpansion_8.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_8.Location = New System.Drawing.Point(-17, 207)
		_LabelExpansion_8.Name = "_LabelExpansion_8"
		_LabelExpansion_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_8.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_8.TabIndex = 414
		_LabelExpansion_8.Text = "8:"
		_LabelExpansion_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_Expansion_Unit_4.AcceptsReturn = True
		_Expansion_Unit_4.BackColor = System.Drawing.Color.White
		_Expansion_Unit_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_4.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_4.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_4.Location = New System.Drawing.Point(195, 113)
		_Expansion_Unit_4.MaxLength = 20
		_Expansion_Unit_4.Name = "_Expansion_Unit_4"
		_Expansion_Unit_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_4.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_4.TabIndex = 384
		_Expansion_Unit_4.TabStop = False
		_Expansion_Unit_3.AcceptsReturn = True
		_Expansion_Unit_3.BackColor = System.Drawing.Color.White
		_Expansion_Unit_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_3.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_3.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_3.Location = New System.Drawing.Point(195, 91)
		_Expansion_Unit_3.MaxLength = 20
		_Expansion_Unit_3.Name = "_Expansion_Unit_3"
		_Expansion_Unit_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_3.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_3.TabIndex = 383
		_Expansion_Unit_3.TabStop = False
		_Expansion_Name_4.AcceptsReturn = True
		_Expansion_Name_4.BackColor = System.Drawing.Color.White
		_Expansion_Name_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_4.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_4.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_4.Location = New System.Drawing.Point(29, 113)
		_Expansion_Name_4.MaxLength = 31
		_Expansion_Name_4.Name = "_Expansion_Name_4"
		_Expansion_Name_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_4.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_4.TabIndex = 382
		_Expansion_Name_3.AcceptsReturn = True
		_Expansion_Name_3.BackColor = System.Drawing.Color.White
		_Expansion_Name_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_3.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_3.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_3.Location = New System.Drawing.Point(29, 91)
		_Expansion_Name_3.MaxLength = 31
		_Expansion_Name_3.Name = "_Expansion_Name_3"
		_Expansion_Name_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_3.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_3.TabIndex = 381
		_LabelExpansion_10.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_10.Location = New System.Drawing.Point(-17, 251)
		_LabelExpansion_10.Name = "_LabelExpansion_10"
		_LabelExpansion_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_10.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_10.TabIndex = 423
		_LabelExpansion_10.Text = "10:"
		_LabelExpansion_10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_LabelExpansion_3.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_3.Location = New System.Drawing.Point(-17, 97)
		_LabelExpansion_3.Name = "_LabelExpansion_3"
		_LabelExpansion_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_3.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_3.TabIndex = 388
		_LabelExpansion_3.Text = "3:"
		_LabelExpansion_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_LabelExpansion_9.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_9.Location = New System.Drawing.Point(-17, 229)
		_LabelExpansion_9.Name = "_LabelExpansion_9"
		_LabelExpansion_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_9.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_9.TabIndex = 424
		_LabelExpansion_9.Text = "9:"
		_LabelExpansion_9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_LabelExpansion_4.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_4.Location = New System.Drawing.Point(-17, 119)
		_LabelExpansion_4.Name = "_LabelExpansion_4"
		_LabelExpansion_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_4.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_4.TabIndex = 387
		_LabelExpansion_4.Text = "4:"
		_LabelExpansion_4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_Expansion_Unit_2.AcceptsReturn = True
		_Expansion_Unit_2.BackColor = System.Drawing.Color.White
		_Expansion_Unit_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_2.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_2.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_2.Location = New System.Drawing.Point(195, 69)
		_Expansion_Unit_2.MaxLength = 20
		_Expansion_Unit_2.Name = "_Expansion_Unit_2"
		_Expansion_Unit_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_2.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_2.TabIndex = 376
		_Expansion_Unit_2.TabStop = False
		_Expansion_Name_2.AcceptsReturn = True
		_Expansion_Name_2.BackColor = System.Drawing.Color.White
		_Expansion_Name_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_2.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_2.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_2.Location = New System.Drawing.Point(29, 69)
		_Expansion_Name_2.MaxLength = 31
		_Expansion_Name_2.Name = "_Expansion_Name_2"
		_Expansion_Name_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_2.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_2.TabIndex = 375
		_LabelExpansion_2.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_2.Location = New System.Drawing.Point(-17, 74)
		_LabelExpansion_2.Name = "_LabelExpansion_2"
		_LabelExpansion_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_2.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_2.TabIndex = 378
		_LabelExpansion_2.Text = "2:"
		_LabelExpansion_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_LabelExpansion_11.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_11.Location = New System.Drawing.Point(-17, 273)
		_LabelExpansion_11.Name = "_LabelExpansion_11"
		_LabelExpansion_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_11.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_11.TabIndex = 432
		_LabelExpansion_11.Text = "11:"
		_LabelExpansion_11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_Expansion_Unit_1.AcceptsReturn = True
		_Expansion_Unit_1.BackColor = System.Drawing.Color.White
		_Expansion_Unit_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_1.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_1.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_1.Location = New System.Drawing.Point(195, 48)
		_Expansion_Unit_1.MaxLength = 20
		_Expansion_Unit_1.Name = "_Expansion_Unit_1"
		_Expansion_Unit_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_1.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_1.TabIndex = 101
		_Expansion_Unit_1.TabStop = False
		_Expansion_Name_1.AcceptsReturn = True
		_Expansion_Name_1.BackColor = System.Drawing.Color.White
		_Expansion_Name_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_1.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_1.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_1.Location = New System.Drawing.Point(29, 48)
		_Expansion_Name_1.MaxLength = 31
		_Expansion_Name_1.Name = "_Expansion_Name_1"
		_Expansion_Name_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_1.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_1.TabIndex = 93
		_LabelExpansion_0.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_0.Location = New System.Drawing.Point(-17, 32)
		_LabelExpansion_0.Name = "_LabelExpansion_0"
		_LabelExpansion_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_0.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_0.TabIndex = 117
		_LabelExpansion_0.Text = "0:"
		_LabelExpansion_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_Expansion_Unit_0.AcceptsReturn = True
		_Expansion_Unit_0.BackColor = System.Drawing.Color.White
		_Expansion_Unit_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Unit_0.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Unit_0.ForeColor = System.Drawing.Color.Black
		_Expansion_Unit_0.Location = New System.Drawing.Point(195, 27)
		_Expansion_Unit_0.MaxLength = 20
		_Expansion_Unit_0.Name = "_Expansion_Unit_0"
		_Expansion_Unit_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Unit_0.Size = New System.Drawing.Size(32, 35)
		_Expansion_Unit_0.TabIndex = 100
		_Expansion_Unit_0.TabStop = False
		Label_expansion_tipo1.AutoSize = True
		Label_expansion_tipo1.Cursor = System.Windows.Forms.Cursors.Default
		Label_expansion_tipo1.Location = New System.Drawing.Point(232, 8)
		Label_expansion_tipo1.Name = "Label_expansion_tipo1"
		Label_expansion_tipo1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Label_expansion_tipo1.Size = New System.Drawing.Size(58, 30)
		Label_expansion_tipo1.TabIndex = 165
		Label_expansion_tipo1.Text = "Tipo:"
		_LabelExpansion_1.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_1.Location = New System.Drawing.Point(-17, 53)
		_LabelExpansion_1.Name = "_LabelExpansion_1"
		_LabelExpansion_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_1.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_1.TabIndex = 116
		_LabelExpansion_1.Text = "1:"
		_LabelExpansion_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Label_expansion_unidad1.AutoSize = True
		Label_expansion_unidad1.Cursor = System.Windows.Forms.Cursors.Default
		Label_expansion_unidad1.Location = New System.Drawing.Point(187, 8)
		Label_expansion_unidad1.Name = "Label_expansion_unidad1"
		Label_expansion_unidad1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Label_expansion_unidad1.Size = New System.Drawing.Size(84, 30)
		Label_expansion_unidad1.TabIndex = 109
		Label_expansion_unidad1.Text = "Unidad:"
		_Expansion_Name_0.AcceptsReturn = True
		_Expansion_Name_0.BackColor = System.Drawing.Color.White
		_Expansion_Name_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		_Expansion_Name_0.Cursor = System.Windows.Forms.Cursors.IBeam
		_Expansion_Name_0.ForeColor = System.Drawing.Color.Black
		_Expansion_Name_0.Location = New System.Drawing.Point(29, 27)
		_Expansion_Name_0.MaxLength = 31
		_Expansion_Name_0.Name = "_Expansion_Name_0"
		_Expansion_Name_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Name_0.Size = New System.Drawing.Size(158, 35)
		_Expansion_Name_0.TabIndex = 92
		_LabelExpansion_15.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_15.Location = New System.Drawing.Point(-17, 360)
		_LabelExpansion_15.Name = "_LabelExpansion_15"
		_LabelExpansion_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_15.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_15.TabIndex = 456
		_LabelExpansion_15.Text = "15:"
		_LabelExpansion_15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_LabelExpansion_14.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_14.Location = New System.Drawing.Point(-17, 338)
		_LabelExpansion_14.Name = "_LabelExpansion_14"
		_LabelExpansion_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_14.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_14.TabIndex = 449
		_LabelExpansion_14.Text = "14:"
		_LabelExpansion_14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_LabelExpansion_13.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_13.Location = New System.Drawing.Point(-17, 316)
		_LabelExpansion_13.Name = "_LabelExpansion_13"
		_LabelExpansion_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_13.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_13.TabIndex = 443
		_LabelExpansion_13.Text = "13:"
		_LabelExpansion_13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_LabelExpansion_12.Cursor = System.Windows.Forms.Cursors.Default
		_LabelExpansion_12.Location = New System.Drawing.Point(-17, 295)
		_LabelExpansion_12.Name = "_LabelExpansion_12"
		_LabelExpansion_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		_LabelExpansion_12.Size = New System.Drawing.Size(44, 16)
		_LabelExpansion_12.TabIndex = 444
		_LabelExpansion_12.Text = "12:"
		_LabelExpansion_12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		_Expansion_Type_15.BackColor = System.Drawing.Color.White
		_Expansion_Type_15.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_15.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_15.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_15.Location = New System.Drawing.Point(234, 355)
		_Expansion_Type_15.Name = "_Expansion_Type_15"
		_Expansion_Type_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_15.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_15.TabIndex = 457
		_Expansion_Type_14.BackColor = System.Drawing.Color.White
		_Expansion_Type_14.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_14.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_14.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_14.Location = New System.Drawing.Point(234, 333)
		_Expansion_Type_14.Name = "_Expansion_Type_14"
		_Expansion_Type_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_14.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_14.TabIndex = 450
		_Expansion_Type_13.BackColor = System.Drawing.Color.White
		_Expansion_Type_13.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_13.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_13.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_13.Location = New System.Drawing.Point(234, 311)
		_Expansion_Type_13.Name = "_Expansion_Type_13"
		_Expansion_Type_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_13.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_13.TabIndex = 446
		_Expansion_Type_12.BackColor = System.Drawing.Color.White
		_Expansion_Type_12.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_12.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_12.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_12.Location = New System.Drawing.Point(234, 289)
		_Expansion_Type_12.Name = "_Expansion_Type_12"
		_Expansion_Type_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_12.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_12.TabIndex = 445
		_Expansion_Type_11.BackColor = System.Drawing.Color.White
		_Expansion_Type_11.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_11.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_11.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_11.Location = New System.Drawing.Point(234, 267)
		_Expansion_Type_11.Name = "_Expansion_Type_11"
		_Expansion_Type_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_11.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_11.TabIndex = 434
		_Expansion_Type_10.BackColor = System.Drawing.Color.White
		_Expansion_Type_10.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_10.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_10.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_10.Location = New System.Drawing.Point(234, 245)
		_Expansion_Type_10.Name = "_Expansion_Type_10"
		_Expansion_Type_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_10.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_10.TabIndex = 428
		_Expansion_Type_9.BackColor = System.Drawing.Color.White
		_Expansion_Type_9.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_9.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_9.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_9.Location = New System.Drawing.Point(234, 223)
		_Expansion_Type_9.Name = "_Expansion_Type_9"
		_Expansion_Type_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_9.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_9.TabIndex = 427
		_Expansion_Type_8.BackColor = System.Drawing.Color.White
		_Expansion_Type_8.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_8.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_8.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_8.Location = New System.Drawing.Point(234, 201)
		_Expansion_Type_8.Name = "_Expansion_Type_8"
		_Expansion_Type_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_8.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_8.TabIndex = 416
		_Expansion_Type_7.BackColor = System.Drawing.Color.White
		_Expansion_Type_7.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_7.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_7.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_7.Location = New System.Drawing.Point(234, 179)
		_Expansion_Type_7.Name = "_Expansion_Type_7"
		_Expansion_Type_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_7.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_7.TabIndex = 410
		_Expansion_Type_6.BackColor = System.Drawing.Color.White
		_Expansion_Type_6.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_6.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_6.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_6.Location = New System.Drawing.Point(234, 157)
		_Expansion_Type_6.Name = "_Expansion_Type_6"
		_Expansion_Type_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_6.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_6.TabIndex = 409
		_Expansion_Type_5.BackColor = System.Drawing.Color.White
		_Expansion_Type_5.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_5.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_5.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_5.Location = New System.Drawing.Point(234, 135)
		_Expansion_Type_5.Name = "_Expansion_Type_5"
		_Expansion_Type_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_5.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_5.TabIndex = 398
		_Expansion_Type_4.BackColor = System.Drawing.Color.White
		_Expansion_Type_4.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_4.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_4.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_4.Location = New System.Drawing.Point(234, 113)
		_Expansion_Type_4.Name = "_Expansion_Type_4"
		_Expansion_Type_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_4.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_4.TabIndex = 392
		_Expansion_Type_3.BackColor = System.Drawing.Color.White
		_Expansion_Type_3.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_3.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_3.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_3.Location = New System.Drawing.Point(234, 91)
		_Expansion_Type_3.Name = "_Expansion_Type_3"
		_Expansion_Type_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_3.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_3.TabIndex = 391
		_Expansion_Type_2.BackColor = System.Drawing.Color.White
		_Expansion_Type_2.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_2.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_2.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_2.Location = New System.Drawing.Point(234, 69)
		_Expansion_Type_2.Name = "_Expansion_Type_2"
		_Expansion_Type_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_2.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_2.TabIndex = 380
		_Expansion_Type_1.BackColor = System.Drawing.Color.White
		_Expansion_Type_1.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_1.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_1.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_1.Location = New System.Drawing.Point(234, 48)
		_Expansion_Type_1.Name = "_Expansion_Type_1"
		_Expansion_Type_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_1.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_1.TabIndex = 374
		_Expansion_Type_0.BackColor = System.Drawing.Color.White
		_Expansion_Type_0.Cursor = System.Windows.Forms.Cursors.Default
		_Expansion_Type_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		_Expansion_Type_0.ForeColor = System.Drawing.Color.Black
		_Expansion_Type_0.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
		_Expansion_Type_0.Location = New System.Drawing.Point(234, 27)
		_Expansion_Type_0.Name = "_Expansion_Type_0"
		_Expansion_Type_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Expansion_Type_0.Size = New System.Drawing.Size(94, 38)
		_Expansion_Type_0.TabIndex = 373
		TabPage32_63.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
		TabPage32_63.Controls.Add(PanelExpansion2)
		TabPage32_63.Location = New System.Drawing.Point(4, 22)
		TabPage32_63.Name = "TabPage32_63"
		TabPage32_63.Size = New System.Drawing.Size(692, 418)
		TabPage32_63.TabIndex = 1
		TabPage32_63.Text = "32-63"
		PanelExpansion2.Controls.Add(_Expansion_Name_63)
		PanelExpansion2.Controls.Add(_Expansion_Unit_63)
		PanelExpansion2.Controls.Add(_Expansion_Type_63)
		PanelExpansion2.Controls.Add(_Expansion_Name_62)
		PanelExpansion2.Controls.Add(_Expansion_Unit_62)
		PanelExpansion2.Controls.Add(_Expansion_Type_62)
		PanelExpansion2.Controls.Add(_Expansion_Name_61)
		PanelExpansion2.Controls.Add(_Expansion_Unit_61)
		PanelExpansion2.Controls.Add(_Expansion_Type_61)
		PanelExpansion2.Controls.Add(_Expansion_Name_60)
		PanelExpansion2.Controls.Add(_Expansion_Unit_60)
		PanelExpansion2.Controls.Add(_Expansion_Type_60)
		PanelExpansion2.Controls.Add(_Expansion_Type_59)
		PanelExpansion2.Controls.Add(_Expansion_Unit_59)
		PanelExpansion2.Controls.Add(_Expansion_Name_59)
		PanelExpansion2.Controls.Add(_Expansion_Type_58)
		PanelExpansion2.Controls.Add(_Expansion_Unit_58)
		PanelExpansion2.Controls.Add(_Expansion_Name_58)
		PanelExpansion2.Controls.Add(_Expansion_Type_57)
		PanelExpansion2.Controls.Add(_Expansion_Unit_57)
		PanelExpansion2.Controls.Add(_Expansion_Name_57)
		PanelExpansion2.Controls.Add(_Expansion_Type_56)
		PanelExpansion2.Controls.Add(_Expansion_Unit_56)
		PanelExpansion2.Controls.Add(_Expansion_Name_56)
		PanelExpansion2.Controls.Add(_Expansion_Type_55)
		PanelExpansion2.Controls.Add(_Expansion_Unit_55)
		PanelExpansion2.Controls.Add(_Expansion_Name_55)
		PanelExpansion2.Controls.Add(_Expansion_Type_54)
		PanelExpansion2.Controls.Add(_Expansion_Unit_54)
		PanelExpansion2.Controls.Add(_Expansion_Name_54)
		PanelExpansion2.Controls.Add(_Expansion_Name_53)
		PanelExpansion2.Controls.Add(_Expansion_Unit_53)
		PanelExpansion2.Controls.Add(_Expansion_Type_53)
		PanelExpansion2.Controls.Add(_Expansion_Name_52)
		PanelExpansion2.Controls.Add(_Expansion_Unit_52)
		PanelExpansion2.Controls.Add(_Expansion_Type_52)
		PanelExpansion2.Controls.Add(_Expansion_Name_51)
		PanelExpansion2.Controls.Add(_Expansion_Unit_51)
		PanelExpansion2.Controls.Add(_Expansion_Type_51)
		PanelExpansion2.Controls.Add(_Expansion_Name_50)
		PanelExpansion2.Controls.Add(_Expansion_Unit_50)
		PanelExpansion2.Controls.Add(_Expansion_Type_50)
		PanelExpansion2.Controls.Add(_Expansion_Name_49)
		PanelExpansion2.Controls.Add(_Expansion_Unit_49)
		PanelExpansion2.Controls.Add(_Expansion_Type_49)
		PanelExpansion2.Controls.Add(_Expansion_Name_48)
		PanelExpansion2.Controls.Add(_Expansion_Unit_48)
		PanelExpansion2.Controls.Add(_Expansion_Type_48)
		PanelExpansion2.Controls.Add(_Expansion_Name_47)
		PanelExpansion2.Controls.Add(_Expansion_Name_46)
		PanelExpansion2.Controls.Add(_Expansion_Name_45)
		PanelExpansion2.Controls.Add(_Expansion_Name_44)
		PanelExpansion2.Controls.Add(_Expansion_Name_43)
		PanelExpansion2.Controls.Add(_Expansion_Name_42)
		PanelExpansion2.Controls.Add(_Expansion_Name_41)
		PanelExpansion2.Controls.Add(_Expansion_Name_40)
		PanelExpansion2.Controls.Add(_Expansion_Name_39)
		PanelExpansion2.Controls.Add(_Expansion_Name_38)
		PanelExpansion2.Controls.Add(Label_expansion_nombre3)
		PanelExpansion2.Controls.Add(Label6)
		PanelExpansion2.Controls.Add(Label7)
		PanelExpansion2.Controls.Add(Label8)
		PanelExpansion2.Controls.Add(Label10)
		PanelExpansion2.Controls.Add(Label11)
		PanelExpansion2.Controls.Add(_Expansion_Name_37)
		PanelExpansion2.Controls.Add(Label14)
		PanelExpansion2.Controls.Add(Label15)
		PanelExpansion2.Controls.Add(Label16)
		PanelExpansion2.Controls.Add(Label17)
		PanelExpansion2.Controls.Add(Label18)
		PanelExpansion2.Controls.Add(_Expansion_Name_36)
		PanelExpansion2.Controls.Add(_Expansion_Name_35)
		PanelExpansion2.Controls.Add(Label19)
		PanelExpansion2.Controls.Add(Label20)
		PanelExpansion2.Controls.Add(Label21)
		PanelExpansion2.Controls.Add(Label22)
		PanelExpansion2.Controls.Add(Label23)
		PanelExpansion2.Controls.Add(Label24)
		PanelExpansion2.Controls.Add(_Expansion_Name_34)
		PanelExpansion2.Controls.Add(Label25)
	End Sub

End Class
