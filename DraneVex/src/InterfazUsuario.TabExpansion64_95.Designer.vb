Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart13()
        Me._Expansion_Name_91.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_91.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_91.Location = New System.Drawing.Point(378, 280)
        Me._Expansion_Name_91.MaxLength = 31
        Me._Expansion_Name_91.Name = "_Expansion_Name_91"
        Me._Expansion_Name_91.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_91.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_91.TabIndex = 502
        '
        '_Expansion_Type_90
        '
        Me._Expansion_Type_90.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_90.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_90.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_90.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_90.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_90.Location = New System.Drawing.Point(582, 257)
        Me._Expansion_Type_90.Name = "_Expansion_Type_90"
        Me._Expansion_Type_90.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_90.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_90.TabIndex = 501
        '
        '_Expansion_Unit_90
        '
        Me._Expansion_Unit_90.AcceptsReturn = True
        Me._Expansion_Unit_90.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_90.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_90.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_90.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_90.Location = New System.Drawing.Point(543, 257)
        Me._Expansion_Unit_90.MaxLength = 20
        Me._Expansion_Unit_90.Name = "_Expansion_Unit_90"
        Me._Expansion_Unit_90.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_90.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_90.TabIndex = 497
        Me._Expansion_Unit_90.TabStop = False
        '
        '_Expansion_Name_90
        '
        Me._Expansion_Name_90.AcceptsReturn = True
        Me._Expansion_Name_90.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_90.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_90.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_90.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_90.Location = New System.Drawing.Point(378, 257)
        Me._Expansion_Name_90.MaxLength = 31
        Me._Expansion_Name_90.Name = "_Expansion_Name_90"
        Me._Expansion_Name_90.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_90.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_90.TabIndex = 495
        '
        '_Expansion_Type_89
        '
        Me._Expansion_Type_89.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_89.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_89.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_89.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_89.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_89.Location = New System.Drawing.Point(582, 234)
        Me._Expansion_Type_89.Name = "_Expansion_Type_89"
        Me._Expansion_Type_89.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_89.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_89.TabIndex = 500
        '
        '_Expansion_Unit_89
        '
        Me._Expansion_Unit_89.AcceptsReturn = True
        Me._Expansion_Unit_89.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_89.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_89.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_89.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_89.Location = New System.Drawing.Point(543, 234)
        Me._Expansion_Unit_89.MaxLength = 20
        Me._Expansion_Unit_89.Name = "_Expansion_Unit_89"
        Me._Expansion_Unit_89.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_89.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_89.TabIndex = 496
        Me._Expansion_Unit_89.TabStop = False
        '
        '_Expansion_Name_89
        '
        Me._Expansion_Name_89.AcceptsReturn = True
        Me._Expansion_Name_89.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_89.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_89.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_89.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_89.Location = New System.Drawing.Point(378, 234)
        Me._Expansion_Name_89.MaxLength = 31
        Me._Expansion_Name_89.Name = "_Expansion_Name_89"
        Me._Expansion_Name_89.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_89.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_89.TabIndex = 494
        '
        '_Expansion_Type_88
        '
        Me._Expansion_Type_88.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_88.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_88.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_88.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_88.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_88.Location = New System.Drawing.Point(582, 211)
        Me._Expansion_Type_88.Name = "_Expansion_Type_88"
        Me._Expansion_Type_88.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_88.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_88.TabIndex = 493
        '
        '_Expansion_Unit_88
        '
        Me._Expansion_Unit_88.AcceptsReturn = True
        Me._Expansion_Unit_88.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_88.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_88.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_88.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_88.Location = New System.Drawing.Point(543, 211)
        Me._Expansion_Unit_88.MaxLength = 20
        Me._Expansion_Unit_88.Name = "_Expansion_Unit_88"
        Me._Expansion_Unit_88.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_88.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_88.TabIndex = 491
        Me._Expansion_Unit_88.TabStop = False
        '
        '_Expansion_Name_88
        '
        Me._Expansion_Name_88.AcceptsReturn = True
        Me._Expansion_Name_88.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_88.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_88.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_88.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_88.Location = New System.Drawing.Point(378, 211)
        Me._Expansion_Name_88.MaxLength = 31
        Me._Expansion_Name_88.Name = "_Expansion_Name_88"
        Me._Expansion_Name_88.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_88.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_88.TabIndex = 490
        '
        '_Expansion_Type_87
        '
        Me._Expansion_Type_87.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_87.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_87.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_87.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_87.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_87.Location = New System.Drawing.Point(582, 188)
        Me._Expansion_Type_87.Name = "_Expansion_Type_87"
        Me._Expansion_Type_87.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_87.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_87.TabIndex = 489
        '
        '_Expansion_Unit_87
        '
        Me._Expansion_Unit_87.AcceptsReturn = True
        Me._Expansion_Unit_87.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_87.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_87.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_87.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_87.Location = New System.Drawing.Point(543, 188)
        Me._Expansion_Unit_87.MaxLength = 20
        Me._Expansion_Unit_87.Name = "_Expansion_Unit_87"
        Me._Expansion_Unit_87.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_87.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_87.TabIndex = 485
        Me._Expansion_Unit_87.TabStop = False
        '
        '_Expansion_Name_87
        '
        Me._Expansion_Name_87.AcceptsReturn = True
        Me._Expansion_Name_87.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_87.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_87.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_87.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_87.Location = New System.Drawing.Point(378, 188)
        Me._Expansion_Name_87.MaxLength = 31
        Me._Expansion_Name_87.Name = "_Expansion_Name_87"
        Me._Expansion_Name_87.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_87.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_87.TabIndex = 483
        '
        '_Expansion_Type_86
        '
        Me._Expansion_Type_86.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_86.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_86.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_86.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_86.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_86.Location = New System.Drawing.Point(582, 165)
        Me._Expansion_Type_86.Name = "_Expansion_Type_86"
        Me._Expansion_Type_86.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_86.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_86.TabIndex = 488
        '
        '_Expansion_Unit_86
        '
        Me._Expansion_Unit_86.AcceptsReturn = True
        Me._Expansion_Unit_86.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_86.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_86.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_86.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_86.Location = New System.Drawing.Point(543, 165)
        Me._Expansion_Unit_86.MaxLength = 20
        Me._Expansion_Unit_86.Name = "_Expansion_Unit_86"
        Me._Expansion_Unit_86.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_86.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_86.TabIndex = 484
        Me._Expansion_Unit_86.TabStop = False
        '
        '_Expansion_Name_86
        '
        Me._Expansion_Name_86.AcceptsReturn = True
        Me._Expansion_Name_86.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_86.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_86.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_86.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_86.Location = New System.Drawing.Point(378, 165)
        Me._Expansion_Name_86.MaxLength = 31
        Me._Expansion_Name_86.Name = "_Expansion_Name_86"
        Me._Expansion_Name_86.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_86.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_86.TabIndex = 482
        '
        '_Expansion_Name_85
        '
        Me._Expansion_Name_85.AcceptsReturn = True
        Me._Expansion_Name_85.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_85.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_85.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_85.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_85.Location = New System.Drawing.Point(378, 142)
        Me._Expansion_Name_85.MaxLength = 31
        Me._Expansion_Name_85.Name = "_Expansion_Name_85"
        Me._Expansion_Name_85.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_85.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_85.TabIndex = 478
        '
        '_Expansion_Unit_85
        '
        Me._Expansion_Unit_85.AcceptsReturn = True
        Me._Expansion_Unit_85.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_85.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_85.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_85.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_85.Location = New System.Drawing.Point(543, 142)
        Me._Expansion_Unit_85.MaxLength = 20
        Me._Expansion_Unit_85.Name = "_Expansion_Unit_85"
        Me._Expansion_Unit_85.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_85.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_85.TabIndex = 479
        Me._Expansion_Unit_85.TabStop = False
        '
        '_Expansion_Type_85
        '
        Me._Expansion_Type_85.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_85.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_85.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_85.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_85.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_85.Location = New System.Drawing.Point(582, 142)
        Me._Expansion_Type_85.Name = "_Expansion_Type_85"
        Me._Expansion_Type_85.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_85.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_85.TabIndex = 481
        '
        '_Expansion_Name_84
        '
        Me._Expansion_Name_84.AcceptsReturn = True
        Me._Expansion_Name_84.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_84.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_84.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_84.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_84.Location = New System.Drawing.Point(378, 119)
        Me._Expansion_Name_84.MaxLength = 31
        Me._Expansion_Name_84.Name = "_Expansion_Name_84"
        Me._Expansion_Name_84.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_84.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_84.TabIndex = 471
        '
        '_Expansion_Unit_84
        '
        Me._Expansion_Unit_84.AcceptsReturn = True
        Me._Expansion_Unit_84.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_84.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_84.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_84.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_84.Location = New System.Drawing.Point(543, 119)
        Me._Expansion_Unit_84.MaxLength = 20
        Me._Expansion_Unit_84.Name = "_Expansion_Unit_84"
        Me._Expansion_Unit_84.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_84.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_84.TabIndex = 473
        Me._Expansion_Unit_84.TabStop = False
        '
        '_Expansion_Type_84
        '
        Me._Expansion_Type_84.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_84.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_84.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_84.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_84.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_84.Location = New System.Drawing.Point(582, 119)
        Me._Expansion_Type_84.Name = "_Expansion_Type_84"
        Me._Expansion_Type_84.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_84.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_84.TabIndex = 477
        '
        '_Expansion_Name_83
        '
        Me._Expansion_Name_83.AcceptsReturn = True
        Me._Expansion_Name_83.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_83.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_83.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_83.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_83.Location = New System.Drawing.Point(378, 96)
        Me._Expansion_Name_83.MaxLength = 31
        Me._Expansion_Name_83.Name = "_Expansion_Name_83"
        Me._Expansion_Name_83.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_83.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_83.TabIndex = 470
        '
        '_Expansion_Unit_83
        '
        Me._Expansion_Unit_83.AcceptsReturn = True
        Me._Expansion_Unit_83.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_83.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_83.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_83.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_83.Location = New System.Drawing.Point(543, 96)
        Me._Expansion_Unit_83.MaxLength = 20
        Me._Expansion_Unit_83.Name = "_Expansion_Unit_83"
        Me._Expansion_Unit_83.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_83.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_83.TabIndex = 472
        Me._Expansion_Unit_83.TabStop = False
        '
        '_Expansion_Type_83
        '
        Me._Expansion_Type_83.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_83.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_83.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_83.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_83.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_83.Location = New System.Drawing.Point(582, 96)
        Me._Expansion_Type_83.Name = "_Expansion_Type_83"
        Me._Expansion_Type_83.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_83.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_83.TabIndex = 476
        '
        '_Expansion_Name_82
        '
        Me._Expansion_Name_82.AcceptsReturn = True
        Me._Expansion_Name_82.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_82.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_82.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_82.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_82.Location = New System.Drawing.Point(378, 73)
        Me._Expansion_Name_82.MaxLength = 31
        Me._Expansion_Name_82.Name = "_Expansion_Name_82"
        Me._Expansion_Name_82.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_82.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_82.TabIndex = 466
        '
        '_Expansion_Unit_82
        '
        Me._Expansion_Unit_82.AcceptsReturn = True
        Me._Expansion_Unit_82.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_82.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_82.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_82.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_82.Location = New System.Drawing.Point(543, 73)
        Me._Expansion_Unit_82.MaxLength = 20
        Me._Expansion_Unit_82.Name = "_Expansion_Unit_82"
        Me._Expansion_Unit_82.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_82.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_82.TabIndex = 467
        Me._Expansion_Unit_82.TabStop = False
        '
        '_Expansion_Type_82
        '
        Me._Expansion_Type_82.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_82.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_82.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_82.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_82.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_82.Location = New System.Drawing.Point(582, 73)
        Me._Expansion_Type_82.Name = "_Expansion_Type_82"
        Me._Expansion_Type_82.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_82.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_82.TabIndex = 469
        '
        '_Expansion_Name_81
        '
        Me._Expansion_Name_81.AcceptsReturn = True
        Me._Expansion_Name_81.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_81.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_81.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_81.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_81.Location = New System.Drawing.Point(378, 50)
        Me._Expansion_Name_81.MaxLength = 31
        Me._Expansion_Name_81.Name = "_Expansion_Name_81"
        Me._Expansion_Name_81.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_81.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_81.TabIndex = 459
        '
        '_Expansion_Unit_81
        '
        Me._Expansion_Unit_81.AcceptsReturn = True
        Me._Expansion_Unit_81.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_81.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_81.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_81.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_81.Location = New System.Drawing.Point(543, 50)
        Me._Expansion_Unit_81.MaxLength = 20
        Me._Expansion_Unit_81.Name = "_Expansion_Unit_81"
        Me._Expansion_Unit_81.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_81.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_81.TabIndex = 461
        Me._Expansion_Unit_81.TabStop = False
        '
        '_Expansion_Type_81
        '
        Me._Expansion_Type_81.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_81.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_81.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_81.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_81.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_81.Location = New System.Drawing.Point(582, 50)
        Me._Expansion_Type_81.Name = "_Expansion_Type_81"
        Me._Expansion_Type_81.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_81.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_81.TabIndex = 465
        '
        '_Expansion_Name_80
        '
        Me._Expansion_Name_80.AcceptsReturn = True
        Me._Expansion_Name_80.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_80.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_80.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_80.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_80.Location = New System.Drawing.Point(378, 27)
        Me._Expansion_Name_80.MaxLength = 31
        Me._Expansion_Name_80.Name = "_Expansion_Name_80"
        Me._Expansion_Name_80.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_80.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_80.TabIndex = 458
        '
        '_Expansion_Unit_80
        '
        Me._Expansion_Unit_80.AcceptsReturn = True
        Me._Expansion_Unit_80.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_80.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_80.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_80.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_80.Location = New System.Drawing.Point(543, 27)
        Me._Expansion_Unit_80.MaxLength = 20
        Me._Expansion_Unit_80.Name = "_Expansion_Unit_80"
        Me._Expansion_Unit_80.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_80.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_80.TabIndex = 460
        Me._Expansion_Unit_80.TabStop = False
        '
        '_Expansion_Type_80
        '
        Me._Expansion_Type_80.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_80.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_80.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_80.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_80.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_80.Location = New System.Drawing.Point(582, 27)
        Me._Expansion_Type_80.Name = "_Expansion_Type_80"
        Me._Expansion_Type_80.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_80.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_80.TabIndex = 464
        '
        '_Expansion_Type_79
        '
        Me._Expansion_Type_79.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_79.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_79.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_79.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_79.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_79.Location = New System.Drawing.Point(233, 372)
        Me._Expansion_Type_79.Name = "_Expansion_Type_79"
        Me._Expansion_Type_79.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_79.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_79.TabIndex = 457
        '
        '_Expansion_Unit_79
        '
        Me._Expansion_Unit_79.AcceptsReturn = True
        Me._Expansion_Unit_79.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_79.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_79.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_79.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_79.Location = New System.Drawing.Point(194, 372)
        Me._Expansion_Unit_79.MaxLength = 20
        Me._Expansion_Unit_79.Name = "_Expansion_Unit_79"
        Me._Expansion_Unit_79.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_79.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_79.TabIndex = 453
        Me._Expansion_Unit_79.TabStop = False
        '
        '_Expansion_Name_79
        '
        Me._Expansion_Name_79.AcceptsReturn = True
        Me._Expansion_Name_79.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_79.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_79.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_79.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_79.Location = New System.Drawing.Point(29, 372)
        Me._Expansion_Name_79.MaxLength = 31
        Me._Expansion_Name_79.Name = "_Expansion_Name_79"
        Me._Expansion_Name_79.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_79.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_79.TabIndex = 451
        '
        '_Expansion_Type_78
        '
        Me._Expansion_Type_78.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_78.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_78.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_78.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_78.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_78.Location = New System.Drawing.Point(233, 349)
        Me._Expansion_Type_78.Name = "_Expansion_Type_78"
        Me._Expansion_Type_78.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_78.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_78.TabIndex = 450
        '
        '_Expansion_Unit_78
        '
        Me._Expansion_Unit_78.AcceptsReturn = True
        Me._Expansion_Unit_78.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_78.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_78.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_78.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_78.Location = New System.Drawing.Point(194, 349)
        Me._Expansion_Unit_78.MaxLength = 20
        Me._Expansion_Unit_78.Name = "_Expansion_Unit_78"
        Me._Expansion_Unit_78.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_78.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_78.TabIndex = 448
        Me._Expansion_Unit_78.TabStop = False
        '
        '_Expansion_Name_78
        '
        Me._Expansion_Name_78.AcceptsReturn = True
        Me._Expansion_Name_78.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_78.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_78.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_78.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_78.Location = New System.Drawing.Point(29, 349)
        Me._Expansion_Name_78.MaxLength = 31
        Me._Expansion_Name_78.Name = "_Expansion_Name_78"
        Me._Expansion_Name_78.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_78.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_78.TabIndex = 447
        '
        '_Expansion_Type_77
        '
        Me._Expansion_Type_77.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_77.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_77.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_77.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_77.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_77.Location = New System.Drawing.Point(233, 326)
        Me._Expansion_Type_77.Name = "_Expansion_Type_77"
        Me._Expansion_Type_77.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_77.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_77.TabIndex = 446
        '
        '_Expansion_Unit_77
        '
        Me._Expansion_Unit_77.AcceptsReturn = True
        Me._Expansion_Unit_77.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_77.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_77.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_77.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_77.Location = New System.Drawing.Point(194, 326)
        Me._Expansion_Unit_77.MaxLength = 20
        Me._Expansion_Unit_77.Name = "_Expansion_Unit_77"
        Me._Expansion_Unit_77.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_77.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_77.TabIndex = 442
        Me._Expansion_Unit_77.TabStop = False
        '
        '_Expansion_Name_77
        '
        Me._Expansion_Name_77.AcceptsReturn = True
        Me._Expansion_Name_77.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_77.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_77.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_77.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_77.Location = New System.Drawing.Point(29, 326)
        Me._Expansion_Name_77.MaxLength = 31
        Me._Expansion_Name_77.Name = "_Expansion_Name_77"
        Me._Expansion_Name_77.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_77.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_77.TabIndex = 440
        '
        '_Expansion_Type_76
        '
        Me._Expansion_Type_76.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_76.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_76.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_76.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_76.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_76.Location = New System.Drawing.Point(233, 303)
        Me._Expansion_Type_76.Name = "_Expansion_Type_76"
        Me._Expansion_Type_76.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_76.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_76.TabIndex = 445
        '
        '_Expansion_Name_76
        '
        Me._Expansion_Name_76.AcceptsReturn = True
        Me._Expansion_Name_76.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_76.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_76.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_76.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_76.Location = New System.Drawing.Point(29, 303)
        Me._Expansion_Name_76.MaxLength = 31
        Me._Expansion_Name_76.Name = "_Expansion_Name_76"
        Me._Expansion_Name_76.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_76.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_76.TabIndex = 439
        '
        '_Expansion_Unit_76
        '
        Me._Expansion_Unit_76.AcceptsReturn = True
        Me._Expansion_Unit_76.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_76.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_76.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_76.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_76.Location = New System.Drawing.Point(194, 303)
        Me._Expansion_Unit_76.MaxLength = 20
        Me._Expansion_Unit_76.Name = "_Expansion_Unit_76"
        Me._Expansion_Unit_76.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_76.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_76.TabIndex = 441
        Me._Expansion_Unit_76.TabStop = False
        '
        '_Expansion_Name_75
        '
        Me._Expansion_Name_75.AcceptsReturn = True
        Me._Expansion_Name_75.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_75.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_75.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_75.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_75.Location = New System.Drawing.Point(29, 280)
        Me._Expansion_Name_75.MaxLength = 31
        Me._Expansion_Name_75.Name = "_Expansion_Name_75"
        Me._Expansion_Name_75.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_75.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_75.TabIndex = 429
        '
        '_Expansion_Unit_75
        '
        Me._Expansion_Unit_75.AcceptsReturn = True
        Me._Expansion_Unit_75.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_75.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_75.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_75.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_75.Location = New System.Drawing.Point(194, 280)
        Me._Expansion_Unit_75.MaxLength = 20
        Me._Expansion_Unit_75.Name = "_Expansion_Unit_75"
        Me._Expansion_Unit_75.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_75.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_75.TabIndex = 430
        Me._Expansion_Unit_75.TabStop = False
        '
        '_Expansion_Type_75
        '
        Me._Expansion_Type_75.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_75.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_75.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_75.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_75.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_75.Location = New System.Drawing.Point(233, 280)
        Me._Expansion_Type_75.Name = "_Expansion_Type_75"
        Me._Expansion_Type_75.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_75.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_75.TabIndex = 434
        '
        '_Expansion_Name_74
        '
        Me._Expansion_Name_74.AcceptsReturn = True
        Me._Expansion_Name_74.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_74.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_74.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_74.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_74.Location = New System.Drawing.Point(29, 257)
        Me._Expansion_Name_74.MaxLength = 31
        Me._Expansion_Name_74.Name = "_Expansion_Name_74"
        Me._Expansion_Name_74.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_74.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_74.TabIndex = 418
        '
        '_Expansion_Unit_74
        '
        Me._Expansion_Unit_74.AcceptsReturn = True
        Me._Expansion_Unit_74.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_74.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_74.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_74.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_74.Location = New System.Drawing.Point(194, 257)
        Me._Expansion_Unit_74.MaxLength = 20
        Me._Expansion_Unit_74.Name = "_Expansion_Unit_74"
        Me._Expansion_Unit_74.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_74.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_74.TabIndex = 420
        Me._Expansion_Unit_74.TabStop = False
        '
        '_Expansion_Type_74
        '
        Me._Expansion_Type_74.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_74.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_74.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_74.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_74.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_74.Location = New System.Drawing.Point(233, 257)
        Me._Expansion_Type_74.Name = "_Expansion_Type_74"
        Me._Expansion_Type_74.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_74.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_74.TabIndex = 428
        '
        '_Expansion_Name_73
        '
        Me._Expansion_Name_73.AcceptsReturn = True
        Me._Expansion_Name_73.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_73.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_73.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_73.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_73.Location = New System.Drawing.Point(29, 234)
        Me._Expansion_Name_73.MaxLength = 31
        Me._Expansion_Name_73.Name = "_Expansion_Name_73"
        Me._Expansion_Name_73.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_73.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_73.TabIndex = 417
        '
        '_Expansion_Unit_73
        '
        Me._Expansion_Unit_73.AcceptsReturn = True
        Me._Expansion_Unit_73.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_73.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_73.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_73.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_73.Location = New System.Drawing.Point(194, 234)
        Me._Expansion_Unit_73.MaxLength = 20
        Me._Expansion_Unit_73.Name = "_Expansion_Unit_73"
        Me._Expansion_Unit_73.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_73.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_73.TabIndex = 419
        Me._Expansion_Unit_73.TabStop = False
        '
        '_Expansion_Type_73
        '
        Me._Expansion_Type_73.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_73.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_73.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_73.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_73.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_73.Location = New System.Drawing.Point(233, 234)
        Me._Expansion_Type_73.Name = "_Expansion_Type_73"
        Me._Expansion_Type_73.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_73.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_73.TabIndex = 427
        '
        '_Expansion_Name_72
        '
        Me._Expansion_Name_72.AcceptsReturn = True
        Me._Expansion_Name_72.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_72.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_72.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_72.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_72.Location = New System.Drawing.Point(29, 211)
        Me._Expansion_Name_72.MaxLength = 31
        Me._Expansion_Name_72.Name = "_Expansion_Name_72"
        Me._Expansion_Name_72.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_72.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_72.TabIndex = 411
        '
        '_Expansion_Unit_72
        '
        Me._Expansion_Unit_72.AcceptsReturn = True
        Me._Expansion_Unit_72.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_72.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_72.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_72.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_72.Location = New System.Drawing.Point(194, 211)
        Me._Expansion_Unit_72.MaxLength = 20
        Me._Expansion_Unit_72.Name = "_Expansion_Unit_72"
        Me._Expansion_Unit_72.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_72.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_72.TabIndex = 412
        Me._Expansion_Unit_72.TabStop = False
        '
        '_Expansion_Type_72
        '
        Me._Expansion_Type_72.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_72.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_72.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_72.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_72.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_72.Location = New System.Drawing.Point(233, 211)
        Me._Expansion_Type_72.Name = "_Expansion_Type_72"
        Me._Expansion_Type_72.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_72.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_72.TabIndex = 416
        '
        '_Expansion_Name_71
        '
        Me._Expansion_Name_71.AcceptsReturn = True
        Me._Expansion_Name_71.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_71.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_71.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_71.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_71.Location = New System.Drawing.Point(29, 188)
        Me._Expansion_Name_71.MaxLength = 31
        Me._Expansion_Name_71.Name = "_Expansion_Name_71"
        Me._Expansion_Name_71.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_71.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_71.TabIndex = 400
        '
        '_Expansion_Unit_71
        '
        Me._Expansion_Unit_71.AcceptsReturn = True
        Me._Expansion_Unit_71.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_71.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_71.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_71.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_71.Location = New System.Drawing.Point(194, 188)
        Me._Expansion_Unit_71.MaxLength = 20
        Me._Expansion_Unit_71.Name = "_Expansion_Unit_71"
        Me._Expansion_Unit_71.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_71.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_71.TabIndex = 402
        Me._Expansion_Unit_71.TabStop = False
        '
        '_Expansion_Type_71
        '
        Me._Expansion_Type_71.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_71.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_71.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_71.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_71.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_71.Location = New System.Drawing.Point(233, 188)
        Me._Expansion_Type_71.Name = "_Expansion_Type_71"
        Me._Expansion_Type_71.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_71.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_71.TabIndex = 410
        '
        '_Expansion_Name_70
        '
        Me._Expansion_Name_70.AcceptsReturn = True
        Me._Expansion_Name_70.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_70.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_70.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_70.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_70.Location = New System.Drawing.Point(29, 165)
        Me._Expansion_Name_70.MaxLength = 31
        Me._Expansion_Name_70.Name = "_Expansion_Name_70"
        Me._Expansion_Name_70.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_70.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_70.TabIndex = 399
        '
        '_Expansion_Unit_70
        '
        Me._Expansion_Unit_70.AcceptsReturn = True
        Me._Expansion_Unit_70.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_70.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_70.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_70.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_70.Location = New System.Drawing.Point(194, 165)
        Me._Expansion_Unit_70.MaxLength = 20
        Me._Expansion_Unit_70.Name = "_Expansion_Unit_70"
        Me._Expansion_Unit_70.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_70.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_70.TabIndex = 401
        Me._Expansion_Unit_70.TabStop = False
        '
        '_Expansion_Type_70
        '
        Me._Expansion_Type_70.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_70.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_70.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_70.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_70.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_70.Location = New System.Drawing.Point(233, 165)
        Me._Expansion_Type_70.Name = "_Expansion_Type_70"
        Me._Expansion_Type_70.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_70.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_70.TabIndex = 409
        '
        'Label_expansion_nombre5
        '
        Me.Label_expansion_nombre5.AutoSize = True
        Me.Label_expansion_nombre5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_expansion_nombre5.Location = New System.Drawing.Point(27, 8)
        Me.Label_expansion_nombre5.Name = "Label_expansion_nombre5"
        Me.Label_expansion_nombre5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_expansion_nombre5.Size = New System.Drawing.Size(93, 30)
        Me.Label_expansion_nombre5.TabIndex = 435
        Me.Label_expansion_nombre5.Text = "Nombre:"
        '
        'Label47
        '
        Me.Label47.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label47.Location = New System.Drawing.Point(331, 331)
        Me.Label47.Name = "Label47"
        Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label47.Size = New System.Drawing.Size(44, 16)
        Me.Label47.TabIndex = 510
        Me.Label47.Text = "93:"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label48
        '
        Me.Label48.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label48.Location = New System.Drawing.Point(-17, 170)
        Me.Label48.Name = "Label48"
        Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label48.Size = New System.Drawing.Size(44, 16)
        Me.Label48.TabIndex = 406
        Me.Label48.Text = "70:"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label49
        '
        Me.Label49.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label49.Location = New System.Drawing.Point(-17, 194)
        Me.Label49.Name = "Label49"
        Me.Label49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label49.Size = New System.Drawing.Size(44, 16)
        Me.Label49.TabIndex = 405
        Me.Label49.Text = "71:"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label50
        '
        Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label50.Location = New System.Drawing.Point(331, 309)
        Me.Label50.Name = "Label50"
        Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label50.Size = New System.Drawing.Size(44, 16)
        Me.Label50.TabIndex = 511
        Me.Label50.Text = "92:"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Type_69
        '
        Me._Expansion_Type_69.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_69.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_69.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_69.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_69.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_69.Location = New System.Drawing.Point(233, 142)
        Me._Expansion_Type_69.Name = "_Expansion_Type_69"
        Me._Expansion_Type_69.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_69.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_69.TabIndex = 398
        '
        '_Expansion_Unit_69
        '
        Me._Expansion_Unit_69.AcceptsReturn = True
        Me._Expansion_Unit_69.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_69.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_69.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_69.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_69.Location = New System.Drawing.Point(194, 142)
        Me._Expansion_Unit_69.MaxLength = 20
        Me._Expansion_Unit_69.Name = "_Expansion_Unit_69"
        Me._Expansion_Unit_69.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_69.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_69.TabIndex = 394
        Me._Expansion_Unit_69.TabStop = False
        '
        'Label51
        '
        Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label51.Location = New System.Drawing.Point(331, 354)
        Me.Label51.Name = "Label51"
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label51.Size = New System.Drawing.Size(44, 16)
        Me.Label51.TabIndex = 516
        Me.Label51.Text = "94:"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Name_69
        '
        Me._Expansion_Name_69.AcceptsReturn = True
        Me._Expansion_Name_69.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_69.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_69.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_69.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_69.Location = New System.Drawing.Point(29, 142)
        Me._Expansion_Name_69.MaxLength = 31
        Me._Expansion_Name_69.Name = "_Expansion_Name_69"
        Me._Expansion_Name_69.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Name_69.Size = New System.Drawing.Size(158, 35)
        Me._Expansion_Name_69.TabIndex = 393
        '
        'Label52
        '
        Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label52.Location = New System.Drawing.Point(-17, 148)
        Me.Label52.Name = "Label52"
        Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label52.Size = New System.Drawing.Size(44, 16)
        Me.Label52.TabIndex = 396
        Me.Label52.Text = "69:"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label53
        '
        Me.Label53.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label53.Location = New System.Drawing.Point(331, 377)
        Me.Label53.Name = "Label53"
        Me.Label53.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label53.Size = New System.Drawing.Size(44, 16)
        Me.Label53.TabIndex = 520
        Me.Label53.Text = "95:"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Type_68
        '
        Me._Expansion_Type_68.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_68.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_68.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_68.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_68.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_68.Location = New System.Drawing.Point(233, 119)
        Me._Expansion_Type_68.Name = "_Expansion_Type_68"
        Me._Expansion_Type_68.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_68.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_68.TabIndex = 392
        '
        '_Expansion_Type_67
        '
        Me._Expansion_Type_67.BackColor = System.Drawing.Color.White
        Me._Expansion_Type_67.Cursor = System.Windows.Forms.Cursors.Default
        Me._Expansion_Type_67.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Expansion_Type_67.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Type_67.Items.AddRange(New Object() {"Digital", "Analog", "Caudal", "Total", "Modbus", "Output", "Temperature"})
        Me._Expansion_Type_67.Location = New System.Drawing.Point(233, 96)
        Me._Expansion_Type_67.Name = "_Expansion_Type_67"
        Me._Expansion_Type_67.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Type_67.Size = New System.Drawing.Size(94, 38)
        Me._Expansion_Type_67.TabIndex = 391
        '
        'Label54
        '
        Me.Label54.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label54.Location = New System.Drawing.Point(-17, 217)
        Me.Label54.Name = "Label54"
        Me.Label54.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label54.Size = New System.Drawing.Size(44, 16)
        Me.Label54.TabIndex = 414
        Me.Label54.Text = "72:"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Unit_68
        '
        Me._Expansion_Unit_68.AcceptsReturn = True
        Me._Expansion_Unit_68.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_68.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_68.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_68.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_68.Location = New System.Drawing.Point(194, 119)
        Me._Expansion_Unit_68.MaxLength = 20
        Me._Expansion_Unit_68.Name = "_Expansion_Unit_68"
        Me._Expansion_Unit_68.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_68.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_68.TabIndex = 384
        Me._Expansion_Unit_68.TabStop = False
        '
        'Label55
        '
        Me.Label55.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label55.Location = New System.Drawing.Point(331, 55)
        Me.Label55.Name = "Label55"
        Me.Label55.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label55.Size = New System.Drawing.Size(44, 16)
        Me.Label55.TabIndex = 462
        Me.Label55.Text = "81:"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Unit_67
        '
        Me._Expansion_Unit_67.AcceptsReturn = True
        Me._Expansion_Unit_67.BackColor = System.Drawing.Color.White
        Me._Expansion_Unit_67.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Unit_67.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Unit_67.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Unit_67.Location = New System.Drawing.Point(194, 96)
        Me._Expansion_Unit_67.MaxLength = 20
        Me._Expansion_Unit_67.Name = "_Expansion_Unit_67"
        Me._Expansion_Unit_67.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Expansion_Unit_67.Size = New System.Drawing.Size(32, 35)
        Me._Expansion_Unit_67.TabIndex = 383
        Me._Expansion_Unit_67.TabStop = False
        '
        'Label56
        '
        Me.Label56.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label56.Location = New System.Drawing.Point(331, 32)
        Me.Label56.Name = "Label56"
        Me.Label56.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label56.Size = New System.Drawing.Size(44, 16)
        Me.Label56.TabIndex = 463
        Me.Label56.Text = "80:"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Expansion_Name_68
        '
        Me._Expansion_Name_68.AcceptsReturn = True
        Me._Expansion_Name_68.BackColor = System.Drawing.Color.White
        Me._Expansion_Name_68.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Expansion_Name_68.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Expansion_Name_68.ForeColor = System.Drawing.Color.Black
        Me._Expansion_Name_68.Location = New System.Drawing.Point(29, 119)
        Me._Expansion_Name_68.MaxLength = 31
        Me._Expansion_Name_68.Name = "_Expansion_Name_68"
    End Sub
End Class
