Partial Class InterfazUsuario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Me._LabelED_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_3.ForeColor = System.Drawing.Color.Black
        Me._LabelED_3.Location = New System.Drawing.Point(3, 83)
        Me._LabelED_3.Name = "_LabelED_3"
        Me._LabelED_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_3.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_3.TabIndex = 124
        Me._LabelED_3.Text = "Entrada digital 3:"
        Me._LabelED_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelED_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_2.ForeColor = System.Drawing.Color.Black
        Me._LabelED_2.Location = New System.Drawing.Point(3, 60)
        Me._LabelED_2.Name = "_LabelED_2"
        Me._LabelED_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_2.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_2.TabIndex = 123
        Me._LabelED_2.Text = "Entrada digital 2:"
        Me._LabelED_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelED_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_1.ForeColor = System.Drawing.Color.Black
        Me._LabelED_1.Location = New System.Drawing.Point(3, 37)
        Me._LabelED_1.Name = "_LabelED_1"
        Me._LabelED_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_1.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_1.TabIndex = 122
        Me._LabelED_1.Text = "Entrada digital 1:"
        Me._LabelED_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelED_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelED_0.ForeColor = System.Drawing.Color.Black
        Me._LabelED_0.Location = New System.Drawing.Point(3, 14)
        Me._LabelED_0.Name = "_LabelED_0"
        Me._LabelED_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelED_0.Size = New System.Drawing.Size(140, 15)
        Me._LabelED_0.TabIndex = 121
        Me._LabelED_0.Text = "Entrada digital 0:"
        Me._LabelED_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PanelCaudales0.Controls.Add(Me._CNT_Name_0)
        Me.PanelCaudales0.Controls.Add(Me._CNT_Name_1)
        Me.PanelCaudales0.Controls.Add(Me._CNT_Name_2)
        Me.PanelCaudales0.Controls.Add(Me._CNT_Name_3)
        Me.PanelCaudales0.Controls.Add(Me._CNT_Name_4)
        Me.PanelCaudales0.Controls.Add(Me._CNT_Name_5)
        Me.PanelCaudales0.Controls.Add(Me._CNT_Name_6)
        Me.PanelCaudales0.Controls.Add(Me._CNT_Name_7)
        Me.PanelCaudales0.Controls.Add(Me._FL_Unit_0)
        Me.PanelCaudales0.Controls.Add(Me._FL_Unit_1)
        Me.PanelCaudales0.Controls.Add(Me._FL_Unit_2)
        Me.PanelCaudales0.Controls.Add(Me._FL_Unit_3)
        Me.PanelCaudales0.Controls.Add(Me._FL_Unit_4)
        Me.PanelCaudales0.Controls.Add(Me._FL_Unit_5)
        Me.PanelCaudales0.Controls.Add(Me._FL_Unit_6)
        Me.PanelCaudales0.Controls.Add(Me._FL_Unit_7)
        Me.PanelCaudales0.Controls.Add(Me._FL_Name_0)
        Me.PanelCaudales0.Controls.Add(Me._FL_Name_1)
        Me.PanelCaudales0.Controls.Add(Me._FL_Name_2)
        Me.PanelCaudales0.Controls.Add(Me._FL_Name_3)
        Me.PanelCaudales0.Controls.Add(Me._FL_Name_4)
        Me.PanelCaudales0.Controls.Add(Me._FL_Name_5)
        Me.PanelCaudales0.Controls.Add(Me._FL_Name_6)
        Me.PanelCaudales0.Controls.Add(Me._FL_Name_7)
        Me.PanelCaudales0.Controls.Add(Me._LabelFL_0)
        Me.PanelCaudales0.Controls.Add(Me._LabelUnit_FL7)
        Me.PanelCaudales0.Controls.Add(Me._LabelUnit_FL6)
        Me.PanelCaudales0.Controls.Add(Me._LabelUnit_FL5)
        Me.PanelCaudales0.Controls.Add(Me._LabelUnit_FL4)
        Me.PanelCaudales0.Controls.Add(Me._LabelUnit_FL3)
        Me.PanelCaudales0.Controls.Add(Me._LabelUnit_FL2)
        Me.PanelCaudales0.Controls.Add(Me._LabelFL_1)
        Me.PanelCaudales0.Controls.Add(Me._LabelFL_2)
        Me.PanelCaudales0.Controls.Add(Me._LabelFL_3)
        Me.PanelCaudales0.Controls.Add(Me._LabelFL_4)
        Me.PanelCaudales0.Controls.Add(Me._LabelFL_5)
        Me.PanelCaudales0.Controls.Add(Me._LabelFL_6)
        Me.PanelCaudales0.Controls.Add(Me._LabelFL_7)
        Me.PanelCaudales0.Controls.Add(Me._LabelUnit_FL0)
        Me.PanelCaudales0.Controls.Add(Me._LabelUnit_FL1)
        Me.PanelCaudales0.Controls.Add(Me._LabelCNT_0)
        Me.PanelCaudales0.Controls.Add(Me._LabelCNT_1)
        Me.PanelCaudales0.Controls.Add(Me._LabelCNT_2)
        Me.PanelCaudales0.Controls.Add(Me._LabelCNT_3)
        Me.PanelCaudales0.Controls.Add(Me._LabelCNT_4)
        Me.PanelCaudales0.Controls.Add(Me._LabelCNT_5)
        Me.PanelCaudales0.Controls.Add(Me._LabelCNT_6)
        Me.PanelCaudales0.Controls.Add(Me._LabelCNT_7)
        Me.PanelCaudales0.Location = New System.Drawing.Point(-2, 242)
        Me.PanelCaudales0.Name = "PanelCaudales0"
        Me.PanelCaudales0.Size = New System.Drawing.Size(494, 204)
        Me.PanelCaudales0.TabIndex = 93
        Me._CNT_Name_0.AcceptsReturn = True
        Me._CNT_Name_0.BackColor = System.Drawing.Color.White
        Me._CNT_Name_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._CNT_Name_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._CNT_Name_0.ForeColor = System.Drawing.Color.Black
        Me._CNT_Name_0.Location = New System.Drawing.Point(429, 8)
        Me._CNT_Name_0.MaxLength = 31
        Me._CNT_Name_0.Name = "_CNT_Name_0"
        Me._CNT_Name_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CNT_Name_0.Size = New System.Drawing.Size(61, 35)
        Me._CNT_Name_0.TabIndex = 241
        Me._CNT_Name_1.AcceptsReturn = True
        Me._CNT_Name_1.BackColor = System.Drawing.Color.White
        Me._CNT_Name_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._CNT_Name_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._CNT_Name_1.ForeColor = System.Drawing.Color.Black
        Me._CNT_Name_1.Location = New System.Drawing.Point(429, 31)
        Me._CNT_Name_1.MaxLength = 31
        Me._CNT_Name_1.Name = "_CNT_Name_1"
        Me._CNT_Name_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CNT_Name_1.Size = New System.Drawing.Size(61, 35)
        Me._CNT_Name_1.TabIndex = 242
        Me._CNT_Name_2.AcceptsReturn = True
        Me._CNT_Name_2.BackColor = System.Drawing.Color.White
        Me._CNT_Name_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._CNT_Name_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._CNT_Name_2.ForeColor = System.Drawing.Color.Black
        Me._CNT_Name_2.Location = New System.Drawing.Point(429, 54)
        Me._CNT_Name_2.MaxLength = 31
        Me._CNT_Name_2.Name = "_CNT_Name_2"
        Me._CNT_Name_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CNT_Name_2.Size = New System.Drawing.Size(61, 35)
        Me._CNT_Name_2.TabIndex = 251
        Me._CNT_Name_3.AcceptsReturn = True
        Me._CNT_Name_3.BackColor = System.Drawing.Color.White
        Me._CNT_Name_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._CNT_Name_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._CNT_Name_3.ForeColor = System.Drawing.Color.Black
        Me._CNT_Name_3.Location = New System.Drawing.Point(429, 77)
        Me._CNT_Name_3.MaxLength = 31
        Me._CNT_Name_3.Name = "_CNT_Name_3"
        Me._CNT_Name_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CNT_Name_3.Size = New System.Drawing.Size(61, 35)
        Me._CNT_Name_3.TabIndex = 252
        Me._CNT_Name_4.AcceptsReturn = True
        Me._CNT_Name_4.BackColor = System.Drawing.Color.White
        Me._CNT_Name_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._CNT_Name_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._CNT_Name_4.ForeColor = System.Drawing.Color.Black
        Me._CNT_Name_4.Location = New System.Drawing.Point(429, 100)
        Me._CNT_Name_4.MaxLength = 31
        Me._CNT_Name_4.Name = "_CNT_Name_4"
        Me._CNT_Name_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CNT_Name_4.Size = New System.Drawing.Size(61, 35)
        Me._CNT_Name_4.TabIndex = 253
        Me._CNT_Name_5.AcceptsReturn = True
        Me._CNT_Name_5.BackColor = System.Drawing.Color.White
        Me._CNT_Name_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._CNT_Name_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._CNT_Name_5.ForeColor = System.Drawing.Color.Black
        Me._CNT_Name_5.Location = New System.Drawing.Point(429, 123)
        Me._CNT_Name_5.MaxLength = 31
        Me._CNT_Name_5.Name = "_CNT_Name_5"
        Me._CNT_Name_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CNT_Name_5.Size = New System.Drawing.Size(61, 35)
        Me._CNT_Name_5.TabIndex = 254
        Me._CNT_Name_6.AcceptsReturn = True
        Me._CNT_Name_6.BackColor = System.Drawing.Color.White
        Me._CNT_Name_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._CNT_Name_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._CNT_Name_6.ForeColor = System.Drawing.Color.Black
        Me._CNT_Name_6.Location = New System.Drawing.Point(429, 146)
        Me._CNT_Name_6.MaxLength = 31
        Me._CNT_Name_6.Name = "_CNT_Name_6"
        Me._CNT_Name_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CNT_Name_6.Size = New System.Drawing.Size(61, 35)
        Me._CNT_Name_6.TabIndex = 255
        Me._CNT_Name_7.AcceptsReturn = True
        Me._CNT_Name_7.BackColor = System.Drawing.Color.White
        Me._CNT_Name_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._CNT_Name_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._CNT_Name_7.ForeColor = System.Drawing.Color.Black
        Me._CNT_Name_7.Location = New System.Drawing.Point(429, 169)
        Me._CNT_Name_7.MaxLength = 31
        Me._CNT_Name_7.Name = "_CNT_Name_7"
        Me._CNT_Name_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CNT_Name_7.Size = New System.Drawing.Size(61, 35)
        Me._CNT_Name_7.TabIndex = 256
        Me._FL_Unit_0.AcceptsReturn = True
        Me._FL_Unit_0.BackColor = System.Drawing.Color.White
        Me._FL_Unit_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Unit_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Unit_0.ForeColor = System.Drawing.Color.Black
        Me._FL_Unit_0.Location = New System.Drawing.Point(299, 8)
        Me._FL_Unit_0.MaxLength = 20
        Me._FL_Unit_0.Name = "_FL_Unit_0"
        Me._FL_Unit_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Unit_0.Size = New System.Drawing.Size(34, 35)
        Me._FL_Unit_0.TabIndex = 100
        Me._FL_Unit_1.AcceptsReturn = True
        Me._FL_Unit_1.BackColor = System.Drawing.Color.White
        Me._FL_Unit_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Unit_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Unit_1.ForeColor = System.Drawing.Color.Black
        Me._FL_Unit_1.Location = New System.Drawing.Point(299, 31)
        Me._FL_Unit_1.MaxLength = 20
        Me._FL_Unit_1.Name = "_FL_Unit_1"
        Me._FL_Unit_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Unit_1.Size = New System.Drawing.Size(34, 35)
        Me._FL_Unit_1.TabIndex = 120
        Me._FL_Unit_2.AcceptsReturn = True
        Me._FL_Unit_2.BackColor = System.Drawing.Color.White
        Me._FL_Unit_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Unit_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Unit_2.ForeColor = System.Drawing.Color.Black
        Me._FL_Unit_2.Location = New System.Drawing.Point(299, 54)
        Me._FL_Unit_2.MaxLength = 20
        Me._FL_Unit_2.Name = "_FL_Unit_2"
        Me._FL_Unit_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Unit_2.Size = New System.Drawing.Size(34, 35)
        Me._FL_Unit_2.TabIndex = 140
        Me._FL_Unit_3.AcceptsReturn = True
        Me._FL_Unit_3.BackColor = System.Drawing.Color.White
        Me._FL_Unit_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Unit_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Unit_3.ForeColor = System.Drawing.Color.Black
        Me._FL_Unit_3.Location = New System.Drawing.Point(299, 77)
        Me._FL_Unit_3.MaxLength = 20
        Me._FL_Unit_3.Name = "_FL_Unit_3"
        Me._FL_Unit_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Unit_3.Size = New System.Drawing.Size(34, 35)
        Me._FL_Unit_3.TabIndex = 160
        Me._FL_Unit_4.AcceptsReturn = True
        Me._FL_Unit_4.BackColor = System.Drawing.Color.White
        Me._FL_Unit_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Unit_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Unit_4.ForeColor = System.Drawing.Color.Black
        Me._FL_Unit_4.Location = New System.Drawing.Point(299, 100)
        Me._FL_Unit_4.MaxLength = 20
        Me._FL_Unit_4.Name = "_FL_Unit_4"
        Me._FL_Unit_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Unit_4.Size = New System.Drawing.Size(34, 35)
        Me._FL_Unit_4.TabIndex = 180
        Me._FL_Unit_5.AcceptsReturn = True
        Me._FL_Unit_5.BackColor = System.Drawing.Color.White
        Me._FL_Unit_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Unit_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Unit_5.ForeColor = System.Drawing.Color.Black
        Me._FL_Unit_5.Location = New System.Drawing.Point(299, 123)
        Me._FL_Unit_5.MaxLength = 20
        Me._FL_Unit_5.Name = "_FL_Unit_5"
        Me._FL_Unit_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Unit_5.Size = New System.Drawing.Size(34, 35)
        Me._FL_Unit_5.TabIndex = 200
        Me._FL_Unit_6.AcceptsReturn = True
        Me._FL_Unit_6.BackColor = System.Drawing.Color.White
        Me._FL_Unit_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Unit_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Unit_6.ForeColor = System.Drawing.Color.Black
        Me._FL_Unit_6.Location = New System.Drawing.Point(299, 146)
        Me._FL_Unit_6.MaxLength = 20
        Me._FL_Unit_6.Name = "_FL_Unit_6"
        Me._FL_Unit_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Unit_6.Size = New System.Drawing.Size(34, 35)
        Me._FL_Unit_6.TabIndex = 220
        Me._FL_Unit_7.AcceptsReturn = True
        Me._FL_Unit_7.BackColor = System.Drawing.Color.White
        Me._FL_Unit_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Unit_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Unit_7.ForeColor = System.Drawing.Color.Black
        Me._FL_Unit_7.Location = New System.Drawing.Point(299, 169)
        Me._FL_Unit_7.MaxLength = 20
        Me._FL_Unit_7.Name = "_FL_Unit_7"
        Me._FL_Unit_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Unit_7.Size = New System.Drawing.Size(34, 35)
        Me._FL_Unit_7.TabIndex = 240
        Me._FL_Name_0.AcceptsReturn = True
        Me._FL_Name_0.BackColor = System.Drawing.Color.White
        Me._FL_Name_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Name_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Name_0.ForeColor = System.Drawing.Color.Black
        Me._FL_Name_0.Location = New System.Drawing.Point(120, 9)
        Me._FL_Name_0.MaxLength = 31
        Me._FL_Name_0.Name = "_FL_Name_0"
        Me._FL_Name_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Name_0.Size = New System.Drawing.Size(124, 35)
        Me._FL_Name_0.TabIndex = 90
        Me._FL_Name_1.AcceptsReturn = True
        Me._FL_Name_1.BackColor = System.Drawing.Color.White
        Me._FL_Name_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Name_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Name_1.ForeColor = System.Drawing.Color.Black
        Me._FL_Name_1.Location = New System.Drawing.Point(120, 32)
        Me._FL_Name_1.MaxLength = 31
        Me._FL_Name_1.Name = "_FL_Name_1"
        Me._FL_Name_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Name_1.Size = New System.Drawing.Size(124, 35)
        Me._FL_Name_1.TabIndex = 110
        Me._FL_Name_2.AcceptsReturn = True
        Me._FL_Name_2.BackColor = System.Drawing.Color.White
        Me._FL_Name_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Name_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Name_2.ForeColor = System.Drawing.Color.Black
        Me._FL_Name_2.Location = New System.Drawing.Point(120, 55)
        Me._FL_Name_2.MaxLength = 31
        Me._FL_Name_2.Name = "_FL_Name_2"
        Me._FL_Name_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Name_2.Size = New System.Drawing.Size(124, 35)
        Me._FL_Name_2.TabIndex = 130
        Me._FL_Name_3.AcceptsReturn = True
        Me._FL_Name_3.BackColor = System.Drawing.Color.White
        Me._FL_Name_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Name_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Name_3.ForeColor = System.Drawing.Color.Black
        Me._FL_Name_3.Location = New System.Drawing.Point(120, 78)
        Me._FL_Name_3.MaxLength = 31
        Me._FL_Name_3.Name = "_FL_Name_3"
        Me._FL_Name_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Name_3.Size = New System.Drawing.Size(124, 35)
        Me._FL_Name_3.TabIndex = 150
        Me._FL_Name_4.AcceptsReturn = True
        Me._FL_Name_4.BackColor = System.Drawing.Color.White
        Me._FL_Name_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Name_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Name_4.ForeColor = System.Drawing.Color.Black
        Me._FL_Name_4.Location = New System.Drawing.Point(120, 101)
        Me._FL_Name_4.MaxLength = 31
        Me._FL_Name_4.Name = "_FL_Name_4"
        Me._FL_Name_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Name_4.Size = New System.Drawing.Size(124, 35)
        Me._FL_Name_4.TabIndex = 170
        Me._FL_Name_5.AcceptsReturn = True
        Me._FL_Name_5.BackColor = System.Drawing.Color.White
        Me._FL_Name_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Name_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Name_5.ForeColor = System.Drawing.Color.Black
        Me._FL_Name_5.Location = New System.Drawing.Point(120, 124)
        Me._FL_Name_5.MaxLength = 31
        Me._FL_Name_5.Name = "_FL_Name_5"
        Me._FL_Name_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Name_5.Size = New System.Drawing.Size(124, 35)
        Me._FL_Name_5.TabIndex = 190
        Me._FL_Name_6.AcceptsReturn = True
        Me._FL_Name_6.BackColor = System.Drawing.Color.White
        Me._FL_Name_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Name_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Name_6.ForeColor = System.Drawing.Color.Black
        Me._FL_Name_6.Location = New System.Drawing.Point(120, 147)
        Me._FL_Name_6.MaxLength = 31
        Me._FL_Name_6.Name = "_FL_Name_6"
        Me._FL_Name_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Name_6.Size = New System.Drawing.Size(124, 35)
        Me._FL_Name_6.TabIndex = 210
        Me._FL_Name_7.AcceptsReturn = True
        Me._FL_Name_7.BackColor = System.Drawing.Color.White
        Me._FL_Name_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._FL_Name_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._FL_Name_7.ForeColor = System.Drawing.Color.Black
        Me._FL_Name_7.Location = New System.Drawing.Point(120, 170)
        Me._FL_Name_7.MaxLength = 31
        Me._FL_Name_7.Name = "_FL_Name_7"
        Me._FL_Name_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FL_Name_7.Size = New System.Drawing.Size(124, 35)
        Me._FL_Name_7.TabIndex = 230
        Me._LabelFL_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelFL_0.ForeColor = System.Drawing.Color.Black
        Me._LabelFL_0.Location = New System.Drawing.Point(2, 14)
        Me._LabelFL_0.Name = "_LabelFL_0"
        Me._LabelFL_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelFL_0.Size = New System.Drawing.Size(117, 15)
        Me._LabelFL_0.TabIndex = 114
        Me._LabelFL_0.Text = "Caudalímetro 0:"
        Me._LabelFL_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_FL7.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_FL7.ForeColor = System.Drawing.Color.Black
        Me._LabelUnit_FL7.Location = New System.Drawing.Point(229, 173)
        Me._LabelUnit_FL7.Name = "_LabelUnit_FL7"
        Me._LabelUnit_FL7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_FL7.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_FL7.TabIndex = 108
        Me._LabelUnit_FL7.Text = "Unidad:"
        Me._LabelUnit_FL7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_FL6.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_FL6.ForeColor = System.Drawing.Color.Black
        Me._LabelUnit_FL6.Location = New System.Drawing.Point(229, 150)
        Me._LabelUnit_FL6.Name = "_LabelUnit_FL6"
        Me._LabelUnit_FL6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_FL6.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_FL6.TabIndex = 109
        Me._LabelUnit_FL6.Text = "Unidad:"
        Me._LabelUnit_FL6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_FL5.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_FL5.ForeColor = System.Drawing.Color.Black
        Me._LabelUnit_FL5.Location = New System.Drawing.Point(229, 127)
        Me._LabelUnit_FL5.Name = "_LabelUnit_FL5"
        Me._LabelUnit_FL5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_FL5.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_FL5.TabIndex = 110
        Me._LabelUnit_FL5.Text = "Unidad:"
        Me._LabelUnit_FL5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_FL4.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_FL4.ForeColor = System.Drawing.Color.Black
        Me._LabelUnit_FL4.Location = New System.Drawing.Point(229, 104)
        Me._LabelUnit_FL4.Name = "_LabelUnit_FL4"
        Me._LabelUnit_FL4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_FL4.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_FL4.TabIndex = 111
        Me._LabelUnit_FL4.Text = "Unidad:"
        Me._LabelUnit_FL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_FL3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_FL3.ForeColor = System.Drawing.Color.Black
        Me._LabelUnit_FL3.Location = New System.Drawing.Point(229, 82)
        Me._LabelUnit_FL3.Name = "_LabelUnit_FL3"
        Me._LabelUnit_FL3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_FL3.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_FL3.TabIndex = 112
        Me._LabelUnit_FL3.Text = "Unidad:"
        Me._LabelUnit_FL3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_FL2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_FL2.ForeColor = System.Drawing.Color.Black
        Me._LabelUnit_FL2.Location = New System.Drawing.Point(229, 59)
        Me._LabelUnit_FL2.Name = "_LabelUnit_FL2"
        Me._LabelUnit_FL2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_FL2.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_FL2.TabIndex = 113
        Me._LabelUnit_FL2.Text = "Unidad:"
        Me._LabelUnit_FL2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelFL_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelFL_1.ForeColor = System.Drawing.Color.Black
        Me._LabelFL_1.Location = New System.Drawing.Point(2, 37)
        Me._LabelFL_1.Name = "_LabelFL_1"
        Me._LabelFL_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelFL_1.Size = New System.Drawing.Size(117, 15)
        Me._LabelFL_1.TabIndex = 115
        Me._LabelFL_1.Text = "Caudalímetro 1:"
        Me._LabelFL_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelFL_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelFL_2.ForeColor = System.Drawing.Color.Black
        Me._LabelFL_2.Location = New System.Drawing.Point(2, 60)
        Me._LabelFL_2.Name = "_LabelFL_2"
        Me._LabelFL_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelFL_2.Size = New System.Drawing.Size(117, 15)
        Me._LabelFL_2.TabIndex = 116
        Me._LabelFL_2.Text = "Caudalímetro 2:"
        Me._LabelFL_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelFL_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelFL_3.ForeColor = System.Drawing.Color.Black
        Me._LabelFL_3.Location = New System.Drawing.Point(2, 83)
        Me._LabelFL_3.Name = "_LabelFL_3"
        Me._LabelFL_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelFL_3.Size = New System.Drawing.Size(117, 15)
        Me._LabelFL_3.TabIndex = 117
        Me._LabelFL_3.Text = "Caudalímetro 3:"
        Me._LabelFL_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelFL_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelFL_4.ForeColor = System.Drawing.Color.Black
        Me._LabelFL_4.Location = New System.Drawing.Point(2, 105)
        Me._LabelFL_4.Name = "_LabelFL_4"
        Me._LabelFL_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelFL_4.Size = New System.Drawing.Size(117, 15)
        Me._LabelFL_4.TabIndex = 118
        Me._LabelFL_4.Text = "Caudalímetro 4:"
        Me._LabelFL_4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelFL_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelFL_5.ForeColor = System.Drawing.Color.Black
        Me._LabelFL_5.Location = New System.Drawing.Point(2, 128)
        Me._LabelFL_5.Name = "_LabelFL_5"
        Me._LabelFL_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelFL_5.Size = New System.Drawing.Size(117, 15)
        Me._LabelFL_5.TabIndex = 119
        Me._LabelFL_5.Text = "Caudalímetro 5:"
        Me._LabelFL_5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelFL_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelFL_6.ForeColor = System.Drawing.Color.Black
        Me._LabelFL_6.Location = New System.Drawing.Point(2, 151)
        Me._LabelFL_6.Name = "_LabelFL_6"
        Me._LabelFL_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelFL_6.Size = New System.Drawing.Size(117, 15)
        Me._LabelFL_6.TabIndex = 120
        Me._LabelFL_6.Text = "Caudalímetro 6:"
        Me._LabelFL_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelFL_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelFL_7.ForeColor = System.Drawing.Color.Black
        Me._LabelFL_7.Location = New System.Drawing.Point(2, 174)
        Me._LabelFL_7.Name = "_LabelFL_7"
        Me._LabelFL_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelFL_7.Size = New System.Drawing.Size(117, 15)
        Me._LabelFL_7.TabIndex = 121
        Me._LabelFL_7.Text = "Caudalímetro 7:"
        Me._LabelFL_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_FL0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_FL0.ForeColor = System.Drawing.Color.Black
        Me._LabelUnit_FL0.Location = New System.Drawing.Point(229, 13)
        Me._LabelUnit_FL0.Name = "_LabelUnit_FL0"
        Me._LabelUnit_FL0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_FL0.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_FL0.TabIndex = 122
        Me._LabelUnit_FL0.Text = "Unidad:"
        Me._LabelUnit_FL0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_FL1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_FL1.ForeColor = System.Drawing.Color.Black
        Me._LabelUnit_FL1.Location = New System.Drawing.Point(229, 36)
        Me._LabelUnit_FL1.Name = "_LabelUnit_FL1"
        Me._LabelUnit_FL1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_FL1.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_FL1.TabIndex = 123
        Me._LabelUnit_FL1.Text = "Unidad:"
        Me._LabelUnit_FL1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelCNT_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelCNT_0.ForeColor = System.Drawing.Color.Black
        Me._LabelCNT_0.Location = New System.Drawing.Point(322, 13)
        Me._LabelCNT_0.Name = "_LabelCNT_0"
        Me._LabelCNT_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelCNT_0.Size = New System.Drawing.Size(105, 15)
        Me._LabelCNT_0.TabIndex = 243
        Me._LabelCNT_0.Text = "Totalizador 0:"
        Me._LabelCNT_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelCNT_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelCNT_1.ForeColor = System.Drawing.Color.Black
        Me._LabelCNT_1.Location = New System.Drawing.Point(322, 36)
        Me._LabelCNT_1.Name = "_LabelCNT_1"
        Me._LabelCNT_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelCNT_1.Size = New System.Drawing.Size(105, 15)
        Me._LabelCNT_1.TabIndex = 244
        Me._LabelCNT_1.Text = "Totalizador 1:"
        Me._LabelCNT_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelCNT_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelCNT_2.ForeColor = System.Drawing.Color.Black
        Me._LabelCNT_2.Location = New System.Drawing.Point(322, 59)
        Me._LabelCNT_2.Name = "_LabelCNT_2"
        Me._LabelCNT_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelCNT_2.Size = New System.Drawing.Size(105, 15)
        Me._LabelCNT_2.TabIndex = 245
        Me._LabelCNT_2.Text = "Totalizador 2:"
        Me._LabelCNT_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelCNT_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelCNT_3.ForeColor = System.Drawing.Color.Black
        Me._LabelCNT_3.Location = New System.Drawing.Point(322, 82)
        Me._LabelCNT_3.Name = "_LabelCNT_3"
        Me._LabelCNT_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelCNT_3.Size = New System.Drawing.Size(105, 15)
        Me._LabelCNT_3.TabIndex = 246
        Me._LabelCNT_3.Text = "Totalizador 3:"
        Me._LabelCNT_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelCNT_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelCNT_4.ForeColor = System.Drawing.Color.Black
        Me._LabelCNT_4.Location = New System.Drawing.Point(322, 104)
        Me._LabelCNT_4.Name = "_LabelCNT_4"
        Me._LabelCNT_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelCNT_4.Size = New System.Drawing.Size(105, 15)
        Me._LabelCNT_4.TabIndex = 247
        Me._LabelCNT_4.Text = "Totalizador 4:"
        Me._LabelCNT_4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelCNT_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelCNT_5.ForeColor = System.Drawing.Color.Black
        Me._LabelCNT_5.Location = New System.Drawing.Point(322, 127)
        Me._LabelCNT_5.Name = "_LabelCNT_5"
        Me._LabelCNT_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelCNT_5.Size = New System.Drawing.Size(105, 15)
        Me._LabelCNT_5.TabIndex = 248
        Me._LabelCNT_5.Text = "Totalizador 5:"
        Me._LabelCNT_5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelCNT_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelCNT_6.ForeColor = System.Drawing.Color.Black
        Me._LabelCNT_6.Location = New System.Drawing.Point(322, 150)
        Me._LabelCNT_6.Name = "_LabelCNT_6"
        Me._LabelCNT_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelCNT_6.Size = New System.Drawing.Size(105, 15)
        Me._LabelCNT_6.TabIndex = 249
        Me._LabelCNT_6.Text = "Totalizador 6:"
        Me._LabelCNT_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelCNT_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelCNT_7.ForeColor = System.Drawing.Color.Black
        Me._LabelCNT_7.Location = New System.Drawing.Point(322, 173)
        Me._LabelCNT_7.Name = "_LabelCNT_7"
        Me._LabelCNT_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelCNT_7.Size = New System.Drawing.Size(105, 15)
        Me._LabelCNT_7.TabIndex = 250
        Me._LabelCNT_7.Text = "Totalizador 7:"
        Me._LabelCNT_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TabPageAnalogicas.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPageAnalogicas.Controls.Add(Me.PanelSondas)
        Me.TabPageAnalogicas.Controls.Add(Me.PanelAux)
        Me.TabPageAnalogicas.Controls.Add(Me.PanelAnalog0)
        Me.TabPageAnalogicas.ForeColor = System.Drawing.Color.Black
        Me.TabPageAnalogicas.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAnalogicas.Name = "TabPageAnalogicas"
        Me.TabPageAnalogicas.Size = New System.Drawing.Size(772, 466)
        Me.TabPageAnalogicas.TabIndex = 6
        Me.TabPageAnalogicas.Text = "E. Analogicas"
        Me.PanelSondas.Controls.Add(Me._OW_Name_0)
        Me.PanelSondas.Controls.Add(Me._OW_Name_4)
        Me.PanelSondas.Controls.Add(Me._OW_Name_5)
        Me.PanelSondas.Controls.Add(Me._OW_Name_6)
        Me.PanelSondas.Controls.Add(Me._OW_Name_7)
        Me.PanelSondas.Controls.Add(Me._OW_Unit_4)
        Me.PanelSondas.Controls.Add(Me._OW_Unit_5)
        Me.PanelSondas.Controls.Add(Me._OW_Unit_6)
        Me.PanelSondas.Controls.Add(Me._OW_Unit_7)
        Me.PanelSondas.Controls.Add(Me._LabelOW_4)
        Me.PanelSondas.Controls.Add(Me._LabelOW_5)
        Me.PanelSondas.Controls.Add(Me._LabelOW_6)
        Me.PanelSondas.Controls.Add(Me._LabelOW_7)
        Me.PanelSondas.Controls.Add(Me._LabelUnit_OW4)
        Me.PanelSondas.Controls.Add(Me._LabelUnit_OW5)
        Me.PanelSondas.Controls.Add(Me._LabelUnit_OW6)
        Me.PanelSondas.Controls.Add(Me._LabelUnit_OW7)
        Me.PanelSondas.Controls.Add(Me._OW_Name_1)
        Me.PanelSondas.Controls.Add(Me._OW_Name_2)
        Me.PanelSondas.Controls.Add(Me._OW_Name_3)
        Me.PanelSondas.Controls.Add(Me._OW_Unit_0)
        Me.PanelSondas.Controls.Add(Me._OW_Unit_1)
        Me.PanelSondas.Controls.Add(Me._OW_Unit_2)
        Me.PanelSondas.Controls.Add(Me._OW_Unit_3)
        Me.PanelSondas.Controls.Add(Me._LabelOW_0)
        Me.PanelSondas.Controls.Add(Me._LabelOW_1)
        Me.PanelSondas.Controls.Add(Me._LabelOW_2)
        Me.PanelSondas.Controls.Add(Me._LabelOW_3)
        Me.PanelSondas.Controls.Add(Me._LabelUnit_OW0)
        Me.PanelSondas.Controls.Add(Me._LabelUnit_OW1)
        Me.PanelSondas.Controls.Add(Me._LabelUnit_OW2)
        Me.PanelSondas.Controls.Add(Me._LabelUnit_OW3)
        Me.PanelSondas.Location = New System.Drawing.Point(17, 222)
        Me.PanelSondas.Name = "PanelSondas"
        Me.PanelSondas.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PanelSondas.Size = New System.Drawing.Size(701, 110)
        Me.PanelSondas.TabIndex = 164
        Me._OW_Name_0.AcceptsReturn = True
        Me._OW_Name_0.BackColor = System.Drawing.Color.White
        Me._OW_Name_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Name_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Name_0.ForeColor = System.Drawing.Color.Black
        Me._OW_Name_0.Location = New System.Drawing.Point(104, 9)
        Me._OW_Name_0.MaxLength = 31
        Me._OW_Name_0.Name = "_OW_Name_0"
        Me._OW_Name_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Name_0.Size = New System.Drawing.Size(124, 35)
        Me._OW_Name_0.TabIndex = 337
        Me._OW_Name_4.AcceptsReturn = True
        Me._OW_Name_4.BackColor = System.Drawing.Color.White
        Me._OW_Name_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Name_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Name_4.ForeColor = System.Drawing.Color.Black
        Me._OW_Name_4.Location = New System.Drawing.Point(477, 9)
        Me._OW_Name_4.MaxLength = 31
        Me._OW_Name_4.Name = "_OW_Name_4"
        Me._OW_Name_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Name_4.Size = New System.Drawing.Size(124, 35)
        Me._OW_Name_4.TabIndex = 329
        Me._OW_Name_5.AcceptsReturn = True
        Me._OW_Name_5.BackColor = System.Drawing.Color.White
        Me._OW_Name_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Name_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Name_5.ForeColor = System.Drawing.Color.Black
        Me._OW_Name_5.Location = New System.Drawing.Point(477, 32)
        Me._OW_Name_5.MaxLength = 31
        Me._OW_Name_5.Name = "_OW_Name_5"
        Me._OW_Name_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Name_5.Size = New System.Drawing.Size(124, 35)
        Me._OW_Name_5.TabIndex = 331
        Me._OW_Name_6.AcceptsReturn = True
        Me._OW_Name_6.BackColor = System.Drawing.Color.White
        Me._OW_Name_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Name_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Name_6.ForeColor = System.Drawing.Color.Black
        Me._OW_Name_6.Location = New System.Drawing.Point(477, 55)
        Me._OW_Name_6.MaxLength = 31
        Me._OW_Name_6.Name = "_OW_Name_6"
        Me._OW_Name_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Name_6.Size = New System.Drawing.Size(124, 35)
        Me._OW_Name_6.TabIndex = 333
        Me._OW_Name_7.AcceptsReturn = True
        Me._OW_Name_7.BackColor = System.Drawing.Color.White
        Me._OW_Name_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Name_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Name_7.ForeColor = System.Drawing.Color.Black
        Me._OW_Name_7.Location = New System.Drawing.Point(477, 78)
        Me._OW_Name_7.MaxLength = 31
        Me._OW_Name_7.Name = "_OW_Name_7"
        Me._OW_Name_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Name_7.Size = New System.Drawing.Size(124, 35)
        Me._OW_Name_7.TabIndex = 335
        Me._OW_Unit_4.AcceptsReturn = True
        Me._OW_Unit_4.BackColor = System.Drawing.Color.White
        Me._OW_Unit_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Unit_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Unit_4.ForeColor = System.Drawing.Color.Black
        Me._OW_Unit_4.Location = New System.Drawing.Point(663, 9)
        Me._OW_Unit_4.MaxLength = 20
        Me._OW_Unit_4.Name = "_OW_Unit_4"
        Me._OW_Unit_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Unit_4.Size = New System.Drawing.Size(32, 35)
        Me._OW_Unit_4.TabIndex = 330
        Me._OW_Unit_5.AcceptsReturn = True
        Me._OW_Unit_5.BackColor = System.Drawing.Color.White
        Me._OW_Unit_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Unit_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Unit_5.ForeColor = System.Drawing.Color.Black
        Me._OW_Unit_5.Location = New System.Drawing.Point(663, 32)
        Me._OW_Unit_5.MaxLength = 20
        Me._OW_Unit_5.Name = "_OW_Unit_5"
        Me._OW_Unit_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Unit_5.Size = New System.Drawing.Size(32, 35)
        Me._OW_Unit_5.TabIndex = 332
        Me._OW_Unit_6.AcceptsReturn = True
        Me._OW_Unit_6.BackColor = System.Drawing.Color.White
        Me._OW_Unit_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Unit_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Unit_6.ForeColor = System.Drawing.Color.Black
        Me._OW_Unit_6.Location = New System.Drawing.Point(663, 55)
        Me._OW_Unit_6.MaxLength = 20
        Me._OW_Unit_6.Name = "_OW_Unit_6"
        Me._OW_Unit_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Unit_6.Size = New System.Drawing.Size(32, 35)
        Me._OW_Unit_6.TabIndex = 334
        Me._OW_Unit_7.AcceptsReturn = True
        Me._OW_Unit_7.BackColor = System.Drawing.Color.White
        Me._OW_Unit_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Unit_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Unit_7.ForeColor = System.Drawing.Color.Black
        Me._OW_Unit_7.Location = New System.Drawing.Point(663, 78)
        Me._OW_Unit_7.MaxLength = 20
        Me._OW_Unit_7.Name = "_OW_Unit_7"
        Me._OW_Unit_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Unit_7.Size = New System.Drawing.Size(32, 35)
        Me._OW_Unit_7.TabIndex = 336
        Me._LabelOW_4.BackColor = System.Drawing.Color.Transparent
        Me._LabelOW_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelOW_4.Location = New System.Drawing.Point(363, 14)
        Me._LabelOW_4.Name = "_LabelOW_4"
        Me._LabelOW_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelOW_4.Size = New System.Drawing.Size(115, 15)
        Me._LabelOW_4.TabIndex = 328
        Me._LabelOW_4.Text = "Sonda OW 4:"
        Me._LabelOW_4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelOW_5.BackColor = System.Drawing.Color.Transparent
        Me._LabelOW_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelOW_5.Location = New System.Drawing.Point(363, 37)
        Me._LabelOW_5.Name = "_LabelOW_5"
        Me._LabelOW_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelOW_5.Size = New System.Drawing.Size(115, 15)
        Me._LabelOW_5.TabIndex = 327
        Me._LabelOW_5.Text = "Sonda OW 5:"
        Me._LabelOW_5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelOW_6.BackColor = System.Drawing.Color.Transparent
        Me._LabelOW_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelOW_6.Location = New System.Drawing.Point(363, 60)
        Me._LabelOW_6.Name = "_LabelOW_6"
        Me._LabelOW_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelOW_6.Size = New System.Drawing.Size(115, 15)
        Me._LabelOW_6.TabIndex = 326
        Me._LabelOW_6.Text = "Sonda OW 6:"
        Me._LabelOW_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelOW_7.BackColor = System.Drawing.Color.Transparent
        Me._LabelOW_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelOW_7.Location = New System.Drawing.Point(363, 83)
        Me._LabelOW_7.Name = "_LabelOW_7"
        Me._LabelOW_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelOW_7.Size = New System.Drawing.Size(115, 15)
        Me._LabelOW_7.TabIndex = 325
        Me._LabelOW_7.Text = "Sonda OW 7:"
        Me._LabelOW_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_OW4.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_OW4.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_OW4.Location = New System.Drawing.Point(594, 14)
        Me._LabelUnit_OW4.Name = "_LabelUnit_OW4"
        Me._LabelUnit_OW4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_OW4.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_OW4.TabIndex = 324
        Me._LabelUnit_OW4.Text = "Unidad:"
        Me._LabelUnit_OW4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_OW5.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_OW5.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_OW5.Location = New System.Drawing.Point(594, 37)
        Me._LabelUnit_OW5.Name = "_LabelUnit_OW5"
        Me._LabelUnit_OW5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_OW5.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_OW5.TabIndex = 323
        Me._LabelUnit_OW5.Text = "Unidad:"
        Me._LabelUnit_OW5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_OW6.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_OW6.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_OW6.Location = New System.Drawing.Point(594, 60)
        Me._LabelUnit_OW6.Name = "_LabelUnit_OW6"
        Me._LabelUnit_OW6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_OW6.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_OW6.TabIndex = 322
        Me._LabelUnit_OW6.Text = "Unidad:"
        Me._LabelUnit_OW6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_OW7.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_OW7.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_OW7.Location = New System.Drawing.Point(594, 83)
        Me._LabelUnit_OW7.Name = "_LabelUnit_OW7"
        Me._LabelUnit_OW7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_OW7.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_OW7.TabIndex = 321
        Me._LabelUnit_OW7.Text = "Unidad:"
        Me._LabelUnit_OW7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._OW_Name_1.AcceptsReturn = True
        Me._OW_Name_1.BackColor = System.Drawing.Color.White
        Me._OW_Name_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Name_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Name_1.ForeColor = System.Drawing.Color.Black
        Me._OW_Name_1.Location = New System.Drawing.Point(104, 32)
        Me._OW_Name_1.MaxLength = 31
        Me._OW_Name_1.Name = "_OW_Name_1"
        Me._OW_Name_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Name_1.Size = New System.Drawing.Size(124, 35)
        Me._OW_Name_1.TabIndex = 270
        Me._OW_Name_2.AcceptsReturn = True
        Me._OW_Name_2.BackColor = System.Drawing.Color.White
        Me._OW_Name_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Name_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Name_2.ForeColor = System.Drawing.Color.Black
        Me._OW_Name_2.Location = New System.Drawing.Point(104, 55)
        Me._OW_Name_2.MaxLength = 31
        Me._OW_Name_2.Name = "_OW_Name_2"
        Me._OW_Name_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Name_2.Size = New System.Drawing.Size(124, 35)
        Me._OW_Name_2.TabIndex = 290
        Me._OW_Name_3.AcceptsReturn = True
        Me._OW_Name_3.BackColor = System.Drawing.Color.White
        Me._OW_Name_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Name_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Name_3.ForeColor = System.Drawing.Color.Black
        Me._OW_Name_3.Location = New System.Drawing.Point(104, 78)
        Me._OW_Name_3.MaxLength = 31
        Me._OW_Name_3.Name = "_OW_Name_3"
        Me._OW_Name_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Name_3.Size = New System.Drawing.Size(124, 35)
        Me._OW_Name_3.TabIndex = 310
        Me._OW_Unit_0.AcceptsReturn = True
        Me._OW_Unit_0.BackColor = System.Drawing.Color.White
        Me._OW_Unit_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Unit_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Unit_0.ForeColor = System.Drawing.Color.Black
        Me._OW_Unit_0.Location = New System.Drawing.Point(290, 9)
        Me._OW_Unit_0.MaxLength = 20
        Me._OW_Unit_0.Name = "_OW_Unit_0"
        Me._OW_Unit_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Unit_0.Size = New System.Drawing.Size(32, 35)
        Me._OW_Unit_0.TabIndex = 260
        Me._OW_Unit_1.AcceptsReturn = True
        Me._OW_Unit_1.BackColor = System.Drawing.Color.White
        Me._OW_Unit_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Unit_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Unit_1.ForeColor = System.Drawing.Color.Black
        Me._OW_Unit_1.Location = New System.Drawing.Point(290, 32)
        Me._OW_Unit_1.MaxLength = 20
        Me._OW_Unit_1.Name = "_OW_Unit_1"
        Me._OW_Unit_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Unit_1.Size = New System.Drawing.Size(32, 35)
        Me._OW_Unit_1.TabIndex = 280
        Me._OW_Unit_2.AcceptsReturn = True
        Me._OW_Unit_2.BackColor = System.Drawing.Color.White
        Me._OW_Unit_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Unit_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Unit_2.ForeColor = System.Drawing.Color.Black
        Me._OW_Unit_2.Location = New System.Drawing.Point(290, 55)
        Me._OW_Unit_2.MaxLength = 20
        Me._OW_Unit_2.Name = "_OW_Unit_2"
        Me._OW_Unit_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Unit_2.Size = New System.Drawing.Size(32, 35)
        Me._OW_Unit_2.TabIndex = 300
        Me._OW_Unit_3.AcceptsReturn = True
        Me._OW_Unit_3.BackColor = System.Drawing.Color.White
        Me._OW_Unit_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._OW_Unit_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._OW_Unit_3.ForeColor = System.Drawing.Color.Black
        Me._OW_Unit_3.Location = New System.Drawing.Point(290, 78)
        Me._OW_Unit_3.MaxLength = 20
        Me._OW_Unit_3.Name = "_OW_Unit_3"
        Me._OW_Unit_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OW_Unit_3.Size = New System.Drawing.Size(32, 35)
        Me._OW_Unit_3.TabIndex = 320
        Me._LabelOW_0.BackColor = System.Drawing.Color.Transparent
        Me._LabelOW_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelOW_0.Location = New System.Drawing.Point(-11, 14)
        Me._LabelOW_0.Name = "_LabelOW_0"
        Me._LabelOW_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelOW_0.Size = New System.Drawing.Size(115, 15)
        Me._LabelOW_0.TabIndex = 161
        Me._LabelOW_0.Text = "Sonda OW 0:"
        Me._LabelOW_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelOW_1.BackColor = System.Drawing.Color.Transparent
        Me._LabelOW_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelOW_1.Location = New System.Drawing.Point(-11, 37)
        Me._LabelOW_1.Name = "_LabelOW_1"
        Me._LabelOW_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelOW_1.Size = New System.Drawing.Size(115, 15)
        Me._LabelOW_1.TabIndex = 160
        Me._LabelOW_1.Text = "Sonda OW 1:"
        Me._LabelOW_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelOW_2.BackColor = System.Drawing.Color.Transparent
        Me._LabelOW_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelOW_2.Location = New System.Drawing.Point(-11, 60)
        Me._LabelOW_2.Name = "_LabelOW_2"
        Me._LabelOW_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelOW_2.Size = New System.Drawing.Size(115, 15)
        Me._LabelOW_2.TabIndex = 159
        Me._LabelOW_2.Text = "Sonda OW 2:"
        Me._LabelOW_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelOW_3.BackColor = System.Drawing.Color.Transparent
        Me._LabelOW_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelOW_3.Location = New System.Drawing.Point(-11, 83)
        Me._LabelOW_3.Name = "_LabelOW_3"
        Me._LabelOW_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelOW_3.Size = New System.Drawing.Size(115, 15)
        Me._LabelOW_3.TabIndex = 158
        Me._LabelOW_3.Text = "Sonda OW 3:"
        Me._LabelOW_3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_OW0.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_OW0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_OW0.Location = New System.Drawing.Point(221, 14)
        Me._LabelUnit_OW0.Name = "_LabelUnit_OW0"
        Me._LabelUnit_OW0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_OW0.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_OW0.TabIndex = 157
        Me._LabelUnit_OW0.Text = "Unidad:"
        Me._LabelUnit_OW0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_OW1.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_OW1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_OW1.Location = New System.Drawing.Point(221, 37)
        Me._LabelUnit_OW1.Name = "_LabelUnit_OW1"
        Me._LabelUnit_OW1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_OW1.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_OW1.TabIndex = 156
        Me._LabelUnit_OW1.Text = "Unidad:"
        Me._LabelUnit_OW1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_OW2.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_OW2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_OW2.Location = New System.Drawing.Point(221, 60)
        Me._LabelUnit_OW2.Name = "_LabelUnit_OW2"
        Me._LabelUnit_OW2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_OW2.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_OW2.TabIndex = 155
        Me._LabelUnit_OW2.Text = "Unidad:"
        Me._LabelUnit_OW2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._LabelUnit_OW3.BackColor = System.Drawing.Color.Transparent
        Me._LabelUnit_OW3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelUnit_OW3.Location = New System.Drawing.Point(221, 83)
        Me._LabelUnit_OW3.Name = "_LabelUnit_OW3"
        Me._LabelUnit_OW3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelUnit_OW3.Size = New System.Drawing.Size(70, 15)
        Me._LabelUnit_OW3.TabIndex = 154
        Me._LabelUnit_OW3.Text = "Unidad:"
        Me._LabelUnit_OW3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PanelAux.Controls.Add(Me._AUX_Unit_0)
        Me.PanelAux.Controls.Add(Me._AUX_Unit_1)
        Me.PanelAux.Controls.Add(Me._AUX_Unit_2)
        Me.PanelAux.Controls.Add(Me._AUX_Unit_3)
        Me.PanelAux.Controls.Add(Me._AUX_Name_0)
        Me.PanelAux.Controls.Add(Me._AUX_Name_1)
        Me.PanelAux.Controls.Add(Me._AUX_Name_2)
        Me.PanelAux.Controls.Add(Me._LabelUnit_AUX1)
        Me.PanelAux.Controls.Add(Me._AUX_Name_3)
        Me.PanelAux.Controls.Add(Me._LabelUnit_AUX0)
        Me.PanelAux.Controls.Add(Me._LabelAUX_3)
        Me.PanelAux.Controls.Add(Me._LabelAUX_2)
        Me.PanelAux.Controls.Add(Me._LabelAUX_1)
        Me.PanelAux.Controls.Add(Me._LabelAUX_0)
        Me.PanelAux.Controls.Add(Me._LabelUnit_AUX2)
        Me.PanelAux.Controls.Add(Me._LabelUnit_AUX3)
        Me.PanelAux.Location = New System.Drawing.Point(49, 228)
        Me.PanelAux.Name = "PanelAux"
        Me.PanelAux.Size = New System.Drawing.Size(686, 110)
        Me.PanelAux.TabIndex = 197
        Me.PanelAux.Visible = False
        Me._AUX_Unit_0.AcceptsReturn = True
        Me._AUX_Unit_0.BackColor = System.Drawing.Color.White
        Me._AUX_Unit_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    End Sub

End Class
