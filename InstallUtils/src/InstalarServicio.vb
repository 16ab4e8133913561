Imports System.Security.Principal

''' <summary>
''' Modal password dialog; its only output is General.UserCredential, which it sets on every path.
''' </summary>
Public Class InstalarServicio
    Private Sub InstalarServicio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Inicializamos los campos de texto con los datos de usuario
        General.UserCredential = False
        ' The user name is read-only, so only the current user's password can be checked.
        NombreUsuario.Text = General.UserName
        PassUsuario.Text = ""

    End Sub

    Private Sub Aceptar_Click(sender As Object, e As EventArgs) Handles Aceptar.Click
        Dim isCurrentUserAdmin As Boolean

        ' Establece si el usuario actual tiene permisos administrativos
        Dim principal As WindowsPrincipal = New WindowsPrincipal(WindowsIdentity.GetCurrent())
        ' This checks the rights of the running process, not of the password that was typed.
        isCurrentUserAdmin = principal.IsInRole(WindowsBuiltInRole.Administrator)

        General.UserPass = PassUsuario.Text

        ' Brings the dialog to the front so the message boxes below appear over other windows.
        TopMost = True          ' Set this form to TopMost
        Activate()              ' Make this form the active form
        BringToFront()          ' Bring this form to the top of all z-orders
        Application.DoEvents()  ' Allow the system to process other events in the event queue.
        TopMost = False

        ' An empty password is refused before the admin check or the password check.
        If General.UserPass = "" Then
            General.UserCredential = False
            MessageBox.Show("User account must have a password to install Zeus Server as Windows Service.", "Credentials error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            If isCurrentUserAdmin Then

                If Utils.IsNTPasswordValid(General.UserName, General.UserPass, "") Then
                    General.UserCredential = True
                Else
                    General.UserCredential = False
                    MessageBox.Show("Wrong password.", "Credentials error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Else
                General.UserCredential = False
                MessageBox.Show("You don't have admin permissions to install Zeus Server as Windows Service.", "Low user permissions", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        ' The dialog closes on every outcome, so the caller must read UserCredential.
        Me.Close()

    End Sub
End Class
