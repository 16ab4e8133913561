''' <summary>
''' La clase que se usará para gestionar las excepciones no manejadas que se produzcan en el hilo principal y en los secundarios.
''' </summary>
Friend Class ThreadExceptionHandler
    Public Sub Application_ThreadException(sender As Object, e As Threading.ThreadExceptionEventArgs)
        Try
            ' Any exception whose message or type name contains "OutOfMemory" ends the process at
            ' once, so mostrar_excepción is never reached for it.
            If (e.Exception.Message + e.Exception.GetType.ToString).Contains("OutOfMemory") Then
                Process.GetCurrentProcess.Kill()
            End If

            ManejadorExcepciones.mostrar_excepción(e.Exception)
        Catch
        End Try
    End Sub

    Public Sub ChildThread_ThreadException(ByVal sender As Object, ByVal ex As UnhandledExceptionEventArgs)
        Try
            ' CType throws if ExceptionObject is not an Exception; the empty Catch then swallows
            ' it and nothing is shown.
            Dim exc As Exception = CType(ex.ExceptionObject, Exception)

            If (exc.Message + exc.GetType.ToString).Contains("OutOfMemory") Then
                Process.GetCurrentProcess.Kill()
            End If

            ManejadorExcepciones.mostrar_excepción(exc)
        Catch
        End Try
    End Sub

End Class
