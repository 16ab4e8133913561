<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class General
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(General))
        Me.AbrirZeusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PararReanudarServicioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CerrarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBandejaSistema = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IconoBandejaZeus = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.IconoStopBandejaZeus = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.IconoFuncionandoBandejaZeus = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MenuBandejaSistema.SuspendLayout()
        Me.SuspendLayout()
        '
        'AbrirZeusToolStripMenuItem
        '
        Me.AbrirZeusToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirZeusToolStripMenuItem.Name = "AbrirZeusToolStripMenuItem"
        Me.AbrirZeusToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.AbrirZeusToolStripMenuItem.Text = "Administrar"
        '
        'PararReanudarServicioToolStripMenuItem
        '
        Me.PararReanudarServicioToolStripMenuItem.Name = "PararReanudarServicioToolStripMenuItem"
        Me.PararReanudarServicioToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.PararReanudarServicioToolStripMenuItem.Text = "Parar Servicio"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(124, 6)
        '
        'CerrarToolStripMenuItem
        '
        Me.CerrarToolStripMenuItem.Name = "CerrarToolStripMenuItem"
        Me.CerrarToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.CerrarToolStripMenuItem.Text = "Cerrar"
        '
        'MenuBandejaSistema
        '
        Me.MenuBandejaSistema.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AbrirZeusToolStripMenuItem, Me.PararReanudarServicioToolStripMenuItem, Me.ToolStripSeparator2, Me.CerrarToolStripMenuItem})
        Me.MenuBandejaSistema.Name = "ContextMenuStrip1"
        Me.MenuBandejaSistema.ShowImageMargin = False
        Me.MenuBandejaSistema.Size = New System.Drawing.Size(128, 98)
        '
        'IconoBandejaZeus
        '
        Me.IconoBandejaZeus.ContextMenuStrip = Me.MenuBandejaSistema
        Me.IconoBandejaZeus.Icon = CType(resources.GetObject("IconoBandejaZeus.Icon"), System.Drawing.Icon)
        Me.IconoBandejaZeus.Visible = True
        '
        'IconoStopBandejaZeus
        '
        Me.IconoStopBandejaZeus.Icon = CType(resources.GetObject("IconoStopBandejaZeus.Icon"), System.Drawing.Icon)
        '
        'IconoFuncionandoBandejaZeus
        '
        Me.IconoFuncionandoBandejaZeus.Icon = CType(resources.GetObject("IconoFuncionandoBandejaZeus.Icon"), System.Drawing.Icon)
        '
        'General
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(100, 39)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "General"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.MenuBandejaSistema.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AbrirZeusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PararReanudarServicioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CerrarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBandejaSistema As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IconoBandejaZeus As System.Windows.Forms.NotifyIcon
    Friend WithEvents IconoStopBandejaZeus As System.Windows.Forms.NotifyIcon
    Friend WithEvents IconoFuncionandoBandejaZeus As System.Windows.Forms.NotifyIcon
End Class
