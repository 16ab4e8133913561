Partial Class InterfazUsuario
	Inherits System.Windows.Forms.Form
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Me._AUX_Unit_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._AUX_Unit_0.ForeColor = System.Drawing.Color.Black
        Me._AUX_Unit_0.Location = New System.Drawing.Point(536, 8)
        Me._AUX_Unit_0.MaxLength = 0
        Me._AUX_Unit_0.Name = "_AUX_Unit_0"
        Me._AUX_Unit_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._AUX_Unit_0.Size = New System.Drawing.Size(32, 35)
        Me._AUX_Unit_0.TabIndex = 182
        Me._AUX_Unit_1.AcceptsReturn = True
        Me._AUX_Unit_1.BackColor = System.Drawing.Color.White
        Me._AUX_Unit_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._AUX_Unit_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._AUX_Unit_1.ForeColor = System.Drawing.Color.Black
        Me._AUX_Unit_1.Location = New System.Drawing.Point(536, 31)
        Me._AUX_Unit_1.MaxLength = 0
        Me._AUX_Unit_1.Name = "_AUX_Unit_1"
        Me._AUX_Unit_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._AUX_Unit_1.Size = New System.Drawing.Size(32, 35)
        Me._AUX_Unit_1.TabIndex = 184
        Me._AUX_Unit_2.AcceptsReturn = True
        Me._AUX_Unit_2.BackColor = System.Drawing.Color.White
        Me._AUX_Unit_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._AUX_Unit_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._AUX_Unit_2.ForeColor = System.Drawing.Color.Black
        Me._AUX_Unit_2.Location = New System.Drawing.Point(536, 54)
        Me._AUX_Unit_2.MaxLength = 0
        Me._AUX_Unit_2.Name = "_AUX_Unit_2"
        Me._AUX_Unit_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._AUX_Unit_2.Size = New System.Drawing.Size(32, 35)
        Me._AUX_Unit_2.TabIndex = 189
        Me._AUX_Unit_3.AcceptsReturn = True
        Me._AUX_Unit_3.BackColor = System.Drawing.Color.White
        Me._AUX_Unit_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._AUX_Unit_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._AUX_Unit_3.ForeColor = System.Drawing.Color.Black
        Me._AUX_Unit_3.Location = New System.Drawing.Point(536, 77)
        Me._AUX_Unit_3.MaxLength = 0
        Me._AUX_Unit_3.Name = "_AUX_Unit_3"
        Me._AUX_Unit_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._AUX_Unit_3.Size = New System.Drawing.Size(32, 35)
        Me._AUX_Unit_3.TabIndex = 196
        Me._AUX_Name_0.AcceptsReturn = True
        Me._AUX_Name_0.BackColor = System.Drawing.Color.White
        Me._AUX_Name_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._AUX_Name_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._AUX_Name_0.ForeColor = System.Drawing.Color.Black
        Me._AUX_Name_0.Location = New System.Drawing.Point(197, 8)
        Me._AUX_Name_0.MaxLength = 0
        Me._AUX_Name_0.Name = "_AUX_Name_0"
        Me._AUX_Name_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._AUX_Name_0.Size = New System.Drawing.Size(277, 35)
        Me._AUX_Name_0.TabIndex = 181
        Me._AUX_Name_1.AcceptsReturn = True
        Me._AUX_Name_1.BackColor = System.Drawing.Color.White
        Me._AUX_Name_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._AUX_Name_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._AUX_Name_1.ForeColor = System.Drawing.Color.Black
        Me._AUX_Name_1.Location = New System.Drawing.Point(197, 31)
        Me._AUX_Name_1.MaxLength = 0
        Me._AUX_Name_1.Name = "_AUX_Name_1"
        Me._AUX_Name_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._AUX_Name_1.Size = New System.Drawing.Size(277, 35)
        Me._AUX_Name_1.TabIndex = 183
        Me._AUX_Name_2.AcceptsReturn = True
        Me._AUX_Name_2.BackColor = System.Drawing.Color.White
        Me._AUX_Name_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._AUX_Name_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._AUX_Name_2.ForeColor = System.Drawing.Color.Black
        Me._AUX_Name_2.Location = New System.Drawing.Point(197, 54)
        Me._AUX_Name_2.MaxLength = 0
        Me._AUX_Name_2.Name = "_AUX_Name_2"
        Me._AUX_Name_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._AUX_Name_2.Size = New System.Drawing.Size(277, 35)
        Me._AUX_Name_2.TabIndex = 185
        Me._LabelUnit_AUX1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_AUX1.Location = New System.Drawing.Point(466, 37)
        Me._LabelUnit_AUX1.Name = "_LabelUnit_AUX1"
        Me._LabelUnit_AUX1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_AUX1.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_AUX1.TabIndex = 188
        Me._LabelUnit_AUX1.Text = "Unidad:"
        Me._LabelUnit_AUX1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._AUX_Name_3.AcceptsReturn = True
        Me._AUX_Name_3.BackColor = System.Drawing.Color.White
        Me._AUX_Name_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._AUX_Name_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._AUX_Name_3.ForeColor = System.Drawing.Color.Black
        Me._AUX_Name_3.Location = New System.Drawing.Point(197, 77)
        Me._AUX_Name_3.MaxLength = 0
        Me._AUX_Name_3.Name = "_AUX_Name_3"
        Me._AUX_Name_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._AUX_Name_3.Size = New System.Drawing.Size(277, 35)
        Me._AUX_Name_3.TabIndex = 195
        Me._LabelUnit_AUX0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_AUX0.Location = New System.Drawing.Point(466, 13)
        Me._LabelUnit_AUX0.Name = "_LabelUnit_AUX0"
        Me._LabelUnit_AUX0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_AUX0.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_AUX0.TabIndex = 190
        Me._LabelUnit_AUX0.Text = "Unidad:"
        Me._LabelUnit_AUX0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelAUX_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelAUX_3.Location = New System.Drawing.Point(46, 82)
        Me._LabelAUX_3.Name = "_LabelAUX_3"
        Me._LabelAUX_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelAUX_3.Size = New System.Drawing.Size(152, 15)
        Me._LabelAUX_3.TabIndex = 191
        Me._LabelAUX_3.Text = "Entrada auxiliar 3:"
        Me._LabelAUX_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelAUX_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelAUX_2.Location = New System.Drawing.Point(46, 59)
        Me._LabelAUX_2.Name = "_LabelAUX_2"
        Me._LabelAUX_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelAUX_2.Size = New System.Drawing.Size(152, 15)
        Me._LabelAUX_2.TabIndex = 192
        Me._LabelAUX_2.Text = "Entrada auxiliar 2:"
        Me._LabelAUX_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelAUX_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelAUX_1.Location = New System.Drawing.Point(46, 36)
        Me._LabelAUX_1.Name = "_LabelAUX_1"
        Me._LabelAUX_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelAUX_1.Size = New System.Drawing.Size(152, 15)
        Me._LabelAUX_1.TabIndex = 193
        Me._LabelAUX_1.Text = "Entrada auxiliar 1:"
        Me._LabelAUX_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelAUX_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelAUX_0.Location = New System.Drawing.Point(46, 13)
        Me._LabelAUX_0.Name = "_LabelAUX_0"
        Me._LabelAUX_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelAUX_0.Size = New System.Drawing.Size(152, 15)
        Me._LabelAUX_0.TabIndex = 194
        Me._LabelAUX_0.Text = "Entrada auxiliar 0:"
        Me._LabelAUX_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_AUX2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_AUX2.Location = New System.Drawing.Point(466, 60)
        Me._LabelUnit_AUX2.Name = "_LabelUnit_AUX2"
        Me._LabelUnit_AUX2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_AUX2.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_AUX2.TabIndex = 187
        Me._LabelUnit_AUX2.Text = "Unidad:"
        Me._LabelUnit_AUX2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_AUX3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_AUX3.Location = New System.Drawing.Point(466, 83)
        Me._LabelUnit_AUX3.Name = "_LabelUnit_AUX3"
        Me._LabelUnit_AUX3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_AUX3.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_AUX3.TabIndex = 186
        Me._LabelUnit_AUX3.Text = "Unidad:"
        Me._LabelUnit_AUX3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PanelAnalog0.Controls.Add(Me._EA_Name_0)
        Me.PanelAnalog0.Controls.Add(Me._EA_Name_1)
        Me.PanelAnalog0.Controls.Add(Me._EA_Name_2)
        Me.PanelAnalog0.Controls.Add(Me._EA_Name_3)
        Me.PanelAnalog0.Controls.Add(Me._EA_Unit_0)
        Me.PanelAnalog0.Controls.Add(Me._EA_Unit_1)
        Me.PanelAnalog0.Controls.Add(Me._EA_Unit_2)
        Me.PanelAnalog0.Controls.Add(Me._EA_Unit_3)
        Me.PanelAnalog0.Controls.Add(Me._LabelEA_0)
        Me.PanelAnalog0.Controls.Add(Me._LabelEA_1)
        Me.PanelAnalog0.Controls.Add(Me._LabelEA_2)
        Me.PanelAnalog0.Controls.Add(Me._LabelEA_3)
        Me.PanelAnalog0.Controls.Add(Me._LabelUnit_EA0)
        Me.PanelAnalog0.Controls.Add(Me._LabelUnit_EA1)
        Me.PanelAnalog0.Controls.Add(Me._LabelUnit_EA2)
        Me.PanelAnalog0.Controls.Add(Me._LabelUnit_EA3)
        Me.PanelAnalog0.Location = New System.Drawing.Point(17, 64)
        Me.PanelAnalog0.Name = "PanelAnalog0"
        Me.PanelAnalog0.Size = New System.Drawing.Size(694, 110)
        Me.PanelAnalog0.TabIndex = 162
        Me._EA_Name_0.AcceptsReturn = True
        Me._EA_Name_0.BackColor = System.Drawing.Color.White
        Me._EA_Name_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._EA_Name_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._EA_Name_0.ForeColor = System.Drawing.Color.Black
        Me._EA_Name_0.Location = New System.Drawing.Point(227, 8)
        Me._EA_Name_0.MaxLength = 31
        Me._EA_Name_0.Name = "_EA_Name_0"
        Me._EA_Name_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._EA_Name_0.Size = New System.Drawing.Size(277, 35)
        Me._EA_Name_0.TabIndex = 10
        Me._EA_Name_1.AcceptsReturn = True
        Me._EA_Name_1.BackColor = System.Drawing.Color.White
        Me._EA_Name_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._EA_Name_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._EA_Name_1.ForeColor = System.Drawing.Color.Black
        Me._EA_Name_1.Location = New System.Drawing.Point(227, 31)
        Me._EA_Name_1.MaxLength = 31
        Me._EA_Name_1.Name = "_EA_Name_1"
        Me._EA_Name_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._EA_Name_1.Size = New System.Drawing.Size(277, 35)
        Me._EA_Name_1.TabIndex = 30
        Me._EA_Name_2.AcceptsReturn = True
        Me._EA_Name_2.BackColor = System.Drawing.Color.White
        Me._EA_Name_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._EA_Name_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._EA_Name_2.ForeColor = System.Drawing.Color.Black
        Me._EA_Name_2.Location = New System.Drawing.Point(227, 54)
        Me._EA_Name_2.MaxLength = 31
        Me._EA_Name_2.Name = "_EA_Name_2"
        Me._EA_Name_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._EA_Name_2.Size = New System.Drawing.Size(277, 35)
        Me._EA_Name_2.TabIndex = 50
        Me._EA_Name_3.AcceptsReturn = True
        Me._EA_Name_3.BackColor = System.Drawing.Color.White
        Me._EA_Name_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._EA_Name_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._EA_Name_3.ForeColor = System.Drawing.Color.Black
        Me._EA_Name_3.Location = New System.Drawing.Point(227, 77)
        Me._EA_Name_3.MaxLength = 31
        Me._EA_Name_3.Name = "_EA_Name_3"
        Me._EA_Name_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._EA_Name_3.Size = New System.Drawing.Size(277, 35)
        Me._EA_Name_3.TabIndex = 70
        Me._EA_Unit_0.AcceptsReturn = True
        Me._EA_Unit_0.BackColor = System.Drawing.Color.White
        Me._EA_Unit_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._EA_Unit_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._EA_Unit_0.ForeColor = System.Drawing.Color.Black
        Me._EA_Unit_0.Location = New System.Drawing.Point(568, 8)
        Me._EA_Unit_0.MaxLength = 20
        Me._EA_Unit_0.Name = "_EA_Unit_0"
        Me._EA_Unit_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._EA_Unit_0.Size = New System.Drawing.Size(32, 35)
        Me._EA_Unit_0.TabIndex = 20
        Me._EA_Unit_1.AcceptsReturn = True
        Me._EA_Unit_1.BackColor = System.Drawing.Color.White
        Me._EA_Unit_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._EA_Unit_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._EA_Unit_1.ForeColor = System.Drawing.Color.Black
        Me._EA_Unit_1.Location = New System.Drawing.Point(568, 31)
        Me._EA_Unit_1.MaxLength = 20
        Me._EA_Unit_1.Name = "_EA_Unit_1"
        Me._EA_Unit_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._EA_Unit_1.Size = New System.Drawing.Size(32, 35)
        Me._EA_Unit_1.TabIndex = 40
        Me._EA_Unit_2.AcceptsReturn = True
        Me._EA_Unit_2.BackColor = System.Drawing.Color.White
        Me._EA_Unit_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._EA_Unit_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._EA_Unit_2.ForeColor = System.Drawing.Color.Black
        Me._EA_Unit_2.Location = New System.Drawing.Point(568, 54)
        Me._EA_Unit_2.MaxLength = 20
        Me._EA_Unit_2.Name = "_EA_Unit_2"
        Me._EA_Unit_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._EA_Unit_2.Size = New System.Drawing.Size(32, 35)
        Me._EA_Unit_2.TabIndex = 60
        Me._EA_Unit_3.AcceptsReturn = True
        Me._EA_Unit_3.BackColor = System.Drawing.Color.White
        Me._EA_Unit_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._EA_Unit_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._EA_Unit_3.ForeColor = System.Drawing.Color.Black
        Me._EA_Unit_3.Location = New System.Drawing.Point(568, 77)
        Me._EA_Unit_3.MaxLength = 20
        Me._EA_Unit_3.Name = "_EA_Unit_3"
        Me._EA_Unit_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._EA_Unit_3.Size = New System.Drawing.Size(32, 35)
        Me._EA_Unit_3.TabIndex = 80
        Me._LabelEA_0.BackColor = System.Drawing.Color.Transparent
        Me._LabelEA_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelEA_0.Location = New System.Drawing.Point(77, 13)
        Me._LabelEA_0.Name = "_LabelEA_0"
        Me._LabelEA_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelEA_0.Size = New System.Drawing.Size(152, 15)
        Me._LabelEA_0.TabIndex = 129
        Me._LabelEA_0.Text = "Entrada analógica 0:"
        Me._LabelEA_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelEA_1.BackColor = System.Drawing.Color.Transparent
        Me._LabelEA_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelEA_1.Location = New System.Drawing.Point(77, 36)
        Me._LabelEA_1.Name = "_LabelEA_1"
        Me._LabelEA_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelEA_1.Size = New System.Drawing.Size(152, 15)
        Me._LabelEA_1.TabIndex = 128
        Me._LabelEA_1.Text = "Entrada analógica 1:"
        Me._LabelEA_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelEA_2.BackColor = System.Drawing.Color.Transparent
        Me._LabelEA_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelEA_2.Location = New System.Drawing.Point(77, 59)
        Me._LabelEA_2.Name = "_LabelEA_2"
        Me._LabelEA_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelEA_2.Size = New System.Drawing.Size(152, 15)
        Me._LabelEA_2.TabIndex = 127
        Me._LabelEA_2.Text = "Entrada analógica 2:"
        Me._LabelEA_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelEA_3.BackColor = System.Drawing.Color.Transparent
        Me._LabelEA_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelEA_3.Location = New System.Drawing.Point(77, 82)
        Me._LabelEA_3.Name = "_LabelEA_3"
        Me._LabelEA_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelEA_3.Size = New System.Drawing.Size(152, 15)
        Me._LabelEA_3.TabIndex = 126
        Me._LabelEA_3.Text = "Entrada analógica 3:"
        Me._LabelEA_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_EA0.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_EA0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_EA0.Location = New System.Drawing.Point(498, 13)
        Me._LabelUnit_EA0.Name = "_LabelUnit_EA0"
        Me._LabelUnit_EA0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_EA0.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_EA0.TabIndex = 125
        Me._LabelUnit_EA0.Text = "Unidad:"
        Me._LabelUnit_EA0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_EA1.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_EA1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_EA1.Location = New System.Drawing.Point(498, 36)
        Me._LabelUnit_EA1.Name = "_LabelUnit_EA1"
        Me._LabelUnit_EA1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_EA1.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_EA1.TabIndex = 124
        Me._LabelUnit_EA1.Text = "Unidad:"
        Me._LabelUnit_EA1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_EA2.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_EA2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_EA2.Location = New System.Drawing.Point(498, 59)
        Me._LabelUnit_EA2.Name = "_LabelUnit_EA2"
        Me._LabelUnit_EA2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_EA2.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_EA2.TabIndex = 123
        Me._LabelUnit_EA2.Text = "Unidad:"
        Me._LabelUnit_EA2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_EA3.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_EA3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_EA3.Location = New System.Drawing.Point(498, 82)
        Me._LabelUnit_EA3.Name = "_LabelUnit_EA3"
        Me._LabelUnit_EA3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_EA3.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_EA3.TabIndex = 122
        Me._LabelUnit_EA3.Text = "Unidad:"
        Me._LabelUnit_EA3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TabPageMatematicos.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageMatematicos.Controls.Add(Me.PanelMatematicos8)
        Me.TabPageMatematicos.Controls.Add(Me.PanelMatematicos7)
        Me.TabPageMatematicos.Controls.Add(Me.PanelMatematicos6)
        Me.TabPageMatematicos.Controls.Add(Me.PanelMatematicos5)
        Me.TabPageMatematicos.Controls.Add(Me.PanelMatematicos4)
        Me.TabPageMatematicos.Controls.Add(Me.PanelMatematicos3)
        Me.TabPageMatematicos.Controls.Add(Me.PanelMatematicos2)
        Me.TabPageMatematicos.Controls.Add(Me.PanelMatematicos1)
        Me.TabPageMatematicos.ForeColor = System.Drawing.Color.Black
        Me.TabPageMatematicos.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMatematicos.Name = "TabPageMatematicos"
        Me.TabPageMatematicos.Size = New System.Drawing.Size(772, 466)
        Me.TabPageMatematicos.TabIndex = 11
        Me.TabPageMatematicos.Text = "Matemáticos"
        Me.PanelMatematicos8.Controls.Add(Me._MATH_Name_28)
        Me.PanelMatematicos8.Controls.Add(Me._MATH_Name_29)
        Me.PanelMatematicos8.Controls.Add(Me._MATH_Unit_28)
        Me.PanelMatematicos8.Controls.Add(Me._MATH_Unit_29)
        Me.PanelMatematicos8.Controls.Add(Me._MATH_Name_30)
        Me.PanelMatematicos8.Controls.Add(Me._MATH_Name_31)
        Me.PanelMatematicos8.Controls.Add(Me._MATH_Unit_30)
        Me.PanelMatematicos8.Controls.Add(Me._MATH_Unit_31)
        Me.PanelMatematicos8.Controls.Add(Me._LabelMath_28)
        Me.PanelMatematicos8.Controls.Add(Me._LabelMath_29)
        Me.PanelMatematicos8.Controls.Add(Me._LabelMath_30)
        Me.PanelMatematicos8.Controls.Add(Me._LabelMath_31)
        Me.PanelMatematicos8.Controls.Add(Me._LabelUnit_Math28)
        Me.PanelMatematicos8.Controls.Add(Me._LabelUnit_Math29)
        Me.PanelMatematicos8.Controls.Add(Me._LabelUnit_Math30)
        Me.PanelMatematicos8.Controls.Add(Me._LabelUnit_Math31)
        Me.PanelMatematicos8.Location = New System.Drawing.Point(398, 315)
        Me.PanelMatematicos8.Name = "PanelMatematicos8"
        Me.PanelMatematicos8.Size = New System.Drawing.Size(334, 104)
        Me.PanelMatematicos8.TabIndex = 211
        Me._MATH_Name_28.AcceptsReturn = True
        Me._MATH_Name_28.BackColor = System.Drawing.Color.White
        Me._MATH_Name_28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_28.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_28.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_28.Location = New System.Drawing.Point(103, 0)
        Me._MATH_Name_28.MaxLength = 31
        Me._MATH_Name_28.Name = "_MATH_Name_28"
        Me._MATH_Name_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_28.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_28.TabIndex = 170
        Me._MATH_Name_29.AcceptsReturn = True
        Me._MATH_Name_29.BackColor = System.Drawing.Color.White
        Me._MATH_Name_29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_29.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_29.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_29.Location = New System.Drawing.Point(103, 23)
        Me._MATH_Name_29.MaxLength = 31
        Me._MATH_Name_29.Name = "_MATH_Name_29"
        Me._MATH_Name_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_29.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_29.TabIndex = 190
        Me._MATH_Unit_28.AcceptsReturn = True
        Me._MATH_Unit_28.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_28.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_28.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_28.Location = New System.Drawing.Point(289, 0)
        Me._MATH_Unit_28.MaxLength = 20
        Me._MATH_Unit_28.Name = "_MATH_Unit_28"
        Me._MATH_Unit_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_28.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_28.TabIndex = 180
        Me._MATH_Unit_29.AcceptsReturn = True
        Me._MATH_Unit_29.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_29.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_29.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_29.Location = New System.Drawing.Point(289, 23)
        Me._MATH_Unit_29.MaxLength = 20
        Me._MATH_Unit_29.Name = "_MATH_Unit_29"
        Me._MATH_Unit_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_29.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_29.TabIndex = 200
        Me._MATH_Name_30.AcceptsReturn = True
        Me._MATH_Name_30.BackColor = System.Drawing.Color.White
        Me._MATH_Name_30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_30.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_30.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_30.Location = New System.Drawing.Point(103, 46)
        Me._MATH_Name_30.MaxLength = 31
        Me._MATH_Name_30.Name = "_MATH_Name_30"
        Me._MATH_Name_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_30.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_30.TabIndex = 210
        Me._MATH_Name_31.AcceptsReturn = True
        Me._MATH_Name_31.BackColor = System.Drawing.Color.White
        Me._MATH_Name_31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_31.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_31.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_31.Location = New System.Drawing.Point(103, 69)
        Me._MATH_Name_31.MaxLength = 31
        Me._MATH_Name_31.Name = "_MATH_Name_31"
        Me._MATH_Name_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_31.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_31.TabIndex = 230
        Me._MATH_Unit_30.AcceptsReturn = True
        Me._MATH_Unit_30.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_30.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_30.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_30.Location = New System.Drawing.Point(289, 46)
        Me._MATH_Unit_30.MaxLength = 20
        Me._MATH_Unit_30.Name = "_MATH_Unit_30"
        Me._MATH_Unit_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_30.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_30.TabIndex = 220
        Me._MATH_Unit_31.AcceptsReturn = True
        Me._MATH_Unit_31.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_31.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_31.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_31.Location = New System.Drawing.Point(289, 69)
        Me._MATH_Unit_31.MaxLength = 20
        Me._MATH_Unit_31.Name = "_MATH_Unit_31"
        Me._MATH_Unit_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_31.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_31.TabIndex = 240
        Me._LabelMath_28.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_28.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_28.Location = New System.Drawing.Point(-12, 5)
        Me._LabelMath_28.Name = "_LabelMath_28"
        Me._LabelMath_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_28.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_28.TabIndex = 126
        Me._LabelMath_28.Text = "Matemático 28:"
        Me._LabelMath_28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelMath_29.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_29.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_29.Location = New System.Drawing.Point(-12, 28)
        Me._LabelMath_29.Name = "_LabelMath_29"
        Me._LabelMath_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_29.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_29.TabIndex = 125
        Me._LabelMath_29.Text = "Matemático 29:"
        Me._LabelMath_29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelMath_30.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_30.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_30.Location = New System.Drawing.Point(-12, 51)
        Me._LabelMath_30.Name = "_LabelMath_30"
        Me._LabelMath_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_30.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_30.TabIndex = 124
        Me._LabelMath_30.Text = "Matemático 30:"
        Me._LabelMath_30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelMath_31.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_31.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_31.Location = New System.Drawing.Point(-12, 74)
        Me._LabelMath_31.Name = "_LabelMath_31"
        Me._LabelMath_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_31.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_31.TabIndex = 123
        Me._LabelMath_31.Text = "Matemático 31:"
        Me._LabelMath_31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math28.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math28.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math28.Location = New System.Drawing.Point(220, 5)
        Me._LabelUnit_Math28.Name = "_LabelUnit_Math28"
        Me._LabelUnit_Math28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math28.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math28.TabIndex = 122
        Me._LabelUnit_Math28.Text = "Unidad:"
        Me._LabelUnit_Math28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math29.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math29.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math29.Location = New System.Drawing.Point(220, 28)
        Me._LabelUnit_Math29.Name = "_LabelUnit_Math29"
        Me._LabelUnit_Math29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math29.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math29.TabIndex = 121
        Me._LabelUnit_Math29.Text = "Unidad:"
        Me._LabelUnit_Math29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math30.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math30.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math30.Location = New System.Drawing.Point(220, 51)
        Me._LabelUnit_Math30.Name = "_LabelUnit_Math30"
        Me._LabelUnit_Math30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math30.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math30.TabIndex = 120
        Me._LabelUnit_Math30.Text = "Unidad:"
        Me._LabelUnit_Math30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math31.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math31.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math31.Location = New System.Drawing.Point(220, 74)
        Me._LabelUnit_Math31.Name = "_LabelUnit_Math31"
        Me._LabelUnit_Math31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math31.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math31.TabIndex = 119
        Me._LabelUnit_Math31.Text = "Unidad:"
        Me._LabelUnit_Math31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PanelMatematicos7.Controls.Add(Me._MATH_Name_24)
        Me.PanelMatematicos7.Controls.Add(Me._MATH_Name_25)
        Me.PanelMatematicos7.Controls.Add(Me._MATH_Unit_24)
        Me.PanelMatematicos7.Controls.Add(Me._MATH_Unit_25)
        Me.PanelMatematicos7.Controls.Add(Me._MATH_Name_26)
        Me.PanelMatematicos7.Controls.Add(Me._MATH_Name_27)
        Me.PanelMatematicos7.Controls.Add(Me._MATH_Unit_26)
        Me.PanelMatematicos7.Controls.Add(Me._MATH_Unit_27)
        Me.PanelMatematicos7.Controls.Add(Me._LabelMath_24)
        Me.PanelMatematicos7.Controls.Add(Me._LabelMath_25)
        Me.PanelMatematicos7.Controls.Add(Me._LabelMath_26)
        Me.PanelMatematicos7.Controls.Add(Me._LabelMath_27)
        Me.PanelMatematicos7.Controls.Add(Me._LabelUnit_Math24)
        Me.PanelMatematicos7.Controls.Add(Me._LabelUnit_Math25)
        Me.PanelMatematicos7.Controls.Add(Me._LabelUnit_Math26)
        Me.PanelMatematicos7.Controls.Add(Me._LabelUnit_Math27)
        Me.PanelMatematicos7.Location = New System.Drawing.Point(398, 223)
        Me.PanelMatematicos7.Name = "PanelMatematicos7"
        Me.PanelMatematicos7.Size = New System.Drawing.Size(334, 104)
        Me.PanelMatematicos7.TabIndex = 210
        Me._MATH_Name_24.AcceptsReturn = True
        Me._MATH_Name_24.BackColor = System.Drawing.Color.White
        Me._MATH_Name_24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_24.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_24.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_24.Location = New System.Drawing.Point(103, 0)
        Me._MATH_Name_24.MaxLength = 31
        Me._MATH_Name_24.Name = "_MATH_Name_24"
        Me._MATH_Name_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_24.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_24.TabIndex = 170
        Me._MATH_Name_25.AcceptsReturn = True
        Me._MATH_Name_25.BackColor = System.Drawing.Color.White
        Me._MATH_Name_25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_25.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_25.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_25.Location = New System.Drawing.Point(103, 23)
        Me._MATH_Name_25.MaxLength = 31
        Me._MATH_Name_25.Name = "_MATH_Name_25"
        Me._MATH_Name_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_25.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_25.TabIndex = 190
        Me._MATH_Unit_24.AcceptsReturn = True
        Me._MATH_Unit_24.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_24.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_24.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_24.Location = New System.Drawing.Point(289, 0)
        Me._MATH_Unit_24.MaxLength = 20
        Me._MATH_Unit_24.Name = "_MATH_Unit_24"
        Me._MATH_Unit_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_24.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_24.TabIndex = 180
        Me._MATH_Unit_25.AcceptsReturn = True
        Me._MATH_Unit_25.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_25.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_25.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_25.Location = New System.Drawing.Point(289, 23)
        Me._MATH_Unit_25.MaxLength = 20
        Me._MATH_Unit_25.Name = "_MATH_Unit_25"
        Me._MATH_Unit_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_25.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_25.TabIndex = 200
        Me._MATH_Name_26.AcceptsReturn = True
        Me._MATH_Name_26.BackColor = System.Drawing.Color.White
        Me._MATH_Name_26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_26.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_26.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_26.Location = New System.Drawing.Point(103, 46)
        Me._MATH_Name_26.MaxLength = 31
        Me._MATH_Name_26.Name = "_MATH_Name_26"
        Me._MATH_Name_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_26.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_26.TabIndex = 210
        Me._MATH_Name_27.AcceptsReturn = True
        Me._MATH_Name_27.BackColor = System.Drawing.Color.White
        Me._MATH_Name_27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_27.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_27.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_27.Location = New System.Drawing.Point(103, 69)
        Me._MATH_Name_27.MaxLength = 31
        Me._MATH_Name_27.Name = "_MATH_Name_27"
        Me._MATH_Name_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_27.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_27.TabIndex = 230
        Me._MATH_Unit_26.AcceptsReturn = True
        Me._MATH_Unit_26.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_26.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_26.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_26.Location = New System.Drawing.Point(289, 46)
        Me._MATH_Unit_26.MaxLength = 20
        Me._MATH_Unit_26.Name = "_MATH_Unit_26"
        Me._MATH_Unit_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_26.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_26.TabIndex = 220
        Me._MATH_Unit_27.AcceptsReturn = True
        Me._MATH_Unit_27.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_27.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_27.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_27.Location = New System.Drawing.Point(289, 69)
        Me._MATH_Unit_27.MaxLength = 20
        Me._MATH_Unit_27.Name = "_MATH_Unit_27"
        Me._MATH_Unit_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_27.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_27.TabIndex = 240
        Me._LabelMath_24.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_24.Location = New System.Drawing.Point(-12, 4)
        Me._LabelMath_24.Name = "_LabelMath_24"
        Me._LabelMath_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_24.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_24.TabIndex = 126
        Me._LabelMath_24.Text = "Matemático 24:"
        Me._LabelMath_24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelMath_25.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_25.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_25.Location = New System.Drawing.Point(-12, 27)
        Me._LabelMath_25.Name = "_LabelMath_25"
        Me._LabelMath_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_25.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_25.TabIndex = 125
        Me._LabelMath_25.Text = "Matemático 25:"
        Me._LabelMath_25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelMath_26.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_26.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_26.Location = New System.Drawing.Point(-12, 51)
        Me._LabelMath_26.Name = "_LabelMath_26"
        Me._LabelMath_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_26.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_26.TabIndex = 124
        Me._LabelMath_26.Text = "Matemático 26:"
        Me._LabelMath_26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelMath_27.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_27.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_27.Location = New System.Drawing.Point(-12, 74)
        Me._LabelMath_27.Name = "_LabelMath_27"
        Me._LabelMath_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_27.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_27.TabIndex = 123
        Me._LabelMath_27.Text = "Matemático 27:"
        Me._LabelMath_27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math24.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math24.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math24.Location = New System.Drawing.Point(219, 6)
        Me._LabelUnit_Math24.Name = "_LabelUnit_Math24"
        Me._LabelUnit_Math24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math24.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math24.TabIndex = 122
        Me._LabelUnit_Math24.Text = "Unidad:"
        Me._LabelUnit_Math24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math25.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math25.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math25.Location = New System.Drawing.Point(219, 29)
        Me._LabelUnit_Math25.Name = "_LabelUnit_Math25"
        Me._LabelUnit_Math25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math25.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math25.TabIndex = 121
        Me._LabelUnit_Math25.Text = "Unidad:"
        Me._LabelUnit_Math25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math26.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math26.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math26.Location = New System.Drawing.Point(219, 52)
        Me._LabelUnit_Math26.Name = "_LabelUnit_Math26"
        Me._LabelUnit_Math26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math26.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math26.TabIndex = 120
        Me._LabelUnit_Math26.Text = "Unidad:"
        Me._LabelUnit_Math26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math27.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math27.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math27.Location = New System.Drawing.Point(219, 74)
        Me._LabelUnit_Math27.Name = "_LabelUnit_Math27"
        Me._LabelUnit_Math27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math27.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math27.TabIndex = 119
        Me._LabelUnit_Math27.Text = "Unidad:"
        Me._LabelUnit_Math27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PanelMatematicos6.Controls.Add(Me._MATH_Name_20)
        Me.PanelMatematicos6.Controls.Add(Me._MATH_Name_21)
        Me.PanelMatematicos6.Controls.Add(Me._MATH_Unit_20)
        Me.PanelMatematicos6.Controls.Add(Me._MATH_Unit_21)
        Me.PanelMatematicos6.Controls.Add(Me._MATH_Name_22)
        Me.PanelMatematicos6.Controls.Add(Me._MATH_Name_23)
        Me.PanelMatematicos6.Controls.Add(Me._MATH_Unit_22)
        Me.PanelMatematicos6.Controls.Add(Me._MATH_Unit_23)
        Me.PanelMatematicos6.Controls.Add(Me._LabelMath_20)
        Me.PanelMatematicos6.Controls.Add(Me._LabelMath_21)
        Me.PanelMatematicos6.Controls.Add(Me._LabelMath_22)
        Me.PanelMatematicos6.Controls.Add(Me._LabelMath_23)
        Me.PanelMatematicos6.Controls.Add(Me._LabelUnit_Math20)
        Me.PanelMatematicos6.Controls.Add(Me._LabelUnit_Math21)
        Me.PanelMatematicos6.Controls.Add(Me._LabelUnit_Math22)
        Me.PanelMatematicos6.Controls.Add(Me._LabelUnit_Math23)
        Me.PanelMatematicos6.Location = New System.Drawing.Point(397, 131)
        Me.PanelMatematicos6.Name = "PanelMatematicos6"
        Me.PanelMatematicos6.Size = New System.Drawing.Size(335, 104)
        Me.PanelMatematicos6.TabIndex = 209
        Me._MATH_Name_20.AcceptsReturn = True
        Me._MATH_Name_20.BackColor = System.Drawing.Color.White
        Me._MATH_Name_20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_20.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_20.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_20.Location = New System.Drawing.Point(104, 0)
        Me._MATH_Name_20.MaxLength = 31
        Me._MATH_Name_20.Name = "_MATH_Name_20"
        Me._MATH_Name_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_20.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_20.TabIndex = 170
        Me._MATH_Name_21.AcceptsReturn = True
        Me._MATH_Name_21.BackColor = System.Drawing.Color.White
        Me._MATH_Name_21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_21.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_21.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_21.Location = New System.Drawing.Point(104, 23)
        Me._MATH_Name_21.MaxLength = 31
        Me._MATH_Name_21.Name = "_MATH_Name_21"
        Me._MATH_Name_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_21.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_21.TabIndex = 190
        Me._MATH_Unit_20.AcceptsReturn = True
        Me._MATH_Unit_20.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_20.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_20.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_20.Location = New System.Drawing.Point(290, 0)
        Me._MATH_Unit_20.MaxLength = 20
        Me._MATH_Unit_20.Name = "_MATH_Unit_20"
        Me._MATH_Unit_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_20.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_20.TabIndex = 180
        Me._MATH_Unit_21.AcceptsReturn = True
        Me._MATH_Unit_21.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_21.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_21.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_21.Location = New System.Drawing.Point(290, 23)
        Me._MATH_Unit_21.MaxLength = 20
        Me._MATH_Unit_21.Name = "_MATH_Unit_21"
        Me._MATH_Unit_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_21.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_21.TabIndex = 200
        Me._MATH_Name_22.AcceptsReturn = True
        Me._MATH_Name_22.BackColor = System.Drawing.Color.White
        Me._MATH_Name_22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_22.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_22.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_22.Location = New System.Drawing.Point(104, 46)
        Me._MATH_Name_22.MaxLength = 31
        Me._MATH_Name_22.Name = "_MATH_Name_22"
        Me._MATH_Name_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_22.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_22.TabIndex = 210
        Me._MATH_Name_23.AcceptsReturn = True
        Me._MATH_Name_23.BackColor = System.Drawing.Color.White
        Me._MATH_Name_23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_23.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_23.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_23.Location = New System.Drawing.Point(104, 69)
        Me._MATH_Name_23.MaxLength = 31
        Me._MATH_Name_23.Name = "_MATH_Name_23"
        Me._MATH_Name_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_23.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_23.TabIndex = 230
        Me._MATH_Unit_22.AcceptsReturn = True
        Me._MATH_Unit_22.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_22.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_22.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_22.Location = New System.Drawing.Point(290, 46)
        Me._MATH_Unit_22.MaxLength = 20
        Me._MATH_Unit_22.Name = "_MATH_Unit_22"
        Me._MATH_Unit_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_22.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_22.TabIndex = 220
        Me._MATH_Unit_23.AcceptsReturn = True
        Me._MATH_Unit_23.BackColor = System.Drawing.Color.White
        Me._MATH_Unit_23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Unit_23.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Unit_23.ForeColor = System.Drawing.Color.Black
        Me._MATH_Unit_23.Location = New System.Drawing.Point(290, 69)
        Me._MATH_Unit_23.MaxLength = 20
        Me._MATH_Unit_23.Name = "_MATH_Unit_23"
        Me._MATH_Unit_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Unit_23.Size = New System.Drawing.Size(32, 35)
        Me._MATH_Unit_23.TabIndex = 240
        Me._LabelMath_20.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_20.Location = New System.Drawing.Point(-11, 5)
        Me._LabelMath_20.Name = "_LabelMath_20"
        Me._LabelMath_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_20.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_20.TabIndex = 126
        Me._LabelMath_20.Text = "Matemático 20:"
        Me._LabelMath_20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelMath_21.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_21.Location = New System.Drawing.Point(-11, 28)
        Me._LabelMath_21.Name = "_LabelMath_21"
        Me._LabelMath_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_21.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_21.TabIndex = 125
        Me._LabelMath_21.Text = "Matemático 21:"
        Me._LabelMath_21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelMath_22.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_22.Location = New System.Drawing.Point(-11, 51)
        Me._LabelMath_22.Name = "_LabelMath_22"
        Me._LabelMath_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_22.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_22.TabIndex = 124
        Me._LabelMath_22.Text = "Matemático 22:"
        Me._LabelMath_22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelMath_23.BackColor = System.Drawing.Color.Transparent
        Me._LabelMath_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMath_23.Location = New System.Drawing.Point(-11, 74)
        Me._LabelMath_23.Name = "_LabelMath_23"
        Me._LabelMath_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMath_23.Size = New System.Drawing.Size(115, 15)
        Me._LabelMath_23.TabIndex = 123
        Me._LabelMath_23.Text = "Matemático 23:"
        Me._LabelMath_23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math20.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math20.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math20.Location = New System.Drawing.Point(221, 5)
        Me._LabelUnit_Math20.Name = "_LabelUnit_Math20"
        Me._LabelUnit_Math20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math20.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math20.TabIndex = 122
        Me._LabelUnit_Math20.Text = "Unidad:"
        Me._LabelUnit_Math20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math21.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math21.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math21.Location = New System.Drawing.Point(221, 28)
        Me._LabelUnit_Math21.Name = "_LabelUnit_Math21"
        Me._LabelUnit_Math21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math21.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math21.TabIndex = 121
        Me._LabelUnit_Math21.Text = "Unidad:"
        Me._LabelUnit_Math21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math22.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math22.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math22.Location = New System.Drawing.Point(221, 51)
        Me._LabelUnit_Math22.Name = "_LabelUnit_Math22"
        Me._LabelUnit_Math22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math22.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math22.TabIndex = 120
        Me._LabelUnit_Math22.Text = "Unidad:"
        Me._LabelUnit_Math22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_Math23.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_Math23.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_Math23.Location = New System.Drawing.Point(221, 74)
        Me._LabelUnit_Math23.Name = "_LabelUnit_Math23"
        Me._LabelUnit_Math23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_Math23.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_Math23.TabIndex = 119
        Me._LabelUnit_Math23.Text = "Unidad:"
        Me._LabelUnit_Math23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PanelMatematicos5.Controls.Add(Me._MATH_Name_16)
        Me.PanelMatematicos5.Controls.Add(Me._MATH_Name_17)
        Me.PanelMatematicos5.Controls.Add(Me._MATH_Unit_16)
        Me.PanelMatematicos5.Controls.Add(Me._MATH_Unit_17)
        Me.PanelMatematicos5.Controls.Add(Me._MATH_Name_18)
        Me.PanelMatematicos5.Controls.Add(Me._MATH_Name_19)
        Me.PanelMatematicos5.Controls.Add(Me._MATH_Unit_18)
        Me.PanelMatematicos5.Controls.Add(Me._MATH_Unit_19)
        Me.PanelMatematicos5.Controls.Add(Me._LabelMath_16)
        Me.PanelMatematicos5.Controls.Add(Me._LabelMath_17)
        Me.PanelMatematicos5.Controls.Add(Me._LabelMath_18)
        Me.PanelMatematicos5.Controls.Add(Me._LabelMath_19)
        Me.PanelMatematicos5.Controls.Add(Me._LabelUnit_Math16)
        Me.PanelMatematicos5.Controls.Add(Me._LabelUnit_Math17)
        Me.PanelMatematicos5.Controls.Add(Me._LabelUnit_Math18)
        Me.PanelMatematicos5.Controls.Add(Me._LabelUnit_Math19)
        Me.PanelMatematicos5.Location = New System.Drawing.Point(397, 33)
        Me.PanelMatematicos5.Name = "PanelMatematicos5"
        Me.PanelMatematicos5.Size = New System.Drawing.Size(335, 104)
        Me.PanelMatematicos5.TabIndex = 208
        Me._MATH_Name_16.AcceptsReturn = True
        Me._MATH_Name_16.BackColor = System.Drawing.Color.White
        Me._MATH_Name_16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_16.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_16.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_16.Location = New System.Drawing.Point(104, 6)
        Me._MATH_Name_16.MaxLength = 31
        Me._MATH_Name_16.Name = "_MATH_Name_16"
        Me._MATH_Name_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._MATH_Name_16.Size = New System.Drawing.Size(124, 35)
        Me._MATH_Name_16.TabIndex = 170
        Me._MATH_Name_17.AcceptsReturn = True
        Me._MATH_Name_17.BackColor = System.Drawing.Color.White
        Me._MATH_Name_17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MATH_Name_17.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._MATH_Name_17.ForeColor = System.Drawing.Color.Black
        Me._MATH_Name_17.Location = New System.Drawing.Point(104, 29)
        Me._MATH_Name_17.MaxLength = 31
    End Sub
End Class
