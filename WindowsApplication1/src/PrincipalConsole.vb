' Watches a ZeusServer instance by polling its HTTP endpoint every ten seconds on a worker thread,
' and restarts it when it stops answering or when a registry flag asks for a restart. main decides
' whether the process runs interactively or under the Service Control Manager, and both paths end
' in myStart. myStart fills the shared MANUFACTURER, PNAME and ApplicationDataPath values before
' launching the thread, because the registry lookups and the log path depend on them. RunAsService
' is set before myStart and chooses between relaunching the ZeusServer executable and restarting
' the ZeusService service. ShutdownEvent, set by myStop, ends the loop.
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Configuration.Install
Imports System.Threading

Module PrincipalConsole

    Public Const OP_RALTEFEN As Boolean = True
    Public Const OP_TELROLIO As Boolean = False

    Public MANUFACTURER As String
    Public PNAME As String
    ''' <summary>
    ''' Fragment that starts with a backslash and is appended to the roaming ApplicationData folder
    ''' to locate logWatchdog.txt. Every log write has an empty Catch, so if that folder is missing
    ''' the line is silently dropped.
    ''' </summary>
    Public ApplicationDataPath As String

    Private watchdog_zeusServer_Thread As Thread
    ''' <summary>
    ''' Built once, when the module is initialised, from the directory of the running watchdog
    ''' executable, so ZeusServer.exe is expected beside it.
    ''' </summary>
    Private ruta_zeus_Server As String = My.Application.Info.DirectoryPath & "\" & "ZeusServer.exe"
    ''' <summary>
    ''' Manual-reset event: once set, it stays set, so the loop sees it on its next check whenever
    ''' that happens.
    ''' </summary>
    Private ShutdownEvent As New ManualResetEvent(False)
    Private RunAsService As Boolean = False


    Public Const ServiceName As String = "ZeusWatchdog"
    Private Const SW_HIDE = 0
    Private Const SW_SHOW = 5

    <DllImport("Kernel32", EntryPoint:="GetConsoleWindow")> Public Function GetConsoleWindow() As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="ShowWindow")> Public Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function

    Private Sub myStart()
        MANUFACTURER = "Raltefen"
        PNAME = "Zeus"
        ApplicationDataPath = "\" & MANUFACTURER & "\" & PNAME

        watchdog_zeusServer_Thread = New System.Threading.Thread(AddressOf hebra_watchdog_zeusServer)
        watchdog_zeusServer_Thread.Name = "watchdog_zeusServer_Thread"
        ' Under the service, a background thread does not keep the process alive once the service
        ' stops. Run manually, a foreground thread is what keeps the process alive after main
        ' returns.
        watchdog_zeusServer_Thread.IsBackground = RunAsService
        watchdog_zeusServer_Thread.Start()
    End Sub

    Private Sub myStop()
        ' The thread only notices the event at the top of its next loop iteration. In manual mode
        ' Join blocks until then, which can take up to the 10 s sleep plus any restart in
        ' progress.
        ShutdownEvent.Set()
        If Not RunAsService Then
            watchdog_zeusServer_Thread.Join()
        End If
    End Sub

    Public Sub main()

        ' UserInteractive is False when the Service Control Manager starts the process. Under Mono it
        ' is always False, so a start under Mono is taken as a manual start.
        If Environment.UserInteractive OrElse Type.GetType("Mono.Runtime") IsNot Nothing Then

            'Ejecuccion manual, la consola lo tenemos que ocultar nosotros porque en modo consola no se oculta solo
            RunAsService = False

            'Ocultamos la ventana de Consola (user32/kernel32 no existen fuera de Windows)
            Try
                ' SW_HIDE hides the console window that a manual start leaves visible.
                ShowWindow(GetConsoleWindow, SW_HIDE)
            Catch ex As DllNotFoundException
            End Try

            'Ejecutamos las cargas del proyecto
            myStart()

        Else

            'Ejecutamos como servicio
            RunAsService = True

            ' ServiceBase.Run blocks until the service stops; Using then disposes the service
            ' object.
            Using Servicio As New Service
                'Start the service
                ServiceBase.Run(Servicio)
            End Using

        End If

    End Sub

    Class Service
        Inherits ServiceBase

        Public Sub New()
            ' Declare name of the event log.
            Me.ServiceName = PrincipalConsole.ServiceName

            ' Set service primary attributes, member variables 
            Me.CanStop = True
            Me.CanPauseAndContinue = False
            ' With AutoLog off, ServiceBase writes no start or stop entries to the event log by
            ' itself.
            Me.AutoLog = False
            ' Status ServiceStop and Start are automatically set.
        End Sub

        Protected Overrides Sub OnStart(ByVal args() As String)
            ' myStart only launches the thread and returns, so the Service Control Manager sees
            ' the start complete at once.
            myStart()
        End Sub

        Protected Overrides Sub OnStop()
            ' ServiceStop the process.
            myStop()
        End Sub

    End Class

    Private Sub hebra_watchdog_zeusServer()

        Try
            My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "INICIANDO WATCHDOG" & vbCrLf, True)
        Catch ex As Exception
        End Try

        ' Countdown of consecutive failed checks, each about 10 s apart. It starts at 120, giving
        ' roughly 20 minutes before the first restart. After any healthy check it drops to 6, so 6
        ' further failures (about 60 s) trigger a restart.
        Dim vuelta As Integer = 120

        ' WaitOne(0) does not block; it only tests whether shutdown was requested.
        While (Not ShutdownEvent.WaitOne(0))

            System.Threading.Thread.Sleep(10000)

            ' A pending restart flag counts as a failure even when the web check succeeds.
            ' Example: the flag is "1" and the server answers, so vuelta goes 6, 5, … 0 and a
            ' restart happens after about a minute.
            If se_puede_acceder_a_zeus_web() AndAlso GetSetting(MANUFACTURER, PNAME, "ZeusRestartPendingForWatchdog", "0") = "0" Then
                'todo bien.
                vuelta = 6
            Else
                vuelta -= 1
            End If

            If vuelta <= 0 Then
                'error
                SaveSetting(MANUFACTURER, PNAME, "ZeusRestartPendingForWatchdog", "0")

                Try
                    My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "INTENTANDO REINICIAR ZEUS SERVER" & vbCrLf, True)
                Catch ex As Exception
                End Try

                ' Manual runs manage a plain process, service runs manage the ZeusService service.
                If Not RunAsService Then
                    reiniciar_proceso_zeus_server()
                Else
                    reiniciar_servicio_zeus_server()
                End If

                Try
                    My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "ZEUS SERVER REINICIADO" & vbCrLf, True)
                Catch ex As Exception
                End Try

                'reiniciado
                vuelta = 120
            End If

        End While

    End Sub

    Private Sub reiniciar_proceso_zeus_server()
        ' Kills every process named ZeusServer, then polls every 10 s until none remain. Any
        ' exception abandons the kill and wait, but the launch below still runs.
        If BuscarProcesos.ProcesosPorNombre("ZeusServer").Count > 0 Then
            Try
                For Each myProcess As Process In BuscarProcesos.ProcesosPorNombre("ZeusServer")
                    myProcess.Kill()
                Next

                While BuscarProcesos.ProcesosPorNombre("ZeusServer").Count > 0
                    'esperar 10 sec a que mueran para volver a lanzar
                    System.Threading.Thread.Sleep(10000)
                End While
            Catch ex As Exception
            End Try
        End If

        ' Launch failures are swallowed; the next failed checks will lead to another restart
        ' attempt.
        Try
            ' Mono busca las dll junto al ejecutable solo si la ruta lleva su propio separador
            Process.Start(ruta_zeus_Server.Replace("\"c, IO.Path.DirectorySeparatorChar))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub reiniciar_servicio_zeus_server()
        ' Only an installed service named ZeusService is restarted. Otherwise the method logs that
        ' it is missing and does nothing else.
        Dim serviceList As ServiceController() = ServiceController.GetServices()
        If serviceList.Any(Function(servicio) servicio.ServiceName.Equals("ZeusService")) Then
            'existe el servicio.

            Dim serviceController As New ServiceController("ZeusService")

            ' If the service is stopped or stopping, it is started once it has stopped. No stop or
            ' kill step is attempted.
            If serviceController.Status.Equals(System.ServiceProcess.ServiceControllerStatus.Stopped) Or serviceController.Status.Equals(System.ServiceProcess.ServiceControllerStatus.StopPending) Then
                'esta parado.
                serviceController.WaitForStatus(ServiceControllerStatus.Stopped)
                ' Start and WaitForStatus are not wrapped in Try here, so their exceptions
                ' propagate to the watchdog loop.
                serviceController.Start()
                serviceController.WaitForStatus(ServiceControllerStatus.Running)
            Else

                'esta corriendo, intentamos pararlo.
                Try
                    My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "INTENTANDO PARAR SERVICIO" & vbCrLf, True)
                Catch ex As Exception
                End Try

                Try
                    ' A failed Stop is only logged; the method still goes on to kill the process
                    ' and wait for Stopped.
                    serviceController.Stop()
                Catch ex As Exception
                    Try
                        My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "error parando servicio: " & ex.ToString & vbCrLf, True)
                    Catch ex_log As Exception
                    End Try

                End Try

                Try
                    My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "SERVICIO PARADO" & vbCrLf, True)
                Catch ex As Exception
                End Try

                'ok, detenido. matamos proceso (si existiera), por si acaso de seguridad.
                If BuscarProcesos.ProcesosPorNombre("ZeusServer").Count > 0 Then
                    Try

                        Try
                            My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "INTENTANDO MATAR PROCESO" & vbCrLf, True)
                        Catch ex As Exception
                        End Try

                        ' Leftover ZeusServer processes are killed and polled every second until
                        ' gone, so the service can reach Stopped.
                        For Each myProcess As Process In BuscarProcesos.ProcesosPorNombre("ZeusServer")
                            myProcess.Kill()
                        Next

                        While BuscarProcesos.ProcesosPorNombre("ZeusServer").Count > 0
                            'esperar 1 seg a que mueran para volver a lanzar
                            System.Threading.Thread.Sleep(1000)
                        End While

                        Try
                            My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "PROCESO ELIMINADO" & vbCrLf, True)
                        Catch ex As Exception
                        End Try


                    Catch ex As Exception
                        Try
                            My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "error matando proceso: " & ex.ToString & vbCrLf, True)
                        Catch ex_log As Exception
                        End Try
                    End Try
                End If

                'arrancamos el servicio.
                Try
                    My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "ESPERANDO A STATUS STOPPED" & vbCrLf, True)
                Catch ex As Exception
                End Try
                ' WaitForStatus without a timeout blocks the watchdog thread until the service
                ' really reports Stopped.
                serviceController.WaitForStatus(ServiceControllerStatus.Stopped)

                Try
                    My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "REARRANCANDO SERVICIO" & vbCrLf, True)
                Catch ex As Exception
                End Try
                serviceController.Start()
                Try
                    My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "ESPERANDO A STATUS RUNNING" & vbCrLf, True)
                Catch ex As Exception
                End Try
                ' Blocks until Running, so the loop resumes only after the service is up.
                serviceController.WaitForStatus(ServiceControllerStatus.Running)
            End If

            ' Skips the not-installed log line below.
            Exit Sub
        End If

        Try
            ' Reached only when ZeusService is not among the installed services.
            My.Computer.FileSystem.WriteAllText(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\" & "logWatchdog.txt", "[" & Now.ToString("dd\/MM\/yy HH\:mm\:ss") & "] " & "El servicio ZeusService no esta instalado." & vbCrLf, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Function se_puede_acceder_a_zeus_web() As Boolean

        Dim res As Boolean = False

        Try

            ' The default argument is evaluated on every call, so a failing DNS lookup makes the
            ' whole check return False even when a custom IP is stored.
            Dim TCPIPLocalIP As String = GetSetting(MANUFACTURER, PNAME, "TCPIPLocalIP", System.Net.Dns.Resolve(System.Environment.MachineName).AddressList(0).ToString())
            ' The stored IP is used only when CustomLocalIP is not "0" and the stored value is
            ' neither empty nor "0". Otherwise the first address resolved for the machine name is
            ' used.
            If GetSetting(MANUFACTURER, PNAME, "CustomLocalIP", "0") = "0" Or TCPIPLocalIP = "" Or TCPIPLocalIP = "0" Then
                'se queda la que se ha retornado
                TCPIPLocalIP = System.Net.Dns.Resolve(System.Environment.MachineName).AddressList(0).ToString()
            End If
            'hay que quitar la posible coma de la IP por desarrollo
            TCPIPLocalIP = Split(TCPIPLocalIP, ",")(0).Trim

            If TCPIPLocalIP = "0.0.0.0" Then
                TCPIPLocalIP = "127.0.0.1"
            End If

            Dim TCPIPPort As String = GetSetting(MANUFACTURER, PNAME, "TCPIPPort", "3030")

            If TCPIPPort = "" Or TCPIPPort = "0" Then
                TCPIPPort = "3030"
            End If

            Dim URL As String = "http://" & TCPIPLocalIP & ":" & TCPIPPort

            Using webclient As New System.Net.WebClient()

                ' Any HTTP error, timeout or connection failure throws and is caught below as
                ' unreachable.
                Dim respuesta As String = webclient.DownloadString(URL)
                If respuesta IsNot Nothing AndAlso Not respuesta = "" Then
                    'tenemos respuesta y no vacia.
                    res = True
                End If

            End Using

        Catch ex As Exception
            'error, no se puede acceder.
            res = False
        End Try

        ' True only when the server returned a non-empty body.
        Return res
    End Function


End Module
