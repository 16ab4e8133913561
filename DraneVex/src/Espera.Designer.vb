<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Espera
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelMensajeEspera = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelMensajeEspera
        '
        Me.LabelMensajeEspera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMensajeEspera.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajeEspera.ForeColor = System.Drawing.Color.White
        Me.LabelMensajeEspera.Name = "LabelMensajeEspera"
        Me.LabelMensajeEspera.TabIndex = 0
        Me.LabelMensajeEspera.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Espera
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DodgerBlue
        Me.ClientSize = New System.Drawing.Size(320, 90)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelMensajeEspera)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Espera"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelMensajeEspera As System.Windows.Forms.Label
End Class
