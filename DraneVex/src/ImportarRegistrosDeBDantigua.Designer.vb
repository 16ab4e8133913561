<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportarRegistrosDeBDantigua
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportarRegistrosDeBDantigua))
        Me.TimerProgreso = New System.Windows.Forms.Timer(Me.components)
        Me.LabelRegistrosImportados = New System.Windows.Forms.Label()
        Me.LabelMensajeEspera = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerProgreso
        '
        Me.TimerProgreso.Enabled = True
        Me.TimerProgreso.Interval = 500
        '
        'LabelRegistrosImportados
        '
        Me.LabelRegistrosImportados.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelRegistrosImportados.Location = New System.Drawing.Point(10, 40)
        Me.LabelRegistrosImportados.Name = "LabelRegistrosImportados"
        Me.LabelRegistrosImportados.Size = New System.Drawing.Size(562, 29)
        Me.LabelRegistrosImportados.TabIndex = 392
        Me.LabelRegistrosImportados.Text = "0 estaciones importadas"
        Me.LabelRegistrosImportados.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelMensajeEspera
        '
        Me.LabelMensajeEspera.Location = New System.Drawing.Point(9, 111)
        Me.LabelMensajeEspera.Name = "LabelMensajeEspera"
        Me.LabelMensajeEspera.Size = New System.Drawing.Size(570, 26)
        Me.LabelMensajeEspera.TabIndex = 393
        Me.LabelMensajeEspera.Text = "Esta operación puede durar desde varios minutos a varias horas dependiendo de la " & _
    "cantidad de registros almacenados." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Por favor, espere a que es" & _
    "ta ventana se cierre sola."
        Me.LabelMensajeEspera.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(237, 72)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(128, 6)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 394
        Me.PictureBox2.TabStop = False
        '
        'ImportarRegistrosDeBDantigua
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(584, 146)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.LabelMensajeEspera)
        Me.Controls.Add(Me.LabelRegistrosImportados)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "ImportarRegistrosDeBDantigua"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importando registros..."
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents TimerProgreso As System.Windows.Forms.Timer
    Friend WithEvents LabelRegistrosImportados As System.Windows.Forms.Label
    Friend WithEvents LabelMensajeEspera As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
