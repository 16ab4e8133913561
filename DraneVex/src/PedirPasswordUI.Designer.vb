<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PedirPasswordUI
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PedirPasswordUI))
        Me.TextoPrincipal = New System.Windows.Forms.Label()
        Me.TextPassword = New System.Windows.Forms.Label()
        Me.Input_Password = New System.Windows.Forms.TextBox()
        Me.Btn_Accept_Password = New System.Windows.Forms.Button()
        Me.BarraTituloVentana = New System.Windows.Forms.Panel()
        Me.TituloVentana = New System.Windows.Forms.Label()
        Me.BtnCerrar = New System.Windows.Forms.Button()
        Me.BarraTituloVentana.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextoPrincipal
        '
        Me.TextoPrincipal.AutoSize = True
        Me.TextoPrincipal.Location = New System.Drawing.Point(7, 7)
        Me.TextoPrincipal.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.TextoPrincipal.Name = "TextoPrincipal"
        Me.TextoPrincipal.Size = New System.Drawing.Size(0, 13)
        Me.TextoPrincipal.TabIndex = 0
        '
        'TextPassword
        '
        Me.TextPassword.BackColor = System.Drawing.Color.Transparent
        Me.TextPassword.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.TextPassword.ForeColor = System.Drawing.Color.Black
        Me.TextPassword.Location = New System.Drawing.Point(10, 40)
        Me.TextPassword.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.TextPassword.Name = "TextPassword"
        Me.TextPassword.Size = New System.Drawing.Size(306, 59)
        Me.TextPassword.TabIndex = 4
        Me.TextPassword.Text = "Introduzca la contraseña para el acceso a administración." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Input_Password
        '
        Me.Input_Password.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Input_Password.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.Input_Password.ForeColor = System.Drawing.Color.Black
        Me.Input_Password.Location = New System.Drawing.Point(13, 70)
        Me.Input_Password.Margin = New System.Windows.Forms.Padding(2)
        Me.Input_Password.Name = "Input_Password"
        Me.Input_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Input_Password.Size = New System.Drawing.Size(190, 23)
        Me.Input_Password.TabIndex = 1
        '
        'Btn_Accept_Password
        '
        Me.Btn_Accept_Password.BackColor = System.Drawing.Color.DodgerBlue
        Me.Btn_Accept_Password.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Accept_Password.Cursor = System.Windows.Forms.Cursors.Default
        Me.Btn_Accept_Password.FlatAppearance.BorderSize = 0
        Me.Btn_Accept_Password.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Btn_Accept_Password.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.Btn_Accept_Password.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Accept_Password.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Accept_Password.ForeColor = System.Drawing.Color.White
        Me.Btn_Accept_Password.Location = New System.Drawing.Point(217, 64)
        Me.Btn_Accept_Password.Name = "Btn_Accept_Password"
        Me.Btn_Accept_Password.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Btn_Accept_Password.Size = New System.Drawing.Size(89, 34)
        Me.Btn_Accept_Password.TabIndex = 77
        Me.Btn_Accept_Password.Text = "Aceptar"
        Me.Btn_Accept_Password.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Btn_Accept_Password.UseVisualStyleBackColor = False
        '
        'BarraTituloVentana
        '
        Me.BarraTituloVentana.BackColor = System.Drawing.Color.DodgerBlue
        Me.BarraTituloVentana.Controls.Add(Me.TituloVentana)
        Me.BarraTituloVentana.Controls.Add(Me.BtnCerrar)
        Me.BarraTituloVentana.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarraTituloVentana.Location = New System.Drawing.Point(0, 0)
        Me.BarraTituloVentana.Name = "BarraTituloVentana"
        Me.BarraTituloVentana.Size = New System.Drawing.Size(322, 29)
        Me.BarraTituloVentana.TabIndex = 396
        '
        'TituloVentana
        '
        Me.TituloVentana.BackColor = System.Drawing.Color.Transparent
        Me.TituloVentana.Font = New System.Drawing.Font("Segoe UI Semilight", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TituloVentana.ForeColor = System.Drawing.Color.White
        Me.TituloVentana.Location = New System.Drawing.Point(35, 3)
        Me.TituloVentana.Name = "TituloVentana"
        Me.TituloVentana.Size = New System.Drawing.Size(247, 23)
        Me.TituloVentana.TabIndex = 29
        Me.TituloVentana.Text = "Contraseña"
        Me.TituloVentana.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'BtnCerrar
        '
        Me.BtnCerrar.BackColor = System.Drawing.Color.Transparent
        Me.BtnCerrar.FlatAppearance.BorderSize = 0
        Me.BtnCerrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.BtnCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCerrar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCerrar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.BtnCerrar.Image = CType(resources.GetObject("BtnCerrar.Image"), System.Drawing.Image)
        Me.BtnCerrar.Location = New System.Drawing.Point(292, 1)
        Me.BtnCerrar.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnCerrar.Name = "BtnCerrar"
        Me.BtnCerrar.Size = New System.Drawing.Size(28, 28)
        Me.BtnCerrar.TabIndex = 28
        Me.BtnCerrar.UseVisualStyleBackColor = False
        '
        'PedirPasswordUI
        '
        Me.AcceptButton = Me.Btn_Accept_Password
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(322, 108)
        Me.Controls.Add(Me.BarraTituloVentana)
        Me.Controls.Add(Me.Btn_Accept_Password)
        Me.Controls.Add(Me.Input_Password)
        Me.Controls.Add(Me.TextPassword)
        Me.Controls.Add(Me.TextoPrincipal)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PedirPasswordUI"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Contraseña"
        Me.TopMost = True
        Me.BarraTituloVentana.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextoPrincipal As Label
    Friend WithEvents TextPassword As Label
    Friend WithEvents Input_Password As TextBox
    Public WithEvents Btn_Accept_Password As Button
    Friend WithEvents BarraTituloVentana As Panel
    Friend WithEvents TituloVentana As Label
    Friend WithEvents BtnCerrar As Button
End Class
