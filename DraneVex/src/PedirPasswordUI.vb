''' <summary>
''' Asks for the administration password, or creates one, and reports the outcome to the caller
''' through General.varPedir_contrasena_abrir_UI. General.varNueva_contraseña, set before the form
''' opens, chooses between checking the stored value and storing a new one. That value is kept in
''' the registry settings under "UIchallenge" and passes through criptografia's legacy encrypt and
''' decrypt calls. Load sets the translated texts, Shown brings the form forward, and two mouse
''' handlers let the user drag the window.
''' </summary>
Public Class PedirPasswordUI

    ''' <summary>
    ''' Switching TopMost on and back off, with DoEvents in between, raises the form above other
    ''' windows once without leaving it permanently topmost.
    ''' </summary>
    Private Sub PedirPasswordUI_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        TopMost = True
        Activate()
        BringToFront()
        Application.DoEvents()
        TopMost = False
    End Sub

    Private Sub PedirPasswordUI_Load(sender As Object, e As EventArgs) Handles Me.Load
        TituloVentana.Text = Lang.Translate("Contraseña", -1)


        If General.varNueva_contraseña = False Then
            TextPassword.Text = Lang.Translate("Introduzca la contraseña para el acceso a administración", -1) & ":"
        Else
            TextPassword.Text = Lang.Translate("Cree una contraseña nueva para el acceso a administración", -1) & ":"
        End If
        Btn_Accept_Password.Text = Lang.Translate("Aceptar", -1)
    End Sub
    Private Sub Btn_Accept_Password_Click(sender As Object, e As EventArgs) Handles Btn_Accept_Password.Click
        If General.varNueva_contraseña = False Then
            ' Check mode: the stored setting is decrypted and compared exactly, case included,
            ' with the typed text.
            If criptografia.DecryptStringLegacy(GetSetting(Globales.MANUFACTURER, Globales.PNAME, "UIchallenge", "")) = Input_Password.Text Then
                General.varPedir_contrasena_abrir_UI = True
                Me.Close()
                Me.Dispose()
            Else

                ' A wrong password leaves the form open for another try and clears the flag.
                MsgBox(Lang.Translate("Contraseña incorrecta", -1))
                General.varPedir_contrasena_abrir_UI = False
            End If
        Else
            ' Create mode: blank or whitespace-only input is refused; otherwise the encrypted text
            ' overwrites any earlier "UIchallenge" value.
            If Not String.IsNullOrWhiteSpace(Input_Password.Text) Then
                SaveSetting(Globales.MANUFACTURER, Globales.PNAME, "UIchallenge", criptografia.EncryptStringLegacy(Input_Password.Text))
                General.varPedir_contrasena_abrir_UI = True
                Me.Close()
                Me.Dispose()
            Else
                MsgBox(Lang.Translate("Contraseña incorrecta", -1))
            End If

        End If

    End Sub

    ''' <summary>
    ''' Closing without accepting clears both flags, so the caller sees a refusal and the next
    ''' opening starts in check mode.
    ''' </summary>
    Private Sub BtnCerrar_Click(sender As Object, e As EventArgs) Handles BtnCerrar.Click
        General.varPedir_contrasena_abrir_UI = False
        General.varNueva_contraseña = False
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub BarraTituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles BarraTituloVentana.MouseDown
        ' A single left press releases mouse capture and hands the default window procedure the
        ' Win32 non-client button-down message (&HA1) with caption hit-test 2, so Windows drags
        ' the form as if its caption were pressed.
        If e.Clicks = 1 Then
            If e.Button = MouseButtons.Left Then
                Me.BarraTituloVentana.Capture = False
                Dim msg3 As Message = Message.Create(Me.Handle, &HA1,
                    New IntPtr(2), IntPtr.Zero)
                Me.DefWndProc(msg3)

            End If
        End If
    End Sub

    Private Sub TituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles TituloVentana.MouseDown
        ' Gives clicks that land on the title label the same drag behaviour as the title bar.
        If e.Clicks = 1 Then
            If e.Button = MouseButtons.Left Then
                Me.TituloVentana.Capture = False
                Dim msg3 As Message = Message.Create(Me.Handle, &HA1,
                    New IntPtr(2), IntPtr.Zero)
                Me.DefWndProc(msg3)

            End If
        End If
    End Sub
End Class
