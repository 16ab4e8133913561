''' <summary>
''' Shows the progress of a database maintenance run reported elsewhere. A timer drains the shared
''' logMantenimiento queue into a timestamped text log and watches for the translated end marker.
''' Until that marker arrives, every attempt to close the window is cancelled. A clean run closes
''' the window on its own and replaces the queue. If any line contained "ERROR", the window stays
''' open with closing allowed so the log can be read. The title bar and title label let the window
''' be dragged.
''' </summary>
Public Class MantenimientoBBDD
    Dim nombre_estacion_antiguo As String
    Dim nombre_estacion_nuevo As String
    Dim cerrar_sin_aviso As Boolean = False
    ''' <summary>
    ''' Stays True across ticks once any line contains ERROR.
    ''' </summary>
    Dim hay_algun_error As Boolean = False
    Private Sub MantenimientoBBDD_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Every close attempt, BtnCerrar included, is cancelled with this message until the end
        ' marker sets cerrar_sin_aviso.
        If Not Me.cerrar_sin_aviso Then
            MsgBox(Lang.Translate("Por favor, espere a que se termine el mantenimiento de las bases de datos.", -1))
            e.Cancel = True
        End If
    End Sub

    Private Sub MantenimientoBBDD_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TituloVentana.Text = Lang.Translate("Mantenimiento de las Bases de Datos", -1)
    End Sub
    Private Sub TimerProgreso_Tick(sender As Object, e As EventArgs) Handles TimerProgreso.Tick
        Dim mensaje_log As String = ""
        While comunicaciones_con_server.logMantenimiento.Count > 0
            comunicaciones_con_server.logMantenimiento.TryDequeue(mensaje_log)
            If mensaje_log.Contains("ERROR") Then
                Me.hay_algun_error = True
            End If
            Select Case mensaje_log
                ' The marker is matched against its translated text and is not written to the log;
                ' messages queued after it stay in the queue.
                Case Lang.Translate("MANTENIMIENTO TERMINADO", -1)
                    Exit While
            End Select
            ' The backslashes make the slash and colons literal, so the culture's date and time
            ' separators are not substituted.
            Me.TextLogMantenimientoBD.AppendText(Now.ToString("dd\/MM\/yyyy HH\:mm\:ss") + "  " + mensaje_log + ControlChars.CrLf)
            Me.TextLogMantenimientoBD.SelectionStart = Me.TextLogMantenimientoBD.Text.Length
        End While
        Select Case mensaje_log
            Case Lang.Translate("MANTENIMIENTO TERMINADO", -1)
                Me.cerrar_sin_aviso = True
                If Not Me.hay_algun_error Then
                    ' Replacing the queue discards anything still queued after the marker.
                    comunicaciones_con_server.logMantenimiento = New Concurrent.ConcurrentQueue(Of String)
                    Me.cerrar_sin_aviso = True
                    Me.Close()
                End If
            Case Else
        End Select
    End Sub
    Private Sub BtnCerrar_Click(sender As Object, e As EventArgs) Handles BtnCerrar.Click
        Me.Close()
    End Sub

    Private Sub BarraTituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles BarraTituloVentana.MouseDown
        If e.Clicks = 1 AndAlso e.Button = MouseButtons.Left Then
            Me.BarraTituloVentana.Capture = False
            Dim c As System.Windows.Forms.Message
            ' WM_NCLBUTTONDOWN (&HA1) with HTCAPTION (2) is passed to the default window procedure
            ' after capture is released. This makes Windows drag the form as if its caption were
            ' pressed.
            c = System.Windows.Forms.Message.Create(Me.Handle, &HA1, New System.IntPtr(2), System.IntPtr.Zero)
            Me.DefWndProc(c)
        End If
    End Sub

    Private Sub TituloVentana_MouseDown(sender As Object, e As MouseEventArgs) Handles TituloVentana.MouseDown
        If e.Clicks = 1 AndAlso e.Button = MouseButtons.Left Then
            Me.TituloVentana.Capture = False
            Dim c As System.Windows.Forms.Message
            c = System.Windows.Forms.Message.Create(Me.Handle, &HA1, New System.IntPtr(2), System.IntPtr.Zero)
            Me.DefWndProc(c)
        End If
    End Sub
End Class
