''' <summary>
''' Diálogo que pide la contraseña de Windows del usuario actual antes de cambiar Zeus Server entre
''' aplicación y servicio. Su única salida es InterfazUsuario.UserPass, que queda vacía si se cierra
''' sin aceptar; la comprobación de la contraseña la hace InstallUtils al instalar el servicio.
''' </summary>
Public Class InstalarZeusServicio

    Private Sub InstalarZeusServicio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Inicializamos los campos de texto con los datos de usuario
        InterfazUsuario.UserPass = ""
        NombreUsuario.Text = InterfazUsuario.UserName
        PassUsuario.Text = ""
    End Sub

    Private Sub Aceptar_Click(sender As Object, e As EventArgs) Handles Aceptar.Click
        InterfazUsuario.UserPass = PassUsuario.Text
        Me.Close()
    End Sub

End Class
