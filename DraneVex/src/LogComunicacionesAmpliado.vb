''' <summary>
''' Ventana grande con el mismo log de comunicaciones que la pestaña de información. El refresco de
''' la interfaz escribe en textDescargasEx desde su hebra de fondo mientras log_ampliado_visible
''' está activo, por eso el cuadro es compartido, como el de InterfazUsuario.
''' </summary>
Public Class LogComunicacionesAmpliado

    Public Shared textDescargasEx As New RichTextBoxEx

    Private Sub LogComunicacionesAmpliado_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Al cerrar la ventana se destruye su cuadro, así que cada apertura pone uno nuevo con el
        ' aspecto del log pequeño y el texto que ya tiene.
        textDescargasEx = New RichTextBoxEx
        textDescargasEx.Dock = DockStyle.Fill
        textDescargasEx.WordWrap = False
        textDescargasEx.ReadOnly = True
        textDescargasEx.BorderStyle = BorderStyle.None
        textDescargasEx.Font = InterfazUsuario.textDescargasEx.Font
        textDescargasEx.BackColor = InterfazUsuario.textDescargasEx.BackColor
        textDescargasEx.ForeColor = InterfazUsuario.textDescargasEx.ForeColor
        textDescargasEx.Text = InterfazUsuario.textDescargasEx.Text
        Me.Controls.Add(textDescargasEx)
        Me.Text = Lang.Translate("Log de comunicaciones", -1)
    End Sub

    Private Sub LogComunicacionesAmpliado_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        InterfazUsuario.log_ampliado_visible = False
    End Sub

End Class
