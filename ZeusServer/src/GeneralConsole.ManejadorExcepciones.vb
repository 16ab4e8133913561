Imports System.Data.Common
Imports System.ServiceProcess
Imports System.Data.SQLite
Imports System.Threading
Imports System.IO.Ports
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports SpreadsheetLight
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Net.Mail

Partial Public Module GeneralConsole
    Partial Friend Class ThreadExceptionHandler
        ''' <summary>
        ''' Order is fixed: write the log, mail support, mail the incident contact, and then end the
        ''' process if the error is out-of-memory.
        ''' </summary>
        Public Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
            Try
                ' The log entry is written before any mail is attempted, so the stack trace is
                ' kept even if sending fails.
                addtoErrorlog("******************************************************************************************************************************************************" & vbNewLine & _
                    "**************************************************" & vbNewLine & _
                    "**************************************************" & vbNewLine & _
                    "EXCEPCION NO CONTROLADA." & vbNewLine & _
                    "Descripción del problema:" & vbNewLine & vbNewLine & _
                    e.Exception.Message & vbNewLine & vbNewLine & e.Exception.GetType.ToString & vbNewLine & vbNewLine & "Stack Trace:" & vbNewLine & e.Exception.StackTrace & vbNewLine & _
                    "**************************************************" & vbNewLine & _
                    "**************************************************" & vbNewLine & _
                    "**************************************************")
                ' This inner Try swallows mail failures, so a broken mail setup never skips the
                ' out-of-memory check below.
                Try
                    Dim puerto As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "TCPIPPort", "3030")
                    ' An empty or "0" port setting falls back to 3030, so the report always shows
                    ' a port number.
                    If puerto = "" Or puerto = "0" Then puerto = "3030"
                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {"error-reports@support.example"}), "Seguimiento de la pila:" & vbNewLine & _
                                 "***************************" & vbNewLine & _
                                 e.Exception.StackTrace, Lang.Translate("Reporte de error en ZeusServer", -1), "Zeus Server v" & My.Application.Info.Version.Major & "." & _
                                                My.Application.Info.Version.Minor & "." & _
                                                My.Application.Info.Version.Build & "  IP: " & comunicaciones_con_ui.IP_publica & ", PUERTO: " & puerto & ", " & e.Exception.Message & vbNewLine & e.Exception.GetType.ToString, "25", "smtp.support.example", "0", "error-reports@support.example", "error-reports@support.example", "YOUR_SMTP_PASSWORD")
                    Dim mailencargados As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                    ' The setting only needs to be non-empty and contain "@" and "."; the whole
                    ' value is passed as a single recipient.
                    If mailencargados <> "" AndAlso mailencargados.Contains("@") AndAlso mailencargados.Contains(".") Then
                        InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {mailencargados}), "Seguimiento de la pila:" & vbNewLine & _
                                     "***************************" & vbNewLine & _
                                     e.Exception.StackTrace, Lang.Translate("Aviso de incidencia en ZeusServer", -1), e.Exception.Message & vbNewLine & e.Exception.GetType.ToString, "", "", "", "", "", "")
                    End If
                Catch
                End Try
                ' The test looks at the message and the type name together, so a match in either
                ' one ends the process. For example, the type name System.OutOfMemoryException
                ' matches. Kill runs only after the log entry and both mails have been attempted.
                If (e.Exception.Message & e.Exception.GetType.ToString).Contains("OutOfMemory") Then Process.GetCurrentProcess.Kill()
            Catch
                ' Reached when logging or the kill throws. This entry is a fixed marker with no
                ' exception details.
                addtoErrorlog("******************************************************************************************************************************************************" & vbNewLine & _
                            "**************************************************" & vbNewLine & _
                            "**************************************************" & vbNewLine & _
                            "ERROR IRRECUPERABLE" & _
                            "**************************************************" & vbNewLine & _
                            "**************************************************" & vbNewLine & _
                            "**************************************************")
            End Try
        End Sub
        ''' <summary>
        ''' Takes the exception from ExceptionObject and runs the same log, mail and out-of-memory
        ''' steps as Application_ThreadException.
        ''' </summary>
        Public Sub ChildThread_ThreadException(sender As Object, ByVal ex As UnhandledExceptionEventArgs)
            Try
                ' CType throws if ExceptionObject is not an Exception. The outer Catch then writes
                ' only the fixed marker.
                Dim e As Exception = CType(ex.ExceptionObject, Exception)
                addtoErrorlog("******************************************************************************************************************************************************" & vbNewLine &
                    "**************************************************" & vbNewLine &
                    "**************************************************" & vbNewLine &
                    "EXCEPCION NO CONTROLADA." & vbNewLine &
                    "Descripción del problema:" & vbNewLine & vbNewLine &
                    e.Message & vbNewLine & vbNewLine & e.GetType.ToString & vbNewLine & vbNewLine & "Stack Trace:" & vbNewLine & e.StackTrace & vbNewLine &
                    "**************************************************" & vbNewLine &
                    "**************************************************" & vbNewLine &
                    "**************************************************")
                Try
                    Dim puerto As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "TCPIPPort", "3030")
                    ' Same fallback as the UI-thread handler: an empty or "0" setting becomes
                    ' 3030.
                    If puerto = "" Or puerto = "0" Then puerto = "3030"
                    InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {"error-reports@support.example"}), "Seguimiento de la pila:" & vbNewLine & _
                                 "***************************" & vbNewLine & _
                                 e.StackTrace, Lang.Translate("Reporte de error en ZeusServer", -1), "Zeus Server v" & My.Application.Info.Version.Major & "." & _
                                    My.Application.Info.Version.Minor & "." & _
                                    My.Application.Info.Version.Build & "  IP: " & comunicaciones_con_ui.IP_publica & ", PUERTO: " & puerto & ", " & e.Message & vbNewLine & e.GetType.ToString, "25", "smtp.support.example", "0", "error-reports@support.example", "error-reports@support.example", "YOUR_SMTP_PASSWORD")
                    Dim mailencargados As String = GetSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "")
                    If mailencargados <> "" AndAlso mailencargados.Contains("@") AndAlso mailencargados.Contains(".") Then
                        InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String)(New String() {mailencargados}), "Seguimiento de la pila:" & vbNewLine & _
                                     "***************************" & vbNewLine & _
                                     e.StackTrace, Lang.Translate("Aviso de incidencia en ZeusServer", -1), e.Message & vbNewLine & e.GetType.ToString, "", "", "", "", "", "")
                    End If
                Catch
                End Try
                ' Same combined message and type-name test as the UI-thread handler. It runs only
                ' after both mail attempts.
                If (e.Message & e.GetType.ToString).Contains("OutOfMemory") Then Process.GetCurrentProcess.Kill()
            Catch
                ' Reached when the cast, logging or the kill throws. It writes no exception
                ' details.
                addtoErrorlog("******************************************************************************************************************************************************" & vbNewLine &
                            "**************************************************" & vbNewLine &
                            "**************************************************" & vbNewLine &
                            "ERROR IRRECUPERABLE" &
                            "**************************************************" & vbNewLine &
                            "**************************************************" & vbNewLine &
                            "**************************************************")
            End Try
        End Sub
    End Class
End Module
