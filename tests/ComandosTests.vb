Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Xunit
Imports Zeus = ZeusServer.Globales

''' <summary>
''' Comandos a las estaciones, alta automática de estaciones y ZeusIDs con el código del servidor en
''' este proceso: los ajustes van a un PNAME propio del registro de Mono (se borra al final) y la BD
''' SQLite a una carpeta temporal. La descarga programada por llamada de datos arranca ZeusServer.exe
''' con el módem sustituto stubs/ModemGSM.
''' </summary>
<Collection("Procesos Zeus")>
Public Class ComandosTests

    Private Const PNAME_PRUEBAS As String = "ZeusPruebasComandos"

    ''' <summary>
    ''' Servidor nuevo con una estación EST9 (teléfono 600111222) y un usuario "ana" con acceso a
    ''' ella. Las hebras del módem pasan a segundo plano para que no retengan el proceso de pruebas.
    ''' </summary>
    Private Shared Function NuevoServidor(ajustes As Dictionary(Of String, String)) As ZeusServer.CommsServerClass
        ProgramaEnPruebas(PNAME_PRUEBAS, ajustes)
        Zeus.Nemos.Clear()
        Zeus.DatosUsuarios.Clear()
        Zeus.Nemos("EST9") = New ZeusServer.Globales.TPNemos With {.ZeusID = "EST9", .nombre_alias = "Pozo", .Model = "HERMES_M103", .Phone_Num = "600111222"}
        Dim ana As New ZeusServer.Globales.PropiedadesUsuarios With {.nombre = "ana", .SendCommandsEn = True}
        ana.estaciones_a_las_que_tiene_acceso.Add("EST9")
        Zeus.DatosUsuarios("ana") = ana
        Dim nuevo As New ZeusServer.CommsServerClass
        For Each hebra In {"GsmThread", "GsmWatchdogThread"}
            CType(GetType(ZeusServer.RaltefenGSMClass).GetField(hebra, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(nuevo.Raltefen), Threading.Thread).IsBackground = True
        Next
        Zeus.InstanciaCommsServer = nuevo
        Return nuevo
    End Function

    Private Shared Sub Terminar(servidor As ZeusServer.CommsServerClass)
        servidor.Raltefen.GsmCommEnabled = False
        Try
            DeleteSetting(Zeus.MANUFACTURER, PNAME_PRUEBAS)
        Catch ex As Exception
        End Try
    End Sub

    <Fact>
    Public Sub ComandoDeLaWebYDeLaAPI_SeEncolaSeGuardaEnLaBDYQuedaPendiente()
        Dim carpeta_bd As String = Path.Combine(Path.GetTempPath(), "bd-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(carpeta_bd)
        Dim servidor = NuevoServidor(New Dictionary(Of String, String) From {{"DBMS", "SQLite"}, {"BD_Path", carpeta_bd}})
        Try
            Assert.Equal("", Task.Run(Function() ZeusServer.bd.inicializar_base_datos(ZeusServer.bd.tipo_DBMS.SQLite)).Result)
            Task.Run(AddressOf servidor.LoadConf).Wait() 'sin el contexto de xunit, como en el arranque

            'API SendMsg por GPRS y envío desde un sinóptico de la web (envio_comando_sinoptico.html), que lo guarda como la API
            Assert.Equal("200", ZeusServer.APIRest.RecibirPayloadAPIrest_SendMsg_V1("ana", "EST9", "OUT1=1", False).code)
            Dim fecha As Date = Now
            Dim id_web = servidor.encolar_comando_estacion("EST9", "ana", False, "OUT2=0", fecha, -1, "SIN1:valvula")
            servidor.ChannelEscrituraBDestaciones.Writer.TryWrite("encolar_comando;EST9;" & id_web & ";ana;OUT2=0;" & fecha.ToString("dd\/MM\/yyyy HH\:mm\:ss"))

            Dim cola = servidor.colas_comandos_enviar_estaciones("EST9").ToList
            Assert.Equal({"OUT1=1", "OUT2=0"}, cola.Select(Function(c) c.Comando))
            Assert.NotEqual(cola(0).Msg_Id, id_web)
            Assert.Contains("OUT1=1", ZeusServer.APIRest.DevolverPayloadAPIrest_PendingMessages_V1("ana").message)

            'Guardado en comandos_encolados_estaciones: otro servidor lo vuelve a encolar al arrancar
            Assert.True(Esperar(Function()
                                    Using conexion As New SQLite.SQLiteConnection("Data Source=" & carpeta_bd & "/estaciones.db3")
                                        conexion.Open()
                                        Return CLng(New SQLite.SQLiteCommand("SELECT COUNT(*) FROM comandos_encolados_estaciones", conexion).ExecuteScalar()) = 2
                                    End Using
                                End Function, 15))
            'El otro arranque abre la BD aunque un arranque interrumpido dejara su archivo de prueba de escritura
            File.WriteAllText(Path.Combine(carpeta_bd, "tempFile.tmp"), "")
            Assert.Equal("", Task.Run(Function() ZeusServer.bd.inicializar_base_datos(ZeusServer.bd.tipo_DBMS.SQLite)).Result)
            Dim otro = NuevoServidor(New Dictionary(Of String, String))
            Task.Run(AddressOf otro.LoadConf).Wait()
            Dim guardado = otro.colas_comandos_enviar_estaciones("EST9").ToList
            Assert.Equal(cola.Select(Function(c) c.Msg_Id), guardado.Select(Function(c) c.Msg_Id))
            Assert.Equal("ana", guardado(0).Usuario)
            Assert.Equal("OUT1=1", guardado(0).Comando)
            Terminar(otro)
        Finally
            Terminar(servidor)
            Directory.Delete(carpeta_bd, True)
        End Try
    End Sub

    ''' <summary>
    ''' ZeusServer bajo Mono con el módem simulado (Ayudas.ArrancarServidorConModem). La estación
    ''' llega desde DraneVex con descargas todos los días a esta hora; HebraDescargasAutomaticas mira
    ''' las descargas cada minuto.
    ''' </summary>
    <Fact>
    Public Sub DescargaProgramada_LlamaALaEstacionPorElModem()
        Dim carpeta As String = Ayudas.CarpetaConModem(New Dictionary(Of String, String) From {
            {"TCPIPPort", CStr(Ayudas.PuertoLibre())}, {"GsmModemEnabled", "1"}, {"GsmModemComPort", "1"}})
        Dim salida As New Concurrent.ConcurrentQueue(Of String)
        Dim procesos As Process() = {}
        Try
            procesos = Ayudas.ArrancarServidorConModem(carpeta, "", salida)

            Dim estacion As New DraneVex.Globales.TPNemos With {.ZeusID = "EST9", .nombre_alias = "Pozo", .Model = "HERMES_M103", .Group = "", .Phone_Num = "600111222", .Week = 127, .DownLoadTime = Now}
            'Como la envía DraneVex (General.vb): CheckNemos y las sumas vacías
            DraneVex.comunicaciones_con_server.CheckNemos(estacion)
            For i As Integer = 0 To estacion.Sumas.Length - 1
                If estacion.Sumas(i) Is Nothing Then estacion.Sumas(i) = ""
            Next
            Assert.True(Esperar(Function() DraneVex.comunicaciones_con_server.SendCommand("CMD_SEND_estaciones_nuevas", New List(Of DraneVex.Globales.TPNemos) From {estacion}, ZeusServer.GeneralConsole.Host, ZeusServer.GeneralConsole.PortRead), 20))

            Assert.True(Esperar(Function() salida.Contains("<< ATD600111222"), 90), "No hay llamada de datos")
            Dim log_comandos As String = Path.Combine(carpeta, ".config", "Raltefen", "Zeus", "logCommands.txt")
            Assert.True(Esperar(Function() File.Exists(log_comandos) AndAlso File.ReadAllText(log_comandos).Contains("DATA CALL, STATION: EST9   NUMBER: 600111222   RESULT: 8"), 10))
        Finally
            Ayudas.Parar(procesos)
            Ayudas.PararProcesosDe(carpeta)
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    ''' <summary>
    ''' Pasa un mensaje de DraneVex (comunicaciones_con_server.SendCommand) al manejador de la UI
    ''' del servidor (GeneralConsole.JobWorker), como la escucha de la UI.
    ''' </summary>
    Private Shared Sub MensajeDeDraneVex(comando As String, dato As Object)
        Dim escucha As New TcpListener(IPAddress.Loopback, 0)
        escucha.Start()
        Try
            Dim envio = Task.Run(Function() DraneVex.comunicaciones_con_server.SendCommand(comando, dato, "127.0.0.1", CType(escucha.LocalEndpoint, IPEndPoint).Port))
            Dim cliente As TcpClient = escucha.AcceptTcpClient()
            Assert.True(envio.Result)
            GetType(ZeusServer.GeneralConsole).GetMethod("JobWorker", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {cliente})
        Finally
            escucha.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AltaAutomaticaYCambioDeNumeroDeSerieDesdeLosAvisosDeDraneVex()
        Dim servidor = NuevoServidor(New Dictionary(Of String, String))
        Try
            MensajeDeDraneVex("CMD_SEND_dar_de_alta_estacion_automaticamente", "NUEVA1")

            Assert.True(Esperar(Function() Zeus.Nemos.ContainsKey("NUEVA1"), 5))
            Assert.Equal("NUEVA1", Zeus.Nemos("NUEVA1").nombre_alias)
            Assert.True(servidor.conexiones_diarias_clientes_hardware.ContainsKey("NUEVA1"))
            Dim mensaje As String = Nothing
            Assert.True(servidor.ChannelEscrituraBDestaciones.Reader.TryRead(mensaje))
            Assert.Equal("guardar_estacion_entera;NUEVA1", mensaje)

            MensajeDeDraneVex("CMD_SET_permitir_cambio_num_serie_estacion_aviso", New KeyValuePair(Of String, String)("NUEVA1", "SN-2"))

            Assert.True(Esperar(Function() Zeus.Nemos("NUEVA1").Serial = "SN-2", 5))
            Assert.True(servidor.ChannelEscrituraBDestaciones.Reader.TryRead(mensaje))
            Assert.Equal("guardar_numero_serie;NUEVA1", mensaje)
        Finally
            Terminar(servidor)
        End Try
    End Sub

    <Fact>
    Public Sub ZeusIDsPedidosDesdeDraneVex_SeCreanAlArrancarParaElUsuario()
        Dim servidor = NuevoServidor(New Dictionary(Of String, String) From {{"zidstationcount", "1000041"}})
        Try
            'Lo que hace el arranque con los ajustes ZeusIDGenerationPending* que deja "Generar ZeusIDs"
            Threading.Interlocked.Exchange(Zeus.ContadorAscendenteZeusIDestaciones, 1000041)
            servidor.generarXZeusIDparaUsuarioEnElArranqueDeZeus("ana", 2, "Nueva", "HERMES_M103")

            Assert.Equal("Nueva 1", Zeus.Nemos("1000042").nombre_alias)
            Assert.Equal("Nueva 2", Zeus.Nemos("1000043").nombre_alias)
            Assert.Equal({"EST9", "1000042", "1000043"}, Zeus.DatosUsuarios("ana").estaciones_a_las_que_tiene_acceso)
            Assert.Equal("1000043", GetSetting(Zeus.MANUFACTURER, PNAME_PRUEBAS, "zidstationcount", ""))
        Finally
            Terminar(servidor)
        End Try
    End Sub

End Class
