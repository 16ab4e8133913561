Imports System.IO
Imports Xunit

''' <summary>
''' Ejecuta InstallUtils.exe bajo Mono como lo haría un usuario, con HOME en una carpeta temporal:
''' el registro de Mono (~/.mono/registry) y la carpeta de datos quedan dentro de ella. Necesita
''' una pantalla (xvfb-run) y, para "-a", xdotool para aceptar el mensaje de error. "-u" detiene los
''' procesos de Zeus de este usuario, así que las pruebas que los arrancan no van en paralelo.
''' </summary>
<Collection("Procesos Zeus")>
Public Class InstallUtilsTests

    Private Const LlaveRun As String = "software/microsoft/windows/currentversion/run"
    Private Const LlaveZeus As String = "software/vb and vba program settings/raltefen/zeus"

    <Fact>
    Public Sub Instalar_ArrancaWatchdogYEscribeRun_Desinstalar_LoDetieneYBorraRun()
        ' "-u" detiene por nombre todos los procesos de Zeus del usuario: no se prueba con otros en marcha.
        Assert.True({"ZeusServer.exe", "DraneVex.exe"}.All(Function(p) Ayudas.ProcesoDe(p, 0) Is Nothing), "Hay procesos de Zeus en marcha")
        Dim carpeta As String = Ayudas.CarpetaConProgramas()
        Try
            Assert.True(Ayudas.Ejecutar("InstallUtils.exe", "-i", carpeta).WaitForExit(20000))
            Dim run As Dictionary(Of String, String) = Ayudas.LeerValores(carpeta, LlaveRun)
            Assert.Equal(carpeta & "\ZeusServer.exe", run("Zeus Server"))
            Assert.Equal(carpeta & "\DraneVex.exe", run("Zeus UI"))
            Assert.NotNull(Ayudas.ProcesoDe(carpeta & "/WatchDogZeusServer.exe", 5000))
            ' Con una segunda copia del watchdog en marcha, "-u" las detiene las dos y termina
            Dim segundo As Process = Ayudas.Ejecutar("WatchDogZeusServer.exe", "", carpeta)
            Threading.Thread.Sleep(2000)
            Assert.False(segundo.HasExited)

            Assert.True(Ayudas.Ejecutar("InstallUtils.exe", "-u", carpeta).WaitForExit(20000))
            Assert.Empty(Ayudas.LeerValores(carpeta, LlaveRun))
            Assert.Null(Ayudas.ProcesoDe(carpeta & "/WatchDogZeusServer.exe", 0))
            Assert.True(segundo.HasExited)
        Finally
            Ayudas.Limpiar(carpeta)
        End Try
    End Sub

    <Fact>
    Public Sub CambiarModo_SinInicioDeSesionWindows_VuelveAlModoAnteriorYGuardaMensaje()
        Dim carpeta As String = Ayudas.CarpetaConProgramas()
        Try
            ' Como hace DraneVex: guarda el modo pedido y llama a "-a <clave>".
            Ayudas.EscribirValores(carpeta, LlaveZeus, New Dictionary(Of String, String) From {{"ZeusExecution", "Service"}})
            Dim cambio As Process = Ayudas.Ejecutar("InstallUtils.exe", "-a clave", carpeta)
            Dim aceptar As Process = Process.Start("xdotool", "search --sync --name ""Credentials error|Low user permissions"" key --window %1 Return")
            Dim termino As Boolean = cambio.WaitForExit(20000)
            If Not aceptar.HasExited Then aceptar.Kill()
            Assert.True(termino)
            Dim zeus As Dictionary(Of String, String) = Ayudas.LeerValores(carpeta, LlaveZeus)
            Assert.Equal("Application", zeus("ZeusExecution"))
            Assert.Equal("", zeus("MsgChangeZeusExecution"))
        Finally
            Ayudas.Limpiar(carpeta)
        End Try
    End Sub

    <Fact>
    Public Sub OpcionDesconocida_CierraSinTocarNada()
        Dim carpeta As String = Ayudas.CarpetaConProgramas()
        Try
            Assert.True(Ayudas.Ejecutar("InstallUtils.exe", "-x", carpeta).WaitForExit(20000))
            Assert.False(Directory.Exists(Path.Combine(carpeta, ".mono", "registry", "CurrentUser", "software")))
        Finally
            Ayudas.Limpiar(carpeta)
        End Try
    End Sub

End Class

''' <summary>
''' Carpeta temporal con copias de los programas (hace de carpeta de instalación y de HOME), su
''' arranque bajo Mono y la lectura de los archivos del registro de Mono.
''' </summary>
Public Module Ayudas

    Public Function CarpetaConProgramas() As String
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "zeus-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(carpeta)
        For Each programa As String In {"InstallUtils.exe", "WatchDogZeusServer.exe"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, programa), Path.Combine(carpeta, programa))
        Next
        Return carpeta
    End Function

    Public Function Ejecutar(programa As String, argumentos As String, carpeta As String) As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(carpeta, programa) & """ " & argumentos) With {
            .UseShellExecute = False, .WorkingDirectory = carpeta}
        info.EnvironmentVariables("HOME") = carpeta
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(info)
    End Function

    Public Function LeerValores(carpeta As String, llave As String) As Dictionary(Of String, String)
        Dim archivo As String = Path.Combine(carpeta, ".mono/registry/CurrentUser", llave, "values.xml")
        If Not File.Exists(archivo) Then Return New Dictionary(Of String, String)
        Return XDocument.Load(archivo).Root.Elements("value").ToDictionary(Function(v) v.Attribute("name").Value, Function(v) v.Value)
    End Function

    Public Sub EscribirValores(carpeta As String, llave As String, valores As Dictionary(Of String, String))
        Dim archivo As String = Path.Combine(carpeta, ".mono/registry/CurrentUser", llave, "values.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(archivo))
        Call New XElement("values", valores.Select(Function(v) New XElement("value", New XAttribute("name", v.Key), New XAttribute("type", "string"), v.Value))).Save(archivo)
    End Sub

    ''' <summary>Un puerto TCP libre en loopback.</summary>
    Public Function PuertoLibre() As Integer
        Dim libre As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        libre.Start()
        PuertoLibre = CType(libre.LocalEndpoint, Net.IPEndPoint).Port
        libre.Stop()
    End Function

    ''' <summary>
    ''' Para los procesos con el HOME de la prueba: el servidor y lo que él lanza (el watchdog y
    ''' DraneVex). Dos pasadas, por lo que se lance mientras tanto.
    ''' </summary>
    Public Sub PararProcesosDe(home As String)
        For vuelta As Integer = 1 To 2
            For Each carpeta In Directory.GetDirectories("/proc")
                Try
                    If File.ReadAllText(carpeta & "/environ").Split(ChrW(0)).Contains("HOME=" & home) Then Process.GetProcessById(CInt(Path.GetFileName(carpeta))).Kill()
                Catch ex As Exception
                End Try
            Next
            Threading.Thread.Sleep(500)
        Next
    End Sub

    ''' <summary>
    ''' El proceso cuya línea de órdenes lleva un programa que acaba así, esperando hasta espera ms.
    ''' </summary>
    Public Function ProcesoDe(programa As String, espera As Integer) As Process
        Dim limite As Date = Now.AddMilliseconds(espera)
        Do
            For Each carpeta As String In Directory.GetDirectories("/proc")
                Try
                    If File.ReadAllText(carpeta & "/cmdline").Split(ChrW(0)).Any(Function(a) a.EndsWith(programa)) Then Return Process.GetProcessById(CInt(Path.GetFileName(carpeta)))
                Catch ex As Exception
                End Try
            Next
            Threading.Thread.Sleep(200)
        Loop While Now < limite
        Return Nothing
    End Function

    ''' <summary>Espera hasta que se cumpla la condición (una que falla cuenta como no cumplida).</summary>
    Public Function Esperar(condicion As Func(Of Boolean), Optional segundos As Integer = 20) As Boolean
        Dim limite As Date = Now.AddSeconds(segundos)
        Do
            Try
                If condicion() Then Return True
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(200)
        Loop While Now < limite
        Return False
    End Function

    ''' <summary>ZeusServer dentro de la prueba, con sus ajustes bajo otro nombre de programa.</summary>
    Public Sub ProgramaEnPruebas(programa As String, ajustes As Dictionary(Of String, String))
        ZeusServer.Globales.MANUFACTURER = "Raltefen"
        ZeusServer.Globales.PNAME = programa
        ZeusServer.Globales.ApplicationDataPath = "\Raltefen\" & programa
        For Each ajuste In ajustes
            SaveSetting("Raltefen", programa, ajuste.Key, ajuste.Value)
        Next
    End Sub

    ''' <summary>Borra los ajustes del programa de la prueba y su carpeta.</summary>
    Public Sub BorrarPruebas(programa As String, carpeta As String)
        Try
            DeleteSetting("Raltefen", programa)
        Catch ex As Exception
        End Try
        Try
            Directory.Delete(carpeta, True)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Limpiar(carpeta As String)
        Dim resto As Process = ProcesoDe(carpeta & "/WatchDogZeusServer.exe", 0)
        If resto IsNot Nothing Then resto.Kill()
        Try
            Directory.Delete(carpeta, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Arranca un proceso y lee su salida (a salida, si se da); con home, lo arranca allí, con ese
    ''' HOME y MONO_IOMAP=all.
    ''' </summary>
    Public Function Arrancar(programa As String, argumentos As String, Optional home As String = Nothing, Optional salida As Concurrent.ConcurrentQueue(Of String) = Nothing) As Process
        Dim info As New ProcessStartInfo(programa, argumentos) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        If home IsNot Nothing Then
            info.WorkingDirectory = home
            info.EnvironmentVariables("HOME") = home
            info.EnvironmentVariables("MONO_IOMAP") = "all"
        End If
        Dim proceso As Process = Process.Start(info)
        If salida IsNot Nothing Then AddHandler proceso.OutputDataReceived, Sub(s, e) salida.Enqueue(e.Data)
        proceso.BeginOutputReadLine()
        proceso.BeginErrorReadLine()
        Return proceso
    End Function

    Public Sub Parar(ParamArray procesos As Process())
        For Each proceso In procesos
            Try
                If proceso IsNot Nothing AndAlso Not proceso.HasExited Then proceso.Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Function RaizDelRepositorio() As String
        Dim raiz As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(raiz, "stubs", "ModemGSM"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        End While
        Return raiz
    End Function

    ''' <summary>
    ''' HOME temporal para ZeusServer con el módem GSM: lleva los ajustes dados y el ~/.mono/config
    ''' de stubs/ModemGSM, sin el cual Mono no abre un pseudoterminal.
    ''' </summary>
    Public Function CarpetaConModem(valores As Dictionary(Of String, String)) As String
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "zeus-modem-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(carpeta, ".mono"))
        File.Copy(Path.Combine(RaizDelRepositorio(), "stubs", "ModemGSM", "mono-config"), Path.Combine(carpeta, ".mono", "config"))
        EscribirValores(carpeta, "software/vb and vba program settings/raltefen/zeus", valores)
        Return carpeta
    End Function

    ''' <summary>
    ''' ZeusServer.exe y el módem sustituto (bin/stubs/ModemGSM.exe, en ttyA con sus argumentos y su
    ''' salida a salida) con HOME en la carpeta: socat une ttyA con ttyB, y el servidor abre ttyB
    ''' como "COM1", un enlace en su carpeta de trabajo. Devuelve servidor, módem y socat.
    ''' </summary>
    Public Function ArrancarServidorConModem(carpeta As String, argumentos_modem As String, Optional salida As Concurrent.ConcurrentQueue(Of String) = Nothing) As Process()
        Dim programas As String = Path.Combine(RaizDelRepositorio(), "bin")
        Dim socat As Process = Arrancar("socat", "pty,raw,echo=0,link=" & carpeta & "/ttyA pty,raw,echo=0,link=" & carpeta & "/ttyB", carpeta)
        Assert.True(Esperar(Function() File.Exists(carpeta & "/ttyB"), 5))
        Process.Start("ln", "-s """ & carpeta & "/ttyB"" """ & carpeta & "/COM1""").WaitForExit()
        Dim modem As Process = Arrancar("mono", """" & Path.Combine(programas, "stubs", "ModemGSM.exe") & """ " & carpeta & "/ttyA " & argumentos_modem, carpeta, salida)
        Return {Arrancar("mono", """" & Path.Combine(programas, "ZeusServer.exe") & """", carpeta), modem, socat}
    End Function

    ''' <summary>
    ''' Si la hebra de escritura de usuarios del servidor ya ha guardado filas del usuario en esa tabla
    ''' de la BD en uso. Se consulta sin recargar los usuarios: la hebra solo escribe los que estén
    ''' en memoria, y una recarga antes de que los escriba los perdería.
    ''' </summary>
    Public Function UsuarioEscritoEnBD(tabla As String, usuario As String) As Boolean
        Dim base_datos As Object = ZeusServer.bd.nueva_variable_bd()
        Dim resultado = If(ZeusServer.bd.MyDBMS = ZeusServer.bd.tipo_DBMS.MySQL,
                           ZeusServer.bd_mysql.abrir_usuarios_MySQL(base_datos, ZeusServer.bd.LecturaEscritura.Lectura, tabla, NombreUsuario:=usuario),
                           ZeusServer.bd_sqlite.abrir_usuarios_SQLite(base_datos, ZeusServer.bd.LecturaEscritura.Lectura, tabla, NombreUsuario:=usuario)).Result
        ZeusServer.bd.cerrar_base_datos_usuarios(resultado.base_datos)
        Return resultado.hay_resultados
    End Function

End Module
