''' <summary>
''' Shows a live communications log for one equipment entry in a borderless window. On load it
''' titles itself with the requested equipment, using its Nemos alias when that lookup works, and
''' empties the shared log buffer. A timer then moves any text that has accumulated in that shared
''' string into the text box and clears the string. A pause flag stops this draining without
''' discarding text, and the copy button sends the box contents to the clipboard. Closing the window
''' resets the shared request and the buffer; the custom title bar and the title label handle their
''' own clicks.
''' </summary>
Public Class LogComunicacionesEquipo
    ''' <summary>
    ''' Each tick checks this flag; while it is True the shared buffer is left alone, so text keeps
    ''' collecting and is appended in one block on resume.
    ''' </summary>
    Dim pausado As Boolean = False

    Private Sub LogComunicacionesEquipo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Equipo = backup_peticion_equipo_a_inspeccionar_log

        ' If the Nemos lookup throws, the title keeps the raw requested value instead of the
        ' alias.
        Try
            Equipo = Nemos(Equipo).nombre_alias
        Catch ex As Exception

        End Try

        TituloVentana.Text = Lang.Translate("Log de comunicaciones", -1) & " " & Equipo
        ' Clearing the buffer here means only text arriving after the window opens is shown.
        logComunicacionesEquipoInspeccionar = ""
        TextLogEquipo.Text = ""
        TextLogEquipo.Focus()
    End Sub


    Private Sub LogComunicacionesEquipo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Sets the request and its backup to the same single space and drops pending text, so
        ' nothing carries over to the next window.
        peticion_equipo_a_inspeccionar_log = " "
        backup_peticion_equipo_a_inspeccionar_log = peticion_equipo_a_inspeccionar_log
        logComunicacionesEquipoInspeccionar = ""
    End Sub

    Private Sub TimerLogEquipo_Tick(sender As Object, e As EventArgs) Handles TimerLogEquipo.Tick


        If pausado = False Then
            ' Stopping and restarting the timer around the append also restarts its interval, so
            ' the next drain waits a full period.
            TimerLogEquipo.Enabled = False
            If logComunicacionesEquipoInspeccionar <> "" Then
                TextLogEquipo.AppendText(logComunicacionesEquipoInspeccionar)
                logComunicacionesEquipoInspeccionar = ""
            End If
            TimerLogEquipo.Enabled = True
        End If

    End Sub


    Private Sub BtnPausaLog_Click(sender As Object, e As EventArgs) Handles BtnPausaLog.Click
        If pausado = False Then
            pausado = True
            BtnPausaLog.Image = ImagenPlay.Image
        Else
            pausado = False
            BtnPausaLog.Image = ImagenPausa.Image
        End If

    End Sub
    Private Sub BtnCopiarLog_Click(sender As Object, e As EventArgs) Handles BtnCopiarLog.Click
        Try
            ' SetText throws on an empty string; the empty Catch swallows that and any other
            ' clipboard failure.
            Clipboard.SetText(TextLogEquipo.Text)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub BtnCerrar_Click(sender As Object, e As EventArgs) Handles BtnCerrar.Click
        Me.Close()
    End Sub

    Private Sub BarraTituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles BarraTituloVentana.MouseDown

        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            ' A single click releases the bar's mouse capture before passing a constructed message
            ' to the default window procedure; a double click toggles between Normal and
            ' Maximized.
            If e.Clicks = 1 Then
                BarraTituloVentana.Capture = False
                Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(&H2), IntPtr.Zero)
                Me.DefWndProc(msg)
            ElseIf e.Clicks = 2 Then
                If Me.WindowState = FormWindowState.Normal Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf Me.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Normal
                End If

                ' Layout is recomputed by hand after the state change: with a client width of 800
                ' and a 200-wide title, the title lands at 300, the close button sits 6 px from
                ' the right edge and the pause button 30 px from it.
                BtnCerrar.Left = Me.ClientSize.Width - BtnCerrar.Width - 6
                TituloVentana.Left = (Me.ClientSize.Width \ 2) - (TituloVentana.Width \ 2)
                ' The text box fills the height below the title bar less 1 px, and the width less
                ' 2 px.
                TextLogEquipo.Height = Me.ClientSize.Height - BarraTituloVentana.Height - 1
                TextLogEquipo.Width = Me.ClientSize.Width - 2

                BtnPausaLog.Left = Me.ClientSize.Width - BtnPausaLog.Width - 30
                ' The copy button shares the pause button's left edge so the two stay in one
                ' column.
                BtnCopiarLog.Left = BtnPausaLog.Left

            End If

        End If
    End Sub

    Private Sub TituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles TituloVentana.MouseDown

        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            If e.Clicks = 1 Then
                ' Same handling as the title bar, so clicks on the label act like clicks on the
                ' bar.
                TituloVentana.Capture = False
                Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(&H2), IntPtr.Zero)
                Me.DefWndProc(msg)
            ElseIf e.Clicks = 2 Then
                If Me.WindowState = FormWindowState.Normal Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf Me.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Normal
                End If

                BtnCerrar.Left = Me.ClientSize.Width - BtnCerrar.Width - 6
                TituloVentana.Left = (Me.ClientSize.Width \ 2) - (TituloVentana.Width \ 2)

                TextLogEquipo.Height = Me.ClientSize.Height - BarraTituloVentana.Height - 1
                TextLogEquipo.Width = Me.ClientSize.Width - 2


                BtnPausaLog.Left = Me.ClientSize.Width - BtnPausaLog.Width - 30
                BtnCopiarLog.Left = BtnPausaLog.Left
            End If

        End If
    End Sub

End Class
