''' <summary>
''' Ventana de espera sin bordes que se muestra mientras el servidor hace un trabajo largo (por
''' ejemplo, la importación de históricos desde un CSV). La cierra el refresco de la interfaz cuando
''' el servidor avisa de que ha terminado.
''' </summary>
Public Class Espera

    Public Sub mostrar_mensaje_espera(ByVal mensaje As String)
        LabelMensajeEspera.Text = mensaje
        Me.Cursor = Cursors.WaitCursor
        Me.Show()
        Me.BringToFront()
        Me.Refresh()
    End Sub

    Public Sub cerrar_mensaje_espera()
        Me.Cursor = Cursors.Default
        Me.Hide()
    End Sub

End Class
