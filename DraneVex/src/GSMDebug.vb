''' <summary>
''' Displays GSM debug lines that other code enqueues on comunicaciones_con_server.logDebugGSM. Each
''' timer tick drains that queue into the Out list, scrolls to the newest entry and keeps the list
''' to 1000 lines. A close by the user only hides the form, so it can be shown again with its
''' history. The custom title bar and its caption label drag the window on a single click, and
''' toggle maximized on a double click, then lay out the controls by hand.
''' </summary>
Friend Class GSMDebug
    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        Try
            ' The timer is stopped while the queue is drained, so a slow drain cannot overlap the
            ' next tick.
            Timer.Enabled = False
            While comunicaciones_con_server.logDebugGSM.Count > 0
                Try
                    Dim dequeueTextAdd = ""
                    comunicaciones_con_server.logDebugGSM.TryDequeue(dequeueTextAdd)
                    ' The inner Try swallows a failure on one item so the rest of the queue is
                    ' still drained.
                    Out.Items.Add(dequeueTextAdd)

                Catch ex As Exception
                End Try
                ' Selecting the last item scrolls the list to the newest line.
                Out.SelectedIndex = Out.Items.Count - 1
                ' When the 1001st line arrives, the oldest is dropped, keeping exactly 1000.
                If Out.Items.Count > 1000 Then
                    Out.Items.RemoveAt(0)
                End If
            End While
            Timer.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GSMDebug_FormClosing(eventSender As Object, eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As CloseReason = eventArgs.CloseReason
        ' Only a user close is cancelled; application exit or system shutdown still closes the
        ' form.
        If UnloadMode = CloseReason.UserClosing Then
            Me.Visible = False
            eventArgs.Cancel = True
        End If
    End Sub

    Private Sub GSMDebug_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GC.KeepAlive(Timer)
    End Sub

    Private Sub BtnCerrar_Click(sender As Object, e As EventArgs) Handles BtnCerrar.Click
        ' Close raises FormClosing with UserClosing, so this button hides the form rather than
        ' disposing it.
        Me.Close()
    End Sub

    Private Sub BarraTituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles BarraTituloVentana.MouseDown
        If e.Button = MouseButtons.Left Then
            If e.Clicks = 1 Then
                ' Mouse capture is released before the message is handed to the default window
                ' procedure, so that procedure can take over the mouse.
                BarraTituloVentana.Capture = False
                Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(&H2), IntPtr.Zero)
                Me.DefWndProc(msg)
            ElseIf e.Clicks = 2 Then
                If Me.WindowState = FormWindowState.Normal Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf Me.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Normal
                End If
                ' With a client width of 800 and a title width of 200, the title's Left becomes
                ' 300, which centres it.
                BtnCerrar.Left = Me.ClientSize.Width - BtnCerrar.Width - 6
                TituloVentana.Left = Me.ClientSize.Width \ 2 - TituloVentana.Width \ 2
                ' Out fills the area below the title bar, leaving a one-pixel margin.
                Out.Height = Me.ClientSize.Height - BarraTituloVentana.Height - 1
                Out.Width = Me.ClientSize.Width - 2
            End If
        End If
    End Sub

    Private Sub TituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles TituloVentana.MouseDown
        If e.Button = MouseButtons.Left Then
            If e.Clicks = 1 Then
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
                TituloVentana.Left = Me.ClientSize.Width \ 2 - TituloVentana.Width \ 2
                Out.Height = Me.ClientSize.Height - BarraTituloVentana.Height - 1
                Out.Width = Me.ClientSize.Width - 2
            End If
        End If
    End Sub
End Class
