Imports Microsoft.Win32
Imports System.Security.Principal

''' <summary>
''' Startup form that acts on the first command-line argument, then closes itself; it never waits
''' for user input.
''' </summary>
Public Class General
    Private Shared PNAME As String = "Zeus"
    Private Shared MANUFACTURER As String = "Raltefen"
    Private Shared pathInstall As String = My.Application.Info.DirectoryPath
    Private Shared WatchDogNameService As String = "ZeusWatchdog"
    ''' <summary>
    ''' Paths start with a backslash because they are appended directly to pathInstall.
    ''' </summary>
    Private Shared WatchDogPath As String = "\WatchDogZeusServer.exe"
    Private Shared ZeusServerNameService As String = "ZeusService"
    Private Shared ZeusServerPath As String = "\ZeusServer.exe"
    Private Shared ZeusUIPath As String = "\DraneVex.exe"
    Public Shared UserCredential As Boolean = False
    Public Shared UserName As String = Environment.UserName
    Public Shared UserPass As String = ""
    Public Shared DomainMachine As String = WindowsIdentity.GetCurrent.Name
    Private Shared Options As String = ""

    ''' <summary>
    ''' Writes to the current user's Run key, so the program starts only when this user logs on.
    ''' </summary>
    Private Sub SetRegistryKey(ByVal key As String, ByVal value As String)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", key, value)
    End Sub

    ''' <summary>
    ''' The Run key may be missing, or may not hold this value; either case is ignored, so removing
    ''' an absent entry does nothing.
    ''' </summary>
    Private Sub DeleteRegistryKey(ByVal keyValue As String)
        Dim rutaLlaveRegistro As String = "Software\Microsoft\Windows\CurrentVersion\Run"
        Try
            Using llaveRegistroUsuario As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rutaLlaveRegistro, True)
                If (Not IsNothing(llaveRegistroUsuario)) Then
                    llaveRegistroUsuario.DeleteValue(keyValue)
                End If
            End Using
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Only the first argument picks the action; an unknown switch or no switch does nothing, and
    ''' the form just closes.
    ''' </summary>
    Private Sub General_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim MyArgs As String() = System.Environment.GetCommandLineArgs()
        If 1 < MyArgs.Length Then
            Options = MyArgs(1)
            ' With no saved setting, the mode is taken as "Application".
            Dim ActualExecutionMode As String = GetSetting(MANUFACTURER, PNAME, "ZeusExecution", "Application")
            Dim svcChangeMsg As String = ""
            Select Case Options
                Case "-u"
                    If ActualExecutionMode = "Application" Then
                        ' The watchdog is stopped before the server, the same order that "-a"
                        ' uses.
                        Utils.KillProcess("WatchDogZeusServer")
                        Utils.KillProcess("ZeusServer")
                        Utils.KillProcess("DraneVex")

                        ' These names must match the ones written by "-i".
                        DeleteRegistryKey("Zeus Server")
                        DeleteRegistryKey("Zeus UI")

                    Else
                        Utils.KillAndUninstallService(WatchDogNameService)
                        Utils.KillAndUninstallService(ZeusServerNameService)
                    End If

                Case "-i"
                    If ActualExecutionMode = "Application" Then
                        'Caso normal Zeus como aplicación
                        Utils.LaunchProcess(pathInstall & ZeusServerPath)
                        Utils.LaunchProcess(pathInstall & WatchDogPath)

                        ' Only the server gets a Run entry; the watchdog is started now but will
                        ' not start again at logon.
                        SetRegistryKey("Zeus Server", pathInstall & ZeusServerPath)
                    Else
                        'Caso normal Zeus como servicio

                        InstallUtils.InstalarServicio.ShowDialog()

                        ' The dialog sets UserCredential to False on load, so closing it without a
                        ' valid password installs nothing.
                        If General.UserCredential Then
                            Utils.KillAndUninstallService(WatchDogNameService)
                            Utils.KillAndUninstallService(ZeusServerNameService)

                            'No es posible agregar y ejecutar ZeusService por registro por operaciones no permitidas por el sistema.

                            Utils.InstallAndRunService(ZeusServerNameService, pathInstall & ZeusServerPath)
                            Utils.InstallAndRunService(WatchDogNameService, pathInstall & WatchDogPath)
                        End If

                    End If

                    ' Added in both modes, even when the service install was skipped.
                    SetRegistryKey("Zeus UI", pathInstall & ZeusUIPath)
                Case "-a"
                    ' "-a" needs a second argument; without one this line throws before anything
                    ' is changed.
                    Utils.CheckUserCredential(MyArgs(2))

                    If General.UserCredential Then
                        Dim pathInstall As String = My.Application.Info.DirectoryPath
                        Dim ZeusServerApp As String = pathInstall & "\ZeusServer.exe"
                        Dim WatchDogApp As String = pathInstall & "\WatchDogZeusServer.exe"
                        Dim ZeusServerService As String = "ZeusService"
                        Dim WatchDogService As String = "ZeusWatchdog"

                        ' The saved mode decides the direction of the switch. After any failure,
                        ' the mode that is written back matches the processes or services that are
                        ' still in place.
                        If ActualExecutionMode = "Application" Then

                            'Primero Watchdog
                            If Utils.UninstallServiceApp(WatchDogService, WatchDogApp) Then
                                'Segundo ZeusService
                                If Utils.UninstallServiceApp(ZeusServerService, ZeusServerApp) Then
                                    Utils.LaunchProcess(ZeusServerApp)
                                    Utils.LaunchProcess(WatchDogApp)
                                    ActualExecutionMode = "Application"
                                Else
                                    svcChangeMsg = "No se pudo desinstalar el servicio ZeusService."
                                    ' The watchdog service is already gone at this point, so it is
                                    ' reinstalled to restore the service setup.
                                    If Not Utils.InstallAndRunService(WatchDogService, WatchDogApp) Then
                                        svcChangeMsg = "No se pudo instalar el servicio ZeusWatchdog. No se está ejecutando Watchdog."
                                    End If
                                    ActualExecutionMode = "Service"
                                End If
                            Else
                                ActualExecutionMode = "Service"
                                svcChangeMsg = "No se pudo desinstalar el servicio ZeusWatchdog."
                            End If

                        Else
                            'Primero WatchDogZeusServer
                            If Utils.KillProcess("WatchDogZeusServer") Then
                                'Segundo Zeus
                                If Utils.KillProcess("ZeusServer") Then
                                    ' If the server service cannot be installed, the watchdog
                                    ' service is never tried, and both programs are started again
                                    ' as applications.
                                    If Utils.InstallAndRunService(ZeusServerService, ZeusServerApp) Then
                                        If Not Utils.InstallAndRunService(WatchDogService, WatchDogApp) Then
                                            svcChangeMsg = "No se pudo instalar WatchDogZeusServer como servicio de Windows."
                                        End If
                                        ActualExecutionMode = "Service"
                                    Else
                                        Utils.LaunchProcess(ZeusServerApp)
                                        Utils.LaunchProcess(WatchDogApp)
                                        ActualExecutionMode = "Application"
                                    End If


                                Else 'Si no se elimina ZEUS

                                    svcChangeMsg = "No se pudo eliminar ZeusServer del sistema."
                                    ' The watchdog was already stopped while the server is still
                                    ' running, so the watchdog is started again.
                                    If Not Utils.LaunchProcess(WatchDogApp) Then
                                        svcChangeMsg = "No se pudo ejecutar de nuevo WatchDogZeusServer. No se está ejecutando Watchdog."
                                    End If
                                    ActualExecutionMode = "Application"
                                End If
                            Else
                                ActualExecutionMode = "Application"
                                svcChangeMsg = "No se pudo eliminar WatchDogZeusServer del sistema."
                            End If

                        End If

                    Else
                        ' Without credentials nothing is changed, so the saved mode is set back to
                        ' the other value.
                        If ActualExecutionMode = "Service" Then
                            ActualExecutionMode = "Application"
                        Else
                            ActualExecutionMode = "Service"
                        End If
                    End If

                    SaveSetting(MANUFACTURER, PNAME, "ZeusExecution", ActualExecutionMode)
                    ' Always written; an empty message clears the result of an earlier switch.
                    SaveSetting(MANUFACTURER, PNAME, "MsgChangeZeusExecution", svcChangeMsg)

            End Select
        End If

        ' The application shuts down when this main form closes.
        Me.Close()

    End Sub
End Class
