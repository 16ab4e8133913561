<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogComunicacionesEquipo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogComunicacionesEquipo))
        Me.TextLogEquipo = New System.Windows.Forms.RichTextBox()
        Me.TimerLogEquipo = New System.Windows.Forms.Timer(Me.components)
        Me.BtnPausaLog = New System.Windows.Forms.Button()
        Me.ImagenPausa = New System.Windows.Forms.PictureBox()
        Me.ImagenPlay = New System.Windows.Forms.PictureBox()
        Me.BtnCopiarLog = New System.Windows.Forms.Button()
        Me.BarraTituloVentana = New System.Windows.Forms.Panel()
        Me.TituloVentana = New System.Windows.Forms.Label()
        Me.BtnCerrar = New System.Windows.Forms.Button()
        CType(Me.ImagenPausa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImagenPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BarraTituloVentana.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextLogEquipo
        '
        Me.TextLogEquipo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextLogEquipo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextLogEquipo.ForeColor = System.Drawing.Color.Black
        Me.TextLogEquipo.HideSelection = False
        Me.TextLogEquipo.Location = New System.Drawing.Point(1, 29)
        Me.TextLogEquipo.Name = "TextLogEquipo"
        Me.TextLogEquipo.ReadOnly = True
        Me.TextLogEquipo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.TextLogEquipo.Size = New System.Drawing.Size(587, 630)
        Me.TextLogEquipo.TabIndex = 17
        Me.TextLogEquipo.Text = ""
        '
        'TimerLogEquipo
        '
        Me.TimerLogEquipo.Enabled = True
        Me.TimerLogEquipo.Interval = 1000
        '
        'BtnPausaLog
        '
        Me.BtnPausaLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnPausaLog.FlatAppearance.BorderSize = 0
        Me.BtnPausaLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPausaLog.Image = CType(resources.GetObject("BtnPausaLog.Image"), System.Drawing.Image)
        Me.BtnPausaLog.Location = New System.Drawing.Point(505, 43)
        Me.BtnPausaLog.Name = "BtnPausaLog"
        Me.BtnPausaLog.Size = New System.Drawing.Size(51, 51)
        Me.BtnPausaLog.TabIndex = 18
        Me.BtnPausaLog.UseVisualStyleBackColor = False
        '
        'ImagenPausa
        '
        Me.ImagenPausa.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ImagenPausa.Image = CType(resources.GetObject("ImagenPausa.Image"), System.Drawing.Image)
        Me.ImagenPausa.Location = New System.Drawing.Point(388, 51)
        Me.ImagenPausa.Name = "ImagenPausa"
        Me.ImagenPausa.Size = New System.Drawing.Size(32, 32)
        Me.ImagenPausa.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImagenPausa.TabIndex = 390
        Me.ImagenPausa.TabStop = False
        Me.ImagenPausa.Visible = False
        '
        'ImagenPlay
        '
        Me.ImagenPlay.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ImagenPlay.Image = CType(resources.GetObject("ImagenPlay.Image"), System.Drawing.Image)
        Me.ImagenPlay.Location = New System.Drawing.Point(433, 51)
        Me.ImagenPlay.Name = "ImagenPlay"
        Me.ImagenPlay.Size = New System.Drawing.Size(32, 32)
        Me.ImagenPlay.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImagenPlay.TabIndex = 391
        Me.ImagenPlay.TabStop = False
        Me.ImagenPlay.Visible = False
        '
        'BtnCopiarLog
        '
        Me.BtnCopiarLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnCopiarLog.FlatAppearance.BorderSize = 0
        Me.BtnCopiarLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCopiarLog.Image = CType(resources.GetObject("BtnCopiarLog.Image"), System.Drawing.Image)
        Me.BtnCopiarLog.Location = New System.Drawing.Point(506, 101)
        Me.BtnCopiarLog.Name = "BtnCopiarLog"
        Me.BtnCopiarLog.Size = New System.Drawing.Size(51, 51)
        Me.BtnCopiarLog.TabIndex = 392
        Me.BtnCopiarLog.UseVisualStyleBackColor = False
        '
        'BarraTituloVentana
        '
        Me.BarraTituloVentana.BackColor = System.Drawing.Color.DodgerBlue
        Me.BarraTituloVentana.Controls.Add(Me.TituloVentana)
        Me.BarraTituloVentana.Controls.Add(Me.BtnCerrar)
        Me.BarraTituloVentana.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarraTituloVentana.Location = New System.Drawing.Point(1, 1)
        Me.BarraTituloVentana.Name = "BarraTituloVentana"
        Me.BarraTituloVentana.Size = New System.Drawing.Size(587, 29)
        Me.BarraTituloVentana.TabIndex = 393
        '
        'TituloVentana
        '
        Me.TituloVentana.BackColor = System.Drawing.Color.Transparent
        Me.TituloVentana.Font = New System.Drawing.Font("Segoe UI Semilight", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TituloVentana.ForeColor = System.Drawing.Color.White
        Me.TituloVentana.Location = New System.Drawing.Point(73, 3)
        Me.TituloVentana.Name = "TituloVentana"
        Me.TituloVentana.Size = New System.Drawing.Size(466, 23)
        Me.TituloVentana.TabIndex = 29
        Me.TituloVentana.Text = "Log de comunicaciones"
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
        Me.BtnCerrar.ForeColor = System.Drawing.Color.White
        Me.BtnCerrar.Image = CType(resources.GetObject("BtnCerrar.Image"), System.Drawing.Image)
        Me.BtnCerrar.Location = New System.Drawing.Point(552, 1)
        Me.BtnCerrar.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnCerrar.Name = "BtnCerrar"
        Me.BtnCerrar.Size = New System.Drawing.Size(28, 28)
        Me.BtnCerrar.TabIndex = 28
        Me.BtnCerrar.UseVisualStyleBackColor = False
        '
        'LogComunicacionesEquipo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(589, 660)
        Me.Controls.Add(Me.BarraTituloVentana)
        Me.Controls.Add(Me.BtnCopiarLog)
        Me.Controls.Add(Me.ImagenPlay)
        Me.Controls.Add(Me.ImagenPausa)
        Me.Controls.Add(Me.BtnPausaLog)
        Me.Controls.Add(Me.TextLogEquipo)
        Me.Font = New System.Drawing.Font("Segoe UI Semilight", 9.0!)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "LogComunicacionesEquipo"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.Text = "LogComunicacionesEquipo"
        CType(Me.ImagenPausa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImagenPlay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BarraTituloVentana.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents TextLogEquipo As RichTextBox
    Public WithEvents TimerLogEquipo As Timer
    Friend WithEvents BtnPausaLog As Button
    Friend WithEvents ImagenPausa As PictureBox
    Friend WithEvents ImagenPlay As PictureBox
    Friend WithEvents BtnCopiarLog As Button
    Friend WithEvents BarraTituloVentana As Panel
    Friend WithEvents TituloVentana As Label
    Friend WithEvents BtnCerrar As Button
End Class
