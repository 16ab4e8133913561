Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit

''' <summary>
''' Arranca WatchDogZeusServer.exe bajo Mono con HOME en una carpeta temporal y los ajustes
''' apuntando a un servidor HTTP de la prueba en este equipo. La primera comprobación llega a los
''' 10 segundos del arranque.
''' </summary>
<Collection("Procesos Zeus")>
Public Class WatchdogTests

    <Fact>
    Public Sub ArranqueBajoMono_EscribeElLogYCompruebaLaWebDeZeus()
        Dim carpeta As String = Ayudas.CarpetaConProgramas()
        Dim puerto As Integer = Ayudas.PuertoLibre()
        Ayudas.EscribirValores(carpeta, "software/vb and vba program settings/raltefen/zeus", New Dictionary(Of String, String) From {
            {"CustomLocalIP", "1"}, {"TCPIPLocalIP", "localhost"}, {"TCPIPPort", puerto.ToString()}})
        Dim carpetaLog As String = Path.Combine(carpeta, ".config", "Raltefen", "Zeus")
        Directory.CreateDirectory(carpetaLog)

        Using web As New HttpListener()
            web.Prefixes.Add("http://localhost:" & puerto & "/")
            web.Start()
            Dim peticion As IAsyncResult = web.BeginGetContext(Nothing, Nothing)
            Dim watchdog As Process = Ayudas.Ejecutar("WatchDogZeusServer.exe", "", carpeta)
            Try
                Assert.True(peticion.AsyncWaitHandle.WaitOne(20000))
                Dim contexto As HttpListenerContext = web.EndGetContext(peticion)
                Assert.Equal("/", contexto.Request.Url.AbsolutePath)
                contexto.Response.Close(Text.Encoding.UTF8.GetBytes("ok"), False)
                Assert.False(watchdog.HasExited)
                Assert.Contains("INICIANDO WATCHDOG", File.ReadAllText(Path.Combine(carpetaLog, "logWatchdog.txt")))
            Finally
                If Not watchdog.HasExited Then watchdog.Kill()
                Ayudas.Limpiar(carpeta)
            End Try
        End Using
    End Sub

End Class
