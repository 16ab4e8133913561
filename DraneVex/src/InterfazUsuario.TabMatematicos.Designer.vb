Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart8()
        Me._MATH_Name_17.Name = "_MATH_Name_17"
        Me._MATH_Name_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_17.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_17.TabIndex = 190
        '
        '_MATH_Unit_16
        '
        Me._MATH_Unit_16.AcceptsReturn = True
        Me._MATH_Unit_16.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_16.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_16.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_16.Location = New System.Drawing.Point(290, 6)
        Me._MATH_Unit_16.MaxLength = 20
        Me._MATH_Unit_16.Name = "_MATH_Unit_16"
        Me._MATH_Unit_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_16.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_16.TabIndex = 180
        '
        '_MATH_Unit_17
        '
        Me._MATH_Unit_17.AcceptsReturn = True
        Me._MATH_Unit_17.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_17.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_17.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_17.Location = New System.Drawing.Point(290, 29)
        Me._MATH_Unit_17.MaxLength = 20
        Me._MATH_Unit_17.Name = "_MATH_Unit_17"
        Me._MATH_Unit_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_17.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_17.TabIndex = 200
        '
        '_MATH_Name_18
        '
        Me._MATH_Name_18.AcceptsReturn = True
        Me._MATH_Name_18.BackColor = System.Drawing.Color.White
        Me._MATH_Name_18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_18.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_18.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_18.Location = New System.Drawing.Point(104, 52)
        Me._MATH_Name_18.MaxLength = 31
        Me._MATH_Name_18.Name = "_MATH_Name_18"
        Me._MATH_Name_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_18.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_18.TabIndex = 210
        '
        '_MATH_Name_19
        '
        Me._MATH_Name_19.AcceptsReturn = True
        Me._MATH_Name_19.BackColor = System.Drawing.Color.White
        Me._MATH_Name_19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_19.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_19.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_19.Location = New System.Drawing.Point(104, 75)
        Me._MATH_Name_19.MaxLength = 31
        Me._MATH_Name_19.Name = "_MATH_Name_19"
        Me._MATH_Name_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_19.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_19.TabIndex = 230
        '
        '_MATH_Unit_18
        '
        Me._MATH_Unit_18.AcceptsReturn = True
        Me._MATH_Unit_18.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_18.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_18.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_18.Location = New System.Drawing.Point(290, 52)
        Me._MATH_Unit_18.MaxLength = 20
        Me._MATH_Unit_18.Name = "_MATH_Unit_18"
        Me._MATH_Unit_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_18.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_18.TabIndex = 220
        '
        '_MATH_Unit_19
        '
        Me._MATH_Unit_19.AcceptsReturn = True
        Me._MATH_Unit_19.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_19.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_19.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_19.Location = New System.Drawing.Point(290, 75)
        Me._MATH_Unit_19.MaxLength = 20
        Me._MATH_Unit_19.Name = "_MATH_Unit_19"
        Me._MATH_Unit_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_19.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_19.TabIndex = 240
        '
        '_LabelMath_16
        '
        Me._LabelMath_16.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_16.Location = New System.Drawing.Point(-11, 10)
        Me._LabelMath_16.Name = "_LabelMath_16"
        Me._LabelMath_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_16.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_16.TabIndex = 126
        Me._LabelMath_16.Text = "Matemático 16:"
        Me._LabelMath_16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_17
        '
        Me._LabelMath_17.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_17.Location = New System.Drawing.Point(-11, 33)
        Me._LabelMath_17.Name = "_LabelMath_17"
        Me._LabelMath_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_17.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_17.TabIndex = 125
        Me._LabelMath_17.Text = "Matemático 17:"
        Me._LabelMath_17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_18
        '
        Me._LabelMath_18.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_18.Location = New System.Drawing.Point(-11, 57)
        Me._LabelMath_18.Name = "_LabelMath_18"
        Me._LabelMath_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_18.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_18.TabIndex = 124
        Me._LabelMath_18.Text = "Matemático 18:"
        Me._LabelMath_18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_19
        '
        Me._LabelMath_19.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_19.Location = New System.Drawing.Point(-11, 80)
        Me._LabelMath_19.Name = "_LabelMath_19"
        Me._LabelMath_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_19.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_19.TabIndex = 123
        Me._LabelMath_19.Text = "Matemático 19:"
        Me._LabelMath_19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math16
        '
        Me._LabelUnit_Math16.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math16.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math16.Location = New System.Drawing.Point(220, 12)
        Me._LabelUnit_Math16.Name = "_LabelUnit_Math16"
        Me._LabelUnit_Math16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math16.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math16.TabIndex = 122
        Me._LabelUnit_Math16.Text = "Unidad:"
        Me._LabelUnit_Math16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math17
        '
        Me._LabelUnit_Math17.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math17.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math17.Location = New System.Drawing.Point(220, 35)
        Me._LabelUnit_Math17.Name = "_LabelUnit_Math17"
        Me._LabelUnit_Math17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math17.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math17.TabIndex = 121
        Me._LabelUnit_Math17.Text = "Unidad:"
        Me._LabelUnit_Math17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math18
        '
        Me._LabelUnit_Math18.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math18.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math18.Location = New System.Drawing.Point(220, 58)
        Me._LabelUnit_Math18.Name = "_LabelUnit_Math18"
        Me._LabelUnit_Math18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math18.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math18.TabIndex = 120
        Me._LabelUnit_Math18.Text = "Unidad:"
        Me._LabelUnit_Math18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math19
        '
        Me._LabelUnit_Math19.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math19.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math19.Location = New System.Drawing.Point(220, 80)
        Me._LabelUnit_Math19.Name = "_LabelUnit_Math19"
        Me._LabelUnit_Math19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math19.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math19.TabIndex = 119
        Me._LabelUnit_Math19.Text = "Unidad:"
        Me._LabelUnit_Math19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PanelMatematicos4
        '
        Me.PanelMatematicos4.Controls.Add(Me._MATH_Name_12)
        Me.PanelMatematicos4.Controls.Add(Me._MATH_Name_13)
        Me.PanelMatematicos4.Controls.Add(Me._MATH_Unit_12)
        Me.PanelMatematicos4.Controls.Add(Me._MATH_Unit_13)
        Me.PanelMatematicos4.Controls.Add(Me._MATH_Name_14)
        Me.PanelMatematicos4.Controls.Add(Me._MATH_Name_15)
        Me.PanelMatematicos4.Controls.Add(Me._MATH_Unit_14)
        Me.PanelMatematicos4.Controls.Add(Me._MATH_Unit_15)
        Me.PanelMatematicos4.Controls.Add(Me._LabelMath_12)
        Me.PanelMatematicos4.Controls.Add(Me._LabelMath_13)
        Me.PanelMatematicos4.Controls.Add(Me._LabelMath_14)
        Me.PanelMatematicos4.Controls.Add(Me._LabelMath_15)
        Me.PanelMatematicos4.Controls.Add(Me._LabelUnit_Math12)
        Me.PanelMatematicos4.Controls.Add(Me._LabelUnit_Math13)
        Me.PanelMatematicos4.Controls.Add(Me._LabelUnit_Math14)
        Me.PanelMatematicos4.Controls.Add(Me._LabelUnit_Math15)
        Me.PanelMatematicos4.Location = New System.Drawing.Point(29, 315)
        Me.PanelMatematicos4.Name = "PanelMatematicos4"
        Me.PanelMatematicos4.Size = New System.Drawing.Size(334, 104)
        Me.PanelMatematicos4.TabIndex = 204
        '
        '_MATH_Name_12
        '
        Me._MATH_Name_12.AcceptsReturn = True
        Me._MATH_Name_12.BackColor = System.Drawing.Color.White
        Me._MATH_Name_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_12.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_12.Location = New System.Drawing.Point(103, 0)
        Me._MATH_Name_12.MaxLength = 31
        Me._MATH_Name_12.Name = "_MATH_Name_12"
        Me._MATH_Name_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_12.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_12.TabIndex = 170
        '
        '_MATH_Name_13
        '
        Me._MATH_Name_13.AcceptsReturn = True
        Me._MATH_Name_13.BackColor = System.Drawing.Color.White
        Me._MATH_Name_13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_13.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_13.Location = New System.Drawing.Point(103, 23)
        Me._MATH_Name_13.MaxLength = 31
        Me._MATH_Name_13.Name = "_MATH_Name_13"
        Me._MATH_Name_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_13.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_13.TabIndex = 190
        '
        '_MATH_Unit_12
        '
        Me._MATH_Unit_12.AcceptsReturn = True
        Me._MATH_Unit_12.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_12.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_12.Location = New System.Drawing.Point(289, 0)
        Me._MATH_Unit_12.MaxLength = 20
        Me._MATH_Unit_12.Name = "_MATH_Unit_12"
        Me._MATH_Unit_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_12.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_12.TabIndex = 180
        '
        '_MATH_Unit_13
        '
        Me._MATH_Unit_13.AcceptsReturn = True
        Me._MATH_Unit_13.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_13.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_13.Location = New System.Drawing.Point(289, 23)
        Me._MATH_Unit_13.MaxLength = 20
        Me._MATH_Unit_13.Name = "_MATH_Unit_13"
        Me._MATH_Unit_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_13.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_13.TabIndex = 200
        '
        '_MATH_Name_14
        '
        Me._MATH_Name_14.AcceptsReturn = True
        Me._MATH_Name_14.BackColor = System.Drawing.Color.White
        Me._MATH_Name_14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_14.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_14.Location = New System.Drawing.Point(103, 46)
        Me._MATH_Name_14.MaxLength = 31
        Me._MATH_Name_14.Name = "_MATH_Name_14"
        Me._MATH_Name_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_14.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_14.TabIndex = 210
        '
        '_MATH_Name_15
        '
        Me._MATH_Name_15.AcceptsReturn = True
        Me._MATH_Name_15.BackColor = System.Drawing.Color.White
        Me._MATH_Name_15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_15.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_15.Location = New System.Drawing.Point(103, 69)
        Me._MATH_Name_15.MaxLength = 31
        Me._MATH_Name_15.Name = "_MATH_Name_15"
        Me._MATH_Name_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_15.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_15.TabIndex = 230
        '
        '_MATH_Unit_14
        '
        Me._MATH_Unit_14.AcceptsReturn = True
        Me._MATH_Unit_14.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_14.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_14.Location = New System.Drawing.Point(289, 46)
        Me._MATH_Unit_14.MaxLength = 20
        Me._MATH_Unit_14.Name = "_MATH_Unit_14"
        Me._MATH_Unit_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_14.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_14.TabIndex = 220
        '
        '_MATH_Unit_15
        '
        Me._MATH_Unit_15.AcceptsReturn = True
        Me._MATH_Unit_15.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_15.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_15.Location = New System.Drawing.Point(289, 69)
        Me._MATH_Unit_15.MaxLength = 20
        Me._MATH_Unit_15.Name = "_MATH_Unit_15"
        Me._MATH_Unit_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_15.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_15.TabIndex = 240
        '
        '_LabelMath_12
        '
        Me._LabelMath_12.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_12.Location = New System.Drawing.Point(-12, 5)
        Me._LabelMath_12.Name = "_LabelMath_12"
        Me._LabelMath_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_12.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_12.TabIndex = 126
        Me._LabelMath_12.Text = "Matemático 12:"
        Me._LabelMath_12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_13
        '
        Me._LabelMath_13.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_13.Location = New System.Drawing.Point(-12, 28)
        Me._LabelMath_13.Name = "_LabelMath_13"
        Me._LabelMath_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_13.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_13.TabIndex = 125
        Me._LabelMath_13.Text = "Matemático 13:"
        Me._LabelMath_13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_14
        '
        Me._LabelMath_14.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_14.Location = New System.Drawing.Point(-12, 51)
        Me._LabelMath_14.Name = "_LabelMath_14"
        Me._LabelMath_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_14.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_14.TabIndex = 124
        Me._LabelMath_14.Text = "Matemático 14:"
        Me._LabelMath_14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_15
        '
        Me._LabelMath_15.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_15.Location = New System.Drawing.Point(-12, 74)
        Me._LabelMath_15.Name = "_LabelMath_15"
        Me._LabelMath_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_15.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_15.TabIndex = 123
        Me._LabelMath_15.Text = "Matemático 15:"
        Me._LabelMath_15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math12
        '
        Me._LabelUnit_Math12.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math12.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math12.Location = New System.Drawing.Point(220, 5)
        Me._LabelUnit_Math12.Name = "_LabelUnit_Math12"
        Me._LabelUnit_Math12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math12.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math12.TabIndex = 122
        Me._LabelUnit_Math12.Text = "Unidad:"
        Me._LabelUnit_Math12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math13
        '
        Me._LabelUnit_Math13.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math13.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math13.Location = New System.Drawing.Point(220, 28)
        Me._LabelUnit_Math13.Name = "_LabelUnit_Math13"
        Me._LabelUnit_Math13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math13.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math13.TabIndex = 121
        Me._LabelUnit_Math13.Text = "Unidad:"
        Me._LabelUnit_Math13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math14
        '
        Me._LabelUnit_Math14.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math14.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math14.Location = New System.Drawing.Point(220, 51)
        Me._LabelUnit_Math14.Name = "_LabelUnit_Math14"
        Me._LabelUnit_Math14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math14.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math14.TabIndex = 120
        Me._LabelUnit_Math14.Text = "Unidad:"
        Me._LabelUnit_Math14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math15
        '
        Me._LabelUnit_Math15.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math15.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math15.Location = New System.Drawing.Point(220, 74)
        Me._LabelUnit_Math15.Name = "_LabelUnit_Math15"
        Me._LabelUnit_Math15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math15.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math15.TabIndex = 119
        Me._LabelUnit_Math15.Text = "Unidad:"
        Me._LabelUnit_Math15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PanelMatematicos3
        '
        Me.PanelMatematicos3.Controls.Add(Me._MATH_Name_8)
        Me.PanelMatematicos3.Controls.Add(Me._MATH_Name_9)
        Me.PanelMatematicos3.Controls.Add(Me._MATH_Unit_8)
        Me.PanelMatematicos3.Controls.Add(Me._MATH_Unit_9)
        Me.PanelMatematicos3.Controls.Add(Me._MATH_Name_10)
        Me.PanelMatematicos3.Controls.Add(Me._MATH_Name_11)
        Me.PanelMatematicos3.Controls.Add(Me._MATH_Unit_10)
        Me.PanelMatematicos3.Controls.Add(Me._MATH_Unit_11)
        Me.PanelMatematicos3.Controls.Add(Me._LabelMath_8)
        Me.PanelMatematicos3.Controls.Add(Me._LabelMath_9)
        Me.PanelMatematicos3.Controls.Add(Me._LabelMath_10)
        Me.PanelMatematicos3.Controls.Add(Me._LabelMath_11)
        Me.PanelMatematicos3.Controls.Add(Me._LabelUnit_Math8)
        Me.PanelMatematicos3.Controls.Add(Me._LabelUnit_Math9)
        Me.PanelMatematicos3.Controls.Add(Me._LabelUnit_Math10)
        Me.PanelMatematicos3.Controls.Add(Me._LabelUnit_Math11)
        Me.PanelMatematicos3.Location = New System.Drawing.Point(29, 223)
        Me.PanelMatematicos3.Name = "PanelMatematicos3"
        Me.PanelMatematicos3.Size = New System.Drawing.Size(334, 104)
        Me.PanelMatematicos3.TabIndex = 203
        '
        '_MATH_Name_8
        '
        Me._MATH_Name_8.AcceptsReturn = True
        Me._MATH_Name_8.BackColor = System.Drawing.Color.White
        Me._MATH_Name_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_8.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_8.Location = New System.Drawing.Point(103, 0)
        Me._MATH_Name_8.MaxLength = 31
        Me._MATH_Name_8.Name = "_MATH_Name_8"
        Me._MATH_Name_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_8.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_8.TabIndex = 170
        '
        '_MATH_Name_9
        '
        Me._MATH_Name_9.AcceptsReturn = True
        Me._MATH_Name_9.BackColor = System.Drawing.Color.White
        Me._MATH_Name_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_9.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_9.Location = New System.Drawing.Point(103, 23)
        Me._MATH_Name_9.MaxLength = 31
        Me._MATH_Name_9.Name = "_MATH_Name_9"
        Me._MATH_Name_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_9.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_9.TabIndex = 190
        '
        '_MATH_Unit_8
        '
        Me._MATH_Unit_8.AcceptsReturn = True
        Me._MATH_Unit_8.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_8.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_8.Location = New System.Drawing.Point(289, 0)
        Me._MATH_Unit_8.MaxLength = 20
        Me._MATH_Unit_8.Name = "_MATH_Unit_8"
        Me._MATH_Unit_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_8.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_8.TabIndex = 180
        '
        '_MATH_Unit_9
        '
        Me._MATH_Unit_9.AcceptsReturn = True
        Me._MATH_Unit_9.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_9.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_9.Location = New System.Drawing.Point(289, 23)
        Me._MATH_Unit_9.MaxLength = 20
        Me._MATH_Unit_9.Name = "_MATH_Unit_9"
        Me._MATH_Unit_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_9.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_9.TabIndex = 200
        '
        '_MATH_Name_10
        '
        Me._MATH_Name_10.AcceptsReturn = True
        Me._MATH_Name_10.BackColor = System.Drawing.Color.White
        Me._MATH_Name_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_10.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_10.Location = New System.Drawing.Point(103, 46)
        Me._MATH_Name_10.MaxLength = 31
        Me._MATH_Name_10.Name = "_MATH_Name_10"
        Me._MATH_Name_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_10.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_10.TabIndex = 210
        '
        '_MATH_Name_11
        '
        Me._MATH_Name_11.AcceptsReturn = True
        Me._MATH_Name_11.BackColor = System.Drawing.Color.White
        Me._MATH_Name_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_11.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_11.Location = New System.Drawing.Point(103, 69)
        Me._MATH_Name_11.MaxLength = 31
        Me._MATH_Name_11.Name = "_MATH_Name_11"
        Me._MATH_Name_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_11.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_11.TabIndex = 230
        '
        '_MATH_Unit_10
        '
        Me._MATH_Unit_10.AcceptsReturn = True
        Me._MATH_Unit_10.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_10.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_10.Location = New System.Drawing.Point(289, 46)
        Me._MATH_Unit_10.MaxLength = 20
        Me._MATH_Unit_10.Name = "_MATH_Unit_10"
        Me._MATH_Unit_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_10.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_10.TabIndex = 220
        '
        '_MATH_Unit_11
        '
        Me._MATH_Unit_11.AcceptsReturn = True
        Me._MATH_Unit_11.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_11.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_11.Location = New System.Drawing.Point(289, 69)
        Me._MATH_Unit_11.MaxLength = 20
        Me._MATH_Unit_11.Name = "_MATH_Unit_11"
        Me._MATH_Unit_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_11.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_11.TabIndex = 240
        '
        '_LabelMath_8
        '
        Me._LabelMath_8.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_8.Location = New System.Drawing.Point(-12, 4)
        Me._LabelMath_8.Name = "_LabelMath_8"
        Me._LabelMath_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_8.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_8.TabIndex = 126
        Me._LabelMath_8.Text = "Matemático 8:"
        Me._LabelMath_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_9
        '
        Me._LabelMath_9.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_9.Location = New System.Drawing.Point(-12, 27)
        Me._LabelMath_9.Name = "_LabelMath_9"
        Me._LabelMath_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_9.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_9.TabIndex = 125
        Me._LabelMath_9.Text = "Matemático 9:"
        Me._LabelMath_9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_10
        '
        Me._LabelMath_10.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_10.Location = New System.Drawing.Point(-12, 51)
        Me._LabelMath_10.Name = "_LabelMath_10"
        Me._LabelMath_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_10.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_10.TabIndex = 124
        Me._LabelMath_10.Text = "Matemático 10:"
        Me._LabelMath_10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_11
        '
        Me._LabelMath_11.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_11.Location = New System.Drawing.Point(-12, 74)
        Me._LabelMath_11.Name = "_LabelMath_11"
        Me._LabelMath_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_11.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_11.TabIndex = 123
        Me._LabelMath_11.Text = "Matemático 11:"
        Me._LabelMath_11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math8
        '
        Me._LabelUnit_Math8.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math8.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math8.Location = New System.Drawing.Point(219, 6)
        Me._LabelUnit_Math8.Name = "_LabelUnit_Math8"
        Me._LabelUnit_Math8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math8.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math8.TabIndex = 122
        Me._LabelUnit_Math8.Text = "Unidad:"
        Me._LabelUnit_Math8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math9
        '
        Me._LabelUnit_Math9.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math9.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math9.Location = New System.Drawing.Point(219, 29)
        Me._LabelUnit_Math9.Name = "_LabelUnit_Math9"
        Me._LabelUnit_Math9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math9.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math9.TabIndex = 121
        Me._LabelUnit_Math9.Text = "Unidad:"
        Me._LabelUnit_Math9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math10
        '
        Me._LabelUnit_Math10.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math10.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math10.Location = New System.Drawing.Point(219, 52)
        Me._LabelUnit_Math10.Name = "_LabelUnit_Math10"
        Me._LabelUnit_Math10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math10.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math10.TabIndex = 120
        Me._LabelUnit_Math10.Text = "Unidad:"
        Me._LabelUnit_Math10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math11
        '
        Me._LabelUnit_Math11.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math11.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math11.Location = New System.Drawing.Point(219, 74)
        Me._LabelUnit_Math11.Name = "_LabelUnit_Math11"
        Me._LabelUnit_Math11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math11.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math11.TabIndex = 119
        Me._LabelUnit_Math11.Text = "Unidad:"
        Me._LabelUnit_Math11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PanelMatematicos2
        '
        Me.PanelMatematicos2.Controls.Add(Me._MATH_Name_4)
        Me.PanelMatematicos2.Controls.Add(Me._MATH_Name_5)
        Me.PanelMatematicos2.Controls.Add(Me._MATH_Unit_4)
        Me.PanelMatematicos2.Controls.Add(Me._MATH_Unit_5)
        Me.PanelMatematicos2.Controls.Add(Me._MATH_Name_6)
        Me.PanelMatematicos2.Controls.Add(Me._MATH_Name_7)
        Me.PanelMatematicos2.Controls.Add(Me._MATH_Unit_6)
        Me.PanelMatematicos2.Controls.Add(Me._MATH_Unit_7)
        Me.PanelMatematicos2.Controls.Add(Me._LabelMath_4)
        Me.PanelMatematicos2.Controls.Add(Me._LabelMath_5)
        Me.PanelMatematicos2.Controls.Add(Me._LabelMath_6)
        Me.PanelMatematicos2.Controls.Add(Me._LabelMath_7)
        Me.PanelMatematicos2.Controls.Add(Me._LabelUnit_Math4)
        Me.PanelMatematicos2.Controls.Add(Me._LabelUnit_Math5)
        Me.PanelMatematicos2.Controls.Add(Me._LabelUnit_Math6)
        Me.PanelMatematicos2.Controls.Add(Me._LabelUnit_Math7)
        Me.PanelMatematicos2.Location = New System.Drawing.Point(28, 131)
        Me.PanelMatematicos2.Name = "PanelMatematicos2"
        Me.PanelMatematicos2.Size = New System.Drawing.Size(335, 104)
        Me.PanelMatematicos2.TabIndex = 202
        '
        '_MATH_Name_4
        '
        Me._MATH_Name_4.AcceptsReturn = True
        Me._MATH_Name_4.BackColor = System.Drawing.Color.White
        Me._MATH_Name_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_4.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_4.Location = New System.Drawing.Point(104, 0)
        Me._MATH_Name_4.MaxLength = 31
        Me._MATH_Name_4.Name = "_MATH_Name_4"
        Me._MATH_Name_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_4.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_4.TabIndex = 170
        '
        '_MATH_Name_5
        '
        Me._MATH_Name_5.AcceptsReturn = True
        Me._MATH_Name_5.BackColor = System.Drawing.Color.White
        Me._MATH_Name_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_5.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_5.Location = New System.Drawing.Point(104, 23)
        Me._MATH_Name_5.MaxLength = 31
        Me._MATH_Name_5.Name = "_MATH_Name_5"
        Me._MATH_Name_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_5.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_5.TabIndex = 190
        '
        '_MATH_Unit_4
        '
        Me._MATH_Unit_4.AcceptsReturn = True
        Me._MATH_Unit_4.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_4.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_4.Location = New System.Drawing.Point(290, 0)
        Me._MATH_Unit_4.MaxLength = 20
        Me._MATH_Unit_4.Name = "_MATH_Unit_4"
        Me._MATH_Unit_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_4.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_4.TabIndex = 180
        '
        '_MATH_Unit_5
        '
        Me._MATH_Unit_5.AcceptsReturn = True
        Me._MATH_Unit_5.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_5.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_5.Location = New System.Drawing.Point(290, 23)
        Me._MATH_Unit_5.MaxLength = 20
        Me._MATH_Unit_5.Name = "_MATH_Unit_5"
        Me._MATH_Unit_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_5.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_5.TabIndex = 200
        '
        '_MATH_Name_6
        '
        Me._MATH_Name_6.AcceptsReturn = True
        Me._MATH_Name_6.BackColor = System.Drawing.Color.White
        Me._MATH_Name_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_6.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_6.Location = New System.Drawing.Point(104, 46)
        Me._MATH_Name_6.MaxLength = 31
        Me._MATH_Name_6.Name = "_MATH_Name_6"
        Me._MATH_Name_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_6.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_6.TabIndex = 210
        '
        '_MATH_Name_7
        '
        Me._MATH_Name_7.AcceptsReturn = True
        Me._MATH_Name_7.BackColor = System.Drawing.Color.White
        Me._MATH_Name_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_7.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_7.Location = New System.Drawing.Point(104, 69)
        Me._MATH_Name_7.MaxLength = 31
        Me._MATH_Name_7.Name = "_MATH_Name_7"
        Me._MATH_Name_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_7.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_7.TabIndex = 230
        '
        '_MATH_Unit_6
        '
        Me._MATH_Unit_6.AcceptsReturn = True
        Me._MATH_Unit_6.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_6.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_6.Location = New System.Drawing.Point(290, 46)
        Me._MATH_Unit_6.MaxLength = 20
        Me._MATH_Unit_6.Name = "_MATH_Unit_6"
        Me._MATH_Unit_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_6.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_6.TabIndex = 220
        '
        '_MATH_Unit_7
        '
        Me._MATH_Unit_7.AcceptsReturn = True
        Me._MATH_Unit_7.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_7.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_7.Location = New System.Drawing.Point(290, 69)
        Me._MATH_Unit_7.MaxLength = 20
        Me._MATH_Unit_7.Name = "_MATH_Unit_7"
        Me._MATH_Unit_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_7.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_7.TabIndex = 240
        '
        '_LabelMath_4
        '
        Me._LabelMath_4.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_4.Location = New System.Drawing.Point(-11, 5)
        Me._LabelMath_4.Name = "_LabelMath_4"
        Me._LabelMath_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_4.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_4.TabIndex = 126
        Me._LabelMath_4.Text = "Matemático 4:"
        Me._LabelMath_4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_5
        '
        Me._LabelMath_5.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_5.Location = New System.Drawing.Point(-11, 28)
        Me._LabelMath_5.Name = "_LabelMath_5"
        Me._LabelMath_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_5.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_5.TabIndex = 125
        Me._LabelMath_5.Text = "Matemático 5:"
        Me._LabelMath_5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_6
        '
        Me._LabelMath_6.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_6.Location = New System.Drawing.Point(-11, 51)
        Me._LabelMath_6.Name = "_LabelMath_6"
        Me._LabelMath_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_6.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_6.TabIndex = 124
        Me._LabelMath_6.Text = "Matemático 6:"
        Me._LabelMath_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_7
        '
        Me._LabelMath_7.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_7.Location = New System.Drawing.Point(-11, 74)
        Me._LabelMath_7.Name = "_LabelMath_7"
        Me._LabelMath_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_7.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_7.TabIndex = 123
        Me._LabelMath_7.Text = "Matemático 7:"
        Me._LabelMath_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math4
        '
        Me._LabelUnit_Math4.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math4.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math4.Location = New System.Drawing.Point(221, 5)
        Me._LabelUnit_Math4.Name = "_LabelUnit_Math4"
        Me._LabelUnit_Math4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math4.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math4.TabIndex = 122
        Me._LabelUnit_Math4.Text = "Unidad:"
        Me._LabelUnit_Math4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math5
        '
        Me._LabelUnit_Math5.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math5.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math5.Location = New System.Drawing.Point(221, 28)
        Me._LabelUnit_Math5.Name = "_LabelUnit_Math5"
        Me._LabelUnit_Math5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math5.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math5.TabIndex = 121
        Me._LabelUnit_Math5.Text = "Unidad:"
        Me._LabelUnit_Math5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math6
        '
        Me._LabelUnit_Math6.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math6.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math6.Location = New System.Drawing.Point(221, 51)
        Me._LabelUnit_Math6.Name = "_LabelUnit_Math6"
        Me._LabelUnit_Math6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math6.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math6.TabIndex = 120
        Me._LabelUnit_Math6.Text = "Unidad:"
        Me._LabelUnit_Math6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math7
        '
        Me._LabelUnit_Math7.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math7.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math7.Location = New System.Drawing.Point(221, 74)
        Me._LabelUnit_Math7.Name = "_LabelUnit_Math7"
        Me._LabelUnit_Math7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math7.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math7.TabIndex = 119
        Me._LabelUnit_Math7.Text = "Unidad:"
        Me._LabelUnit_Math7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PanelMatematicos1
        '
        Me.PanelMatematicos1.Controls.Add(Me._MATH_Name_0)
        Me.PanelMatematicos1.Controls.Add(Me._MATH_Name_1)
        Me.PanelMatematicos1.Controls.Add(Me._MATH_Unit_0)
        Me.PanelMatematicos1.Controls.Add(Me._MATH_Unit_1)
        Me.PanelMatematicos1.Controls.Add(Me._MATH_Name_2)
        Me.PanelMatematicos1.Controls.Add(Me._MATH_Name_3)
        Me.PanelMatematicos1.Controls.Add(Me._MATH_Unit_2)
        Me.PanelMatematicos1.Controls.Add(Me._MATH_Unit_3)
        Me.PanelMatematicos1.Controls.Add(Me._LabelMath_0)
        Me.PanelMatematicos1.Controls.Add(Me._LabelMath_1)
        Me.PanelMatematicos1.Controls.Add(Me._LabelMath_2)
        Me.PanelMatematicos1.Controls.Add(Me._LabelMath_3)
        Me.PanelMatematicos1.Controls.Add(Me._LabelUnit_Math0)
        Me.PanelMatematicos1.Controls.Add(Me._LabelUnit_Math1)
        Me.PanelMatematicos1.Controls.Add(Me._LabelUnit_Math2)
        Me.PanelMatematicos1.Controls.Add(Me._LabelUnit_Math3)
        Me.PanelMatematicos1.Location = New System.Drawing.Point(28, 33)
        Me.PanelMatematicos1.Name = "PanelMatematicos1"
        Me.PanelMatematicos1.Size = New System.Drawing.Size(335, 104)
        Me.PanelMatematicos1.TabIndex = 201
        '
        '_MATH_Name_0
        '
        Me._MATH_Name_0.AcceptsReturn = True
        Me._MATH_Name_0.BackColor = System.Drawing.Color.White
        Me._MATH_Name_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_0.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_0.Location = New System.Drawing.Point(104, 6)
        Me._MATH_Name_0.MaxLength = 31
        Me._MATH_Name_0.Name = "_MATH_Name_0"
        Me._MATH_Name_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_0.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_0.TabIndex = 170
        '
        '_MATH_Name_1
        '
        Me._MATH_Name_1.AcceptsReturn = True
        Me._MATH_Name_1.BackColor = System.Drawing.Color.White
        Me._MATH_Name_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_1.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_1.Location = New System.Drawing.Point(104, 29)
        Me._MATH_Name_1.MaxLength = 31
        Me._MATH_Name_1.Name = "_MATH_Name_1"
        Me._MATH_Name_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_1.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_1.TabIndex = 190
        '
        '_MATH_Unit_0
        '
        Me._MATH_Unit_0.AcceptsReturn = True
        Me._MATH_Unit_0.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_0.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_0.Location = New System.Drawing.Point(290, 6)
        Me._MATH_Unit_0.MaxLength = 20
        Me._MATH_Unit_0.Name = "_MATH_Unit_0"
        Me._MATH_Unit_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_0.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_0.TabIndex = 180
        '
        '_MATH_Unit_1
        '
        Me._MATH_Unit_1.AcceptsReturn = True
        Me._MATH_Unit_1.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_1.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_1.Location = New System.Drawing.Point(290, 29)
        Me._MATH_Unit_1.MaxLength = 20
        Me._MATH_Unit_1.Name = "_MATH_Unit_1"
        Me._MATH_Unit_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_1.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_1.TabIndex = 200
        '
        '_MATH_Name_2
        '
        Me._MATH_Name_2.AcceptsReturn = True
        Me._MATH_Name_2.BackColor = System.Drawing.Color.White
        Me._MATH_Name_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_2.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_2.Location = New System.Drawing.Point(104, 52)
        Me._MATH_Name_2.MaxLength = 31
        Me._MATH_Name_2.Name = "_MATH_Name_2"
        Me._MATH_Name_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_2.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_2.TabIndex = 210
        '
        '_MATH_Name_3
        '
        Me._MATH_Name_3.AcceptsReturn = True
        Me._MATH_Name_3.BackColor = System.Drawing.Color.White
        Me._MATH_Name_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_3.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_3.Location = New System.Drawing.Point(104, 75)
        Me._MATH_Name_3.MaxLength = 31
        Me._MATH_Name_3.Name = "_MATH_Name_3"
        Me._MATH_Name_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_3.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_3.TabIndex = 230
        '
        '_MATH_Unit_2
        '
        Me._MATH_Unit_2.AcceptsReturn = True
        Me._MATH_Unit_2.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_2.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_2.Location = New System.Drawing.Point(290, 52)
        Me._MATH_Unit_2.MaxLength = 20
        Me._MATH_Unit_2.Name = "_MATH_Unit_2"
        Me._MATH_Unit_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_2.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_2.TabIndex = 220
        '
        '_MATH_Unit_3
        '
        Me._MATH_Unit_3.AcceptsReturn = True
        Me._MATH_Unit_3.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_3.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_3.Location = New System.Drawing.Point(290, 75)
        Me._MATH_Unit_3.MaxLength = 20
        Me._MATH_Unit_3.Name = "_MATH_Unit_3"
        Me._MATH_Unit_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_3.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_3.TabIndex = 240
        '
        '_LabelMath_0
        '
        Me._LabelMath_0.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_0.Location = New System.Drawing.Point(-11, 10)
        Me._LabelMath_0.Name = "_LabelMath_0"
        Me._LabelMath_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_0.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_0.TabIndex = 126
        Me._LabelMath_0.Text = "Matemático 0:"
        Me._LabelMath_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_1
        '
        Me._LabelMath_1.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_1.Location = New System.Drawing.Point(-11, 33)
        Me._LabelMath_1.Name = "_LabelMath_1"
        Me._LabelMath_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_1.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_1.TabIndex = 125
        Me._LabelMath_1.Text = "Matemático 1:"
        Me._LabelMath_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_2
        '
        Me._LabelMath_2.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_2.Location = New System.Drawing.Point(-11, 57)
        Me._LabelMath_2.Name = "_LabelMath_2"
        Me._LabelMath_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_2.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_2.TabIndex = 124
        Me._LabelMath_2.Text = "Matemático 2:"
        Me._LabelMath_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelMath_3
        '
        Me._LabelMath_3.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_3.Location = New System.Drawing.Point(-11, 80)
        Me._LabelMath_3.Name = "_LabelMath_3"
        Me._LabelMath_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_3.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_3.TabIndex = 123
        Me._LabelMath_3.Text = "Matemático 3:"
        Me._LabelMath_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math0
        '
        Me._LabelUnit_Math0.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math0.Location = New System.Drawing.Point(220, 12)
        Me._LabelUnit_Math0.Name = "_LabelUnit_Math0"
        Me._LabelUnit_Math0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math0.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math0.TabIndex = 122
        Me._LabelUnit_Math0.Text = "Unidad:"
        Me._LabelUnit_Math0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math1
        '
        Me._LabelUnit_Math1.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math1.Location = New System.Drawing.Point(220, 35)
        Me._LabelUnit_Math1.Name = "_LabelUnit_Math1"
        Me._LabelUnit_Math1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math1.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math1.TabIndex = 121
        Me._LabelUnit_Math1.Text = "Unidad:"
        Me._LabelUnit_Math1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math2
        '
        Me._LabelUnit_Math2.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math2.Location = New System.Drawing.Point(220, 58)
        Me._LabelUnit_Math2.Name = "_LabelUnit_Math2"
        Me._LabelUnit_Math2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math2.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math2.TabIndex = 120
        Me._LabelUnit_Math2.Text = "Unidad:"
        Me._LabelUnit_Math2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_LabelUnit_Math3
        '
        Me._LabelUnit_Math3.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math3.Location = New System.Drawing.Point(220, 80)
        Me._LabelUnit_Math3.Name = "_LabelUnit_Math3"
        Me._LabelUnit_Math3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math3.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math3.TabIndex = 119
        Me._LabelUnit_Math3.Text = "Unidad:"
        Me._LabelUnit_Math3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPageModbusExpansion
        '
        Me.TabPageModbusExpansion.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageModbusExpansion.Controls.Add(Me.Panel17)
        Me.TabPageModbusExpansion.Controls.Add(Me.FlowLayoutPanelTabCanalesExpansion)
        Me.TabPageModbusExpansion.Controls.Add(Me.Panel15)
        Me.TabPageModbusExpansion.Controls.Add(Me.Panel14)
        Me.TabPageModbusExpansion.Controls.Add(Me.Panel10)
        Me.TabPageModbusExpansion.Controls.Add(Me.TabCanalesExpansion)
        Me.TabPageModbusExpansion.ForeColor = System.Drawing.Color.Black
        Me.TabPageModbusExpansion.Location = New System.Drawing.Point(4, 22)
        Me.TabPageModbusExpansion.Name = "TabPageModbusExpansion"
        Me.TabPageModbusExpansion.Size = New System.Drawing.Size(772, 466)
        Me.TabPageModbusExpansion.TabIndex = 9
        Me.TabPageModbusExpansion.Text = "MODBUS/Expansion"
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel17.Location = New System.Drawing.Point(28, 31)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(888, 5)
        Me.Panel17.TabIndex = 384
        '
        'FlowLayoutPanelTabCanalesExpansion
        '
        Me.FlowLayoutPanelTabCanalesExpansion.Controls.Add(Me.TabCanalesExpansion_TabPageSelector1)
        Me.FlowLayoutPanelTabCanalesExpansion.Controls.Add(Me.TabCanalesExpansion_TabPageSelector2)
        Me.FlowLayoutPanelTabCanalesExpansion.Controls.Add(Me.TabCanalesExpansion_TabPageSelector3)
        Me.FlowLayoutPanelTabCanalesExpansion.Controls.Add(Me.TabCanalesExpansion_TabPageSelector4)
        Me.FlowLayoutPanelTabCanalesExpansion.Location = New System.Drawing.Point(25, -12)
        Me.FlowLayoutPanelTabCanalesExpansion.Name = "FlowLayoutPanelTabCanalesExpansion"
        Me.FlowLayoutPanelTabCanalesExpansion.Size = New System.Drawing.Size(873, 29)
        Me.FlowLayoutPanelTabCanalesExpansion.TabIndex = 381
        '
        'TabCanalesExpansion_TabPageSelector1
        '
        Me.TabCanalesExpansion_TabPageSelector1.AutoSize = True
        Me.TabCanalesExpansion_TabPageSelector1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabCanalesExpansion_TabPageSelector1.BackColor = System.Drawing.Color.White
        Me.TabCanalesExpansion_TabPageSelector1.FlatAppearance.BorderSize = 0
        Me.TabCanalesExpansion_TabPageSelector1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TabCanalesExpansion_TabPageSelector1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TabCanalesExpansion_TabPageSelector1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TabCanalesExpansion_TabPageSelector1.ForeColor = System.Drawing.Color.Black
        Me.TabCanalesExpansion_TabPageSelector1.Location = New System.Drawing.Point(3, 3)
        Me.TabCanalesExpansion_TabPageSelector1.Name = "TabCanalesExpansion_TabPageSelector1"
        Me.TabCanalesExpansion_TabPageSelector1.Size = New System.Drawing.Size(61, 40)
        Me.TabCanalesExpansion_TabPageSelector1.TabIndex = 396
        Me.TabCanalesExpansion_TabPageSelector1.Text = "0-31"
        Me.TabCanalesExpansion_TabPageSelector1.UseVisualStyleBackColor = False
        '
        'TabCanalesExpansion_TabPageSelector2
        '
        Me.TabCanalesExpansion_TabPageSelector2.AutoSize = True
        Me.TabCanalesExpansion_TabPageSelector2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabCanalesExpansion_TabPageSelector2.BackColor = System.Drawing.Color.White
        Me.TabCanalesExpansion_TabPageSelector2.FlatAppearance.BorderSize = 0
        Me.TabCanalesExpansion_TabPageSelector2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
    End Sub

End Class
