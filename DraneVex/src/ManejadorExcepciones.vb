''' <summary>
''' A modal error dialog that shows an exception's message and type, a list of connected hardware
''' and software clients taken from comunicaciones_con_server, and the stack trace.
''' mostrar_excepción fills the text fields and then blocks in ShowDialog. The dialog ends when
''' Continue sets a result, Close shuts the form, or Exit stops the whole application. Mouse-down on
''' either title control is passed to the form's default window procedure.
''' </summary>
Public Class ManejadorExcepciones

    Sub mostrar_excepción(ex As Exception)
        Me.LabelDescripcion.Text = ex.Message & vbCrLf & ex.GetType.ToString
        If comunicaciones_con_server.ConnectedHardwareClients_UI.Count > 0 Then
            ' The hardware header replaces whatever the box held, and every later part is appended
            ' after it.
            Me.TextBoxInformacionTecnica.Text = "Clientes hardware conectados:" + vbCrLf + "*************************************" + vbCrLf
            For Each dato In comunicaciones_con_server.ConnectedHardwareClients_UI
                Me.TextBoxInformacionTecnica.Text += dato.Key + " - "

                Dim progres As Integer = dato.Value.progreso_descarga_estacion_no_permanente
                ' The sign and range of the progress value pick the label. Negative means a
                ' permanent connection, 0 means alarms, 100 or more means last known values, and 1
                ' to 99 means history, so 42 reads "Descargando historico".
                If progres < 0 Then
                    Me.TextBoxInformacionTecnica.Text += "Conexion permanente"
                ElseIf progres = 0 Then
                    Me.TextBoxInformacionTecnica.Text += "Descargando alarmas"
                ElseIf progres >= 100 Then
                    Me.TextBoxInformacionTecnica.Text += "Descargando ultimos valores conocidos"
                Else
                    Me.TextBoxInformacionTecnica.Text += "Descargando historico"
                End If

                Me.TextBoxInformacionTecnica.Text += vbCrLf
            Next
            Me.TextBoxInformacionTecnica.Text += vbCrLf
        End If
        If comunicaciones_con_server.ConnectedSoftwareClients_UI.Count > 0 Then
            Me.TextBoxInformacionTecnica.Text += "Clientes software conectados:" + vbCrLf + "************************************" + vbCrLf
            For Each dato In comunicaciones_con_server.ConnectedSoftwareClients_UI
                Me.TextBoxInformacionTecnica.Text += dato.Key + vbCrLf
            Next
            Me.TextBoxInformacionTecnica.Text += vbCrLf
        End If

        Me.TextBoxInformacionTecnica.Text += "Seguimiento de la pila:" + vbCrLf + "***************************" + vbCrLf + ex.StackTrace
        ' Blocks until a button sets DialogResult or the form is closed, and only then returns to
        ' the caller.
        Me.ShowDialog()
    End Sub

    Private Sub LinkRaltefen_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkRaltefen.LinkClicked
        System.Diagnostics.Process.Start(LinkRaltefen.Text)
    End Sub

    Private Sub ButtonContinuar_Click(sender As Object, e As EventArgs) Handles ButtonContinuar.Click
        ' Giving the modal form a result hides it and ends ShowDialog, and the caller then goes on
        ' running. Under Mono, hiding it with Visible = False left the other windows disabled.
        Me.DialogResult = DialogResult.OK
    End Sub


    Private Sub ButtonSalir_Click(sender As Object, e As EventArgs) Handles ButtonSalir.Click
        ' Ends the message loop for every open form, so the caller's code after ShowDialog is not
        ' the path taken.
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub BtnCerrar_Click(sender As Object, e As EventArgs) Handles BtnCerrar.Click
        Me.Close()
    End Sub

    Private Sub BarraTituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles BarraTituloVentana.MouseDown
        ' Only a single left click is handled. Releasing the control's capture lets the message
        ' sent to the form's default window procedure act on the form rather than on the control.
        If e.Clicks = 1 AndAlso e.Button = MouseButtons.Left Then
            BarraTituloVentana.Capture = False
            Dim m As Message = Message.Create(Me.Handle, &HA1, CType(2, IntPtr), IntPtr.Zero)
            Me.DefWndProc(m)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the title-bar handler for the title label, so pressing on the text behaves the same
    ''' as pressing on the bar.
    ''' </summary>
    Private Sub TituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles TituloVentana.MouseDown
        If e.Clicks = 1 AndAlso e.Button = MouseButtons.Left Then
            TituloVentana.Capture = False
            Dim m As Message = Message.Create(Me.Handle, &HA1, CType(2, IntPtr), IntPtr.Zero)
            Me.DefWndProc(m)
        End If
    End Sub
End Class
