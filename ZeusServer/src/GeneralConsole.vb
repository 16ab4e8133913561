' Holds the program's entry point and its start and stop plumbing. main either hands control to
' the service control manager or, on an interactive or Mono start, hides the console and calls
' myStart. myStart builds the comms server object before StartZeus runs. StopZeus signals the
' shared ShutdownEvent and, only in desktop mode, waits on worker threads. A named global mutex
' backs a single-instance check, and two helpers build random alphanumeric strings, one from
' Random and one from a cryptographic generator.
Imports System.ServiceProcess
Imports System.Threading
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Net.Mail
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports SpreadsheetLight
Imports MySqlConnector
Imports System.Data.SQLite
Imports System.Web

Partial Public Module GeneralConsole
    Public Const ServiceName As String = "ZeusService"
    Private Const SW_HIDE As Integer = 0
    Private Const SW_SHOW As Integer = 5
    Private Const COL_FECHA As Short = 0
    Private Const COL_HORA As Short = 1
    Private Const COL_ESTACION As Short = 2
    Private Const COL_TEXTO As Short = 3
    Private Const COL_DATA As Short = 4


    Public hora_borrado_registros_bd_caducados As DateTime
    Public hora_mantenimiento_bd_programado As DateTime
    Public configuracion_dia_mantenimiento_bd_programado As String
    Public Const nombre_estacion_test_acceso_bd As String = "__ZEUSTEST__$$"

    Private ListenThreadComunicacionesUI As Thread
    Private CheckVariablesThread As Thread
    Private CheckLogsThread As Thread
    Private CheckClientsThread As Thread
    Private CheckGSMDataThread As Thread
    Private SendNemosThread As Thread
    Private SendUsersThread As Thread

    Private licenciado_a As String = ""
    Private ip_publica_licenciado_a As String = ""
    Private BD_inicializada_correctamente_al_arranque As Boolean = False
    Public lista_iconos_estaciones_mapa As List(Of String) = New List(Of String)()
    ''' <summary>
    ''' Resolved once when the module initialises: the first address the DNS lookup of the local
    ''' host name returns, whatever its address family.
    ''' </summary>
    Public Host As String = Dns.GetHostByName(Dns.GetHostName()).AddressList(0).ToString()
    Public PortRead As Integer = 65000
    Public PortWrite As Integer = 65001
    ''' <summary>
    ''' Created unsignaled; StopZeus is the only shown place that sets it, and it is never reset
    ''' here.
    ''' </summary>
    Private ShutdownEvent As ManualResetEvent = New ManualResetEvent(False)
    Public RunAsService As Boolean = False
    Public nemosStopWatch As Stopwatch = New Stopwatch()
    Public usersStopWatch As Stopwatch = New Stopwatch()
    Private mensaje_que_debe_aparecer_en_formulario_ImportarRegistrosDeBDantiguaAnterior As String = ""
    Public mes_ultimo_calculo_dia_toca_mantenimiento As Integer = -1
    Public dia_este_mes_que_toca_mantenimiento As Integer = -1
    Private fecha_ultima_comprobacion_truncado_logs As DateTime = Now
    Private fecha_test_recuperada_BD_historicos As DateTime = Now
    Private valor_test_recuperada_BD_historicos As Double = -999.0
    Private fecha_test_recuperada_BD_SMS As DateTime = DateTime.MinValue
    Private ya_se_ha_avisado_exceso_tamaño_sqlite As Boolean = False
    Private fecha_ultimo_envio_email_incidencia_demasiados_sms_rebote_alarmas As DateTime = Now


    <DllImport("user32.dll")>
    Public Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Int32) As Boolean
    End Function

    <DllImport("Kernel32")>
    Public Function GetConsoleWindow() As IntPtr
    End Function

    Private Sub myStart()
        ' The comms server instance is assigned before StartZeus, so it already exists when
        ' StartZeus runs.
        InstanciaCommsServer = New CommsServerClass
        StartZeus()
    End Sub

    Private Sub myStop()
        StopZeus()
    End Sub

    'El punto de entrada de la Aplicación
    <STAThread>
    Public Sub main()
        ' Under Mono UserInteractive is always False, so a plain start under Mono takes the desktop branch.
        If Not Environment.UserInteractive AndAlso Type.GetType("Mono.Runtime") Is Nothing Then
            ' Usuario no interactivo, ejecutar como servicio
            RunAsService = True
            ' ServiceBase.Run blocks until the service stops, so the Using block disposes the
            ' service only after it has finished running.
            Using service = New Service
                ' Lanzar el programa como un servicio NT
                ServiceBase.Run(service)
            End Using
        Else
            ' Usuario interactivo, ejecutar como aplicacion de escritorio normal
            RunAsService = False
            Try
                Dim hWnd As IntPtr = GetConsoleWindow()
                ' SW_HIDE (0) hides the console window, so a desktop run shows no console.
                ShowWindow(hWnd, SW_HIDE)
            Catch ex As DllNotFoundException
                ' Without user32/kernel32 (Mono on Linux) there is no console window to hide.
            End Try
            myStart()
        End If
    End Sub


    Private _mutex As Mutex
    Private _mutexName As String = "Global\3df5ca2d-47a9-409e-acce-0af7db8f6fbb"

    Private Function IsSingleInstance() As Boolean
        Dim createdNew As Boolean
        ' The first argument asks for initial ownership. createdNew comes back False when another
        ' process already holds a mutex of this name. The Global\ prefix makes the name visible
        ' across user sessions.
        _mutex = New Mutex(True, _mutexName, createdNew)
        GC.KeepAlive(_mutex)
        Return createdNew
    End Function

    Private Sub GeneralConsoleClosed()
        If (Not _mutex Is Nothing) Then _mutex.ReleaseMutex()
    End Sub


    Private Sub StopZeus()
        ' The event is set before the joins so that threads watching ShutdownEvent can end before
        ' Join waits on them. In service mode nothing is joined here.
        ShutdownEvent.Set()

        If RunAsService = False Then

            CheckGSMDataThread.Join()
            CheckClientsThread.Join()
            CheckLogsThread.Join()
            CheckVariablesThread.Join()
            ' The listener thread is aborted instead of joined. SendNemosThread and
            ' SendUsersThread are neither joined nor aborted here.
            ListenThreadComunicacionesUI.Abort()

        End If

    End Sub

    Public Function GenerateRandomString(ByVal length As Integer) As String

        ' Each call makes a new Random and draws from 62 letters and digits. A length of 0 returns
        ' an empty string.
        Dim rnd As Random = New Random()
        Dim str As StringBuilder = New StringBuilder(length)
        Dim alfabeto = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"

        For i As Integer = 0 To length - 1
            str.Append(alfabeto.Chars(rnd.Next(alfabeto.Length)))
        Next

        Return str.ToString()

    End Function

    Public Function GenerarStringSeguro(ByVal longitud As Integer, Optional ByVal alfabeto As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789") As String

        Dim total As Integer = longitud
        ' The byte array holds longitud elements, one random byte per output character. A longitud
        ' of 0 gives an empty array and an empty result.
        Dim bytes(total - 1) As Byte
        Dim resultado As StringBuilder

        Using generador As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
            generador.GetBytes(bytes)
        End Using

        resultado = New StringBuilder(longitud)

        For Each valor As Byte In bytes
            ' Mod folds 0..255 onto the alphabet. With the default 62 characters, byte 200 gives
            ' 200 Mod 62 = 14, which is 'O'. Because 256 = 4×62 + 8, indices 0 to 7 ('A' to 'H')
            ' get five byte values each and every other character gets four. An empty alfabeto
            ' makes Mod divide by zero.
            Dim indice As Integer = valor Mod alfabeto.Length
            resultado.Append(alfabeto.Chars(indice))
        Next

        Return resultado.ToString()

    End Function


End Module
