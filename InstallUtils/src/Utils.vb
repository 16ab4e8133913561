' Checks that the current user is an administrator with a valid password, then installs, starts,
' kills and removes a Windows service and its processes. CheckUserCredential reads
' General.UserName and stores the password and its verdict in General. InstallAndRunService later
' passes General.DomainMachine and General.UserPass to the installer, so credentials must be set
' and checked before installing. Removal either kills the executable's processes and runs the
' managed uninstaller, or goes through sc and taskkill under cmd.exe. Outcomes come back as
' Boolean results, message boxes or console output rather than thrown exceptions.
Imports System.Security.Principal
Imports System.Diagnostics
Imports System.Configuration.Install
Imports System.ServiceProcess
Imports System.Threading

Module Utils

    ''' <summary>
    ''' Sets General.UserCredential to True only when the process runs as an administrator and
    ''' LogonUser accepts General.UserName with the given password, so General.UserName must be
    ''' filled in first. An empty password shows an error and returns, leaving UserCredential
    ''' unchanged.
    ''' </summary>
    Public Sub CheckUserCredential(UserPass As String)
        ' The role is taken from the identity running this process, not from the account whose
        ' password is being checked.
        Dim WindowsIdent As WindowsPrincipal = New WindowsPrincipal(WindowsIdentity.GetCurrent())
        Dim HasAdminProp As Boolean = WindowsIdent.IsInRole(WindowsBuiltInRole.Administrator)

        General.UserPass = UserPass

        If General.UserPass = "" Then
            MessageBox.Show("User account must have a password to install Zeus Server as Windows Service.",
                            "Credentials error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        If HasAdminProp = True Then
            If IsNTPasswordValid(General.UserName, General.UserPass) = True Then
                General.UserCredential = True
            Else
                General.UserCredential = False
                MessageBox.Show("Wrong password.", "Credentials error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            General.UserCredential = False
            MessageBox.Show("You don't have admin permissions to install Zeus Server as Windows Service.",
                            "Low user permissions", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#Region "Login"
    Private Declare Auto Function LogonUser Lib "advapi32.dll" (lpszUsername As String,
                                                                lpszDomain As String, lpszPassword As String,
                                                                dwLogonType As LogonType, dwLogonProvider As Integer,
                                                                ByRef phToken As IntPtr) As Integer
    Private Declare Auto Function CloseHandle Lib "kernel32.dll" (hObject As IntPtr) As Boolean

    ''' <summary>
    ''' Validity is judged only by whether LogonUser handed back a non-zero token; its integer
    ''' return value is not read.
    ''' </summary>
    Public Function IsNTPasswordValid(ByVal Username As String, ByVal Password As String,
                                       Optional Domain As String = "") As Boolean
        Dim IsValid As Boolean = False
        ' Starts as IntPtr.Zero, so if the call throws, the check below yields False.
        Dim TokenHandle As IntPtr

        Try
            ' Interactive logon type (2) with provider 0.
            LogonUser(Username, Domain, Password, LogonType.LOGON32_LOGON_INTERACTIVE, 0, TokenHandle)
            ' The token only proves the logon worked, so it is closed at once.
            CloseHandle(TokenHandle)
        Catch ex As DllNotFoundException
            ' Sin advapi32 (fuera de Windows) no hay inicio de sesión de Windows: la clave no vale.
        End Try

        If TokenHandle.ToInt32 <> 0 Then
            IsValid = True
        End If
        Return IsValid
    End Function
    ''' <summary>
    ''' Values passed as dwLogonType to LogonUser; only LOGON32_LOGON_INTERACTIVE is used here.
    ''' </summary>
    Public Enum LogonType As Integer
        LOGON32_LOGON_INTERACTIVE = 2
        LOGON32_LOGON_NETWORK = 3
        LOGON32_LOGON_BATCH = 4
        LOGON32_LOGON_SERVICE = 5
        LOGON32_LOGON_UNLOCK = 7
        LOGON32_LOGON_NETWORK_CLEARTEXT = 8
        LOGON32_LOGON_NEW_CREDENTIALS = 9
    End Enum
#End Region

#Region "Process"
    ''' <summary>
    ''' Returns False on any exception instead of propagating it. Backslashes become the platform
    ''' separator, e.g. "bin\app.exe" turns into "bin/app.exe" where '/' is the separator and stays
    ''' unchanged on Windows.
    ''' </summary>
    Public Function LaunchProcess(PathProccessExecutable As String) As Boolean
        Dim ResultBool As Boolean = False

        Try
            ' Mono busca las dll junto al ejecutable solo si la ruta lleva su propio separador
            Process.Start(PathProccessExecutable.Replace("\"c, IO.Path.DirectorySeparatorChar))
            ResultBool = True
        Catch Ex As Exception
            ResultBool = False
        End Try

        Return ResultBool
    End Function

    ''' <summary>
    ''' Kills every process the lookup returns for the name, then polls once a second until none
    ''' remain. Returns True when nothing was running, False if any Kill or lookup throws.
    ''' </summary>
    Public Function KillProcess(ProccessName As String) As Boolean
        Dim ResultBool As Boolean = False

        If BuscarProcesos.ProcesosPorNombre(ProccessName).Count > 0 Then
            ' This first match is killed first; the loop below skips it by Id because it can still
            ' be listed while exiting.
            Dim proc As Process = BuscarProcesos.ProcesosPorNombre(ProccessName)(0)

            Try
                proc.Kill()
                For Each OtherProc As Process In BuscarProcesos.ProcesosPorNombre(ProccessName)
                    If OtherProc.Id <> proc.Id Then OtherProc.Kill()
                Next
                ' Kill does not wait for exit, so this blocks until the lookup comes back empty;
                ' it has no timeout.
                While BuscarProcesos.ProcesosPorNombre(ProccessName).Count > 0
                    Thread.Sleep(1000)
                End While
                ResultBool = True
            Catch ex As Exception
                ResultBool = False
            End Try
        Else
            ResultBool = True
        End If

        Return ResultBool
    End Function
#End Region

#Region "Service"
    ''' <summary>
    ''' Exact, case-sensitive match on the service's ServiceName across all installed services.
    ''' </summary>
    Public Function ServiceExist(ByVal serviceName As String) As Boolean
        Return ServiceController.GetServices().Any(Function(serviceController) _
                                                   serviceController.ServiceName.Equals(serviceName))
    End Function

    ''' <summary>
    ''' Returns True when the service already existed or installed without an exception, and in that
    ''' case also makes sure it is running.
    ''' </summary>
    Public Function InstallAndRunService(ServiceName As String, PathServiceExecutable As String) As Boolean
        Dim ResultBool As Boolean = False

        'Step 0 - If the service is already installed, skip the installation
        If ServiceExist(ServiceName) = True Then
            ResultBool = True
        Else
            'Step 1 - Install service
            Try
                ' The username and password are passed to the installer as context parameters, so
                ' the service is registered under that account.
                Dim Args As String() = {"/username=" + General.DomainMachine, "/password=" + General.UserPass,
                                        PathServiceExecutable}
                ' Any failure here makes the result False, and the start step is skipped.
                ManagedInstallerClass.InstallHelper(Args)
                ResultBool = True
            Catch Ex As Exception
                ResultBool = False
            End Try
        End If

        'Step 2 - Start service
        If ResultBool = True Then
            Dim ZeusServiceController As ServiceController = New ServiceController(ServiceName)
            ' Running or paused services are left as they are; each WaitForStatus here has no
            ' timeout and can block indefinitely.
            Select Case ZeusServiceController.Status
                Case ServiceControllerStatus.Stopped
                    ZeusServiceController.Start()
                    ZeusServiceController.WaitForStatus(ServiceControllerStatus.Running)
                ' A service cannot be started while stopping, so it waits for Stopped first.
                Case ServiceControllerStatus.StopPending
                    ZeusServiceController.WaitForStatus(ServiceControllerStatus.Stopped)
                    ZeusServiceController.Start()
                    ZeusServiceController.WaitForStatus(ServiceControllerStatus.Running)
                Case ServiceControllerStatus.StartPending
                    ZeusServiceController.WaitForStatus(ServiceControllerStatus.Running)
            End Select
        End If

        Return ResultBool
    End Function

    ''' <summary>
    ''' Finds the service's PID with sc queryex, force-kills it with taskkill, then deletes the
    ''' service with sc delete, all through cmd.exe. Does nothing if the service is absent or its
    ''' name holds cmd special characters; errors are only written to the console.
    ''' </summary>
    Public Sub KillAndUninstallService(ByRef ServiceName As String)
        ' The name is concatenated into cmd command lines, so names containing shell
        ' metacharacters are refused.
        If ServiceExist(ServiceName) = True AndAlso ServiceName.IndexOfAny("&|<>^""%".ToCharArray()) < 0 Then
            Try
                'Step 1 - Kill proccess service
                Dim Command As String = "sc queryex " & ServiceName & " | findstr PID"

                Command = "/c " & Command
                Dim CommandStartInfo As New ProcessStartInfo("cmd.exe", Command)

                CommandStartInfo.UseShellExecute = False
                CommandStartInfo.CreateNoWindow = True
                ' Redirecting output requires UseShellExecute to be False.
                CommandStartInfo.RedirectStandardOutput = True
                CommandStartInfo.Verb = "runas"

                Dim CommandProcess As New Process() With {
                    .StartInfo = CommandStartInfo
                }
                Dim CommandProcessOutput As String

                CommandProcess.Start()
                CommandProcess.WaitForExit()
                ' Output is read only after the process exits.
                CommandProcessOutput = CommandProcess.StandardOutput.ReadToEnd()

                If CommandProcessOutput.Length > 0 Then
                    ' findstr returns a line like "PID : 1234"; splitting on ':' gives two parts,
                    ' and the second, with its leading spaces, becomes the taskkill argument. Any
                    ' other number of parts skips the kill.
                    Dim ServicePid As String() = CommandProcessOutput.Split(":")
                    If ServicePid.Length = 2 Then
                        Command = "taskkill /f /pid " & ServicePid(1)

                        Command = "/c " & Command
                        Dim CommandStartInfoTaskKill As New ProcessStartInfo("cmd.exe", Command)

                        CommandStartInfoTaskKill.UseShellExecute = False
                        CommandStartInfoTaskKill.CreateNoWindow = True
                        CommandStartInfoTaskKill.RedirectStandardOutput = True
                        CommandStartInfoTaskKill.Verb = "runas"

                        Dim CommandProcessTaskKill As New Process() With {
                            .StartInfo = CommandStartInfoTaskKill
                        }

                        CommandProcessTaskKill.Start()
                        CommandProcessTaskKill.WaitForExit()
                        CommandProcessTaskKill.StandardOutput.ReadToEnd()
                    End If
                End If

                'Step 2 - Uninstall Service
                Command = "sc delete " & ServiceName

                ' The delete runs whether or not a PID was found and killed.
                Command = "/c " & Command
                Dim CommandStartInfoDelete As New ProcessStartInfo("cmd.exe", Command)

                CommandStartInfoDelete.UseShellExecute = False
                CommandStartInfoDelete.CreateNoWindow = True
                CommandStartInfoDelete.RedirectStandardOutput = True
                CommandStartInfoDelete.Verb = "runas"

                Dim CommandProcessDelete As New Process() With {
                    .StartInfo = CommandStartInfoDelete
                }

                CommandProcessDelete.Start()
                CommandProcessDelete.WaitForExit()
                CommandProcessDelete.StandardOutput.ReadToEnd()
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the service is absent. Otherwise it kills processes named after the
    ''' executable file and runs the managed uninstaller with /u; e.g. "C:\Svc\Agent.exe" gives the
    ''' process name "Agent".
    ''' </summary>
    Public Function UninstallServiceApp(ServiceName As String, PathServiceExecutable As String) As Boolean
        Dim ResultBool As Boolean = False

        If ServiceExist(ServiceName) = True Then
            ' Replace drops every ".exe" in the file name, matched case-sensitively.
            If KillProcess(Replace(PathServiceExecutable.Split("\").Last, ".exe", "")) Then
                Try
                    Dim Args As String() = {"/u", PathServiceExecutable}
                    ManagedInstallerClass.InstallHelper(Args)
                    ResultBool = True
                Catch Ex As Exception
                    ' When uninstalling fails after the process was killed, the service is started
                    ' again so it is not left stopped, and False is returned.
                    Dim ZeusServiceController As ServiceController = New ServiceController(ServiceName)
                    Select Case ZeusServiceController.Status
                        Case ServiceControllerStatus.Stopped
                            ZeusServiceController.Start()
                            ZeusServiceController.WaitForStatus(ServiceControllerStatus.Running)
                        Case ServiceControllerStatus.StopPending
                            ZeusServiceController.WaitForStatus(ServiceControllerStatus.Stopped)
                            ZeusServiceController.Start()
                            ZeusServiceController.WaitForStatus(ServiceControllerStatus.Running)
                        Case ServiceControllerStatus.StartPending
                            ZeusServiceController.WaitForStatus(ServiceControllerStatus.Running)
                    End Select

                    ResultBool = False
                End Try
            Else
                ' If the processes could not be killed, uninstalling is not attempted.
                ResultBool = False
            End If
        Else
            ResultBool = True
        End If

        Return ResultBool
    End Function
#End Region

End Module
