Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit
Imports ZeusServer

''' <summary>
''' Alarmas, correo y SMS de ZeusServer con los sustitutos del servidor de correo (aiosmtpd de
''' Debian, que guarda cada correo en un Maildir) y del módem GSM (stubs/ModemGSM sobre un par de
''' pseudoterminales de socat). Cada prueba arranca y para sus procesos.
''' </summary>
Public Class AlarmasSMSTests

    Private Const PROGRAMA_PRUEBAS As String = "ZeusPruebasAlarmas"

    ' Servidor de correo de Debian: cada correo que recibe queda como un archivo en carpeta/new
    Private Shared Function ServidorCorreo(puerto As Integer, carpeta As String) As Process
        Dim servidor As Process = Arrancar("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" & puerto & " -c aiosmtpd.handlers.Mailbox """ & carpeta & """")
        Assert.True(Esperar(Function() New TcpClient("127.0.0.1", puerto).Connected, 10), "aiosmtpd no arranca")
        Return servidor
    End Function

    Private Shared Function Correos(carpeta As String) As String()
        If Not Directory.Exists(Path.Combine(carpeta, "new")) Then Return New String() {}
        Return Directory.GetFiles(Path.Combine(carpeta, "new")).Select(Function(f) File.ReadAllText(f)).ToArray
    End Function

    ''' <summary>
    ''' El servidor dentro de la prueba, con sus ajustes bajo otro nombre de programa: BD SQLite en la
    ''' carpeta y correo por el puerto dado, como lo deja LoadConf al arrancar.
    ''' </summary>
    Private Shared Sub PrepararServidor(carpeta As String, puerto_smtp As Integer)
        ProgramaEnPruebas(PROGRAMA_PRUEBAS, New Dictionary(Of String, String) From {{"BD_Path", carpeta}, {"SMTP_Address", "127.0.0.1"}, {"SMTP_Port", CStr(puerto_smtp)}, {"SMTP_emailFrom", "zeus@localhost"}})
        bd.inicializar_base_datos(bd.tipo_DBMS.SQLite).Wait()
        Globales.InstanciaCommsServer = New CommsServerClass
        Globales.InstanciaCommsServer.LoadConf()
    End Sub

    <Fact>
    Public Sub AlarmaSubidaPorLaAPI_SeGuardaSeEnviaPorCorreoYSeEncolaSuSMS()
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "zeus-alarmas-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(carpeta)
        Dim puerto_smtp As Integer = Ayudas.PuertoLibre()
        Dim correo As Process = ServidorCorreo(puerto_smtp, Path.Combine(carpeta, "correo"))
        Try
            PrepararServidor(carpeta, puerto_smtp)
            Globales.Nemos("EST7") = New Globales.TPNemos With {.ZeusID = "EST7", .nombre_alias = "Depósito norte", .Phone_Num = "+34600000007"}
            ' Destinos: correo sin máscara, móvil con máscara del canal 3 de EST7, móvil desactivado y móvil sólo de otra estación
            Dim usuario As New Globales.PropiedadesUsuarios With {.nombre = "ana", .ResendAlarmsEn = True,
                .reenvio_alarmas = "ana@example.com:Ana:True$+34600111222:Móvil:True$+34600999999:Viejo:False$+34600555555:Otro:True"}
            usuario.estaciones_a_las_que_tiene_acceso.Add("EST7")
            usuario.mascara_reenvio_alarmas("+34600111222") = New Dictionary(Of String, List(Of Short)) From {{"EST7", New List(Of Short) From {3}}}
            usuario.mascara_reenvio_alarmas("+34600555555") = New Dictionary(Of String, List(Of Short)) From {{"EST8", New List(Of Short)}}
            Globales.DatosUsuarios("ana") = usuario

            Dim alarma As New APIRest.AlarmsAPI("EST7", New Date(2026, 3, 4, 5, 6, 7), 1, 3, "Nivel alto 5.3", "")
            Assert.Equal("200", APIRest.RecibirPayloadAPIrest_UploadAlarms_V1("ana", New List(Of APIRest.AlarmsAPI) From {alarma}, False).code)

            Assert.True(Esperar(Function() Correos(Path.Combine(carpeta, "correo")).Length > 0, 20), "No llega el correo de la alarma")
            Dim mensaje As String = Correos(Path.Combine(carpeta, "correo")).Single
            Assert.Contains("To: ana@example.com", mensaje)
            ' Cuerpo en UTF-8 y base64, tras la línea en blanco de las cabeceras
            Dim cuerpo As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(mensaje.Substring(mensaje.IndexOf(vbLf & vbLf)).Trim))
            Assert.StartsWith("Depósito norte: Nivel alto 5.3", cuerpo)

            ' Guardada en la tabla SMS, tal como la leen las páginas de alarmas
            Dim resultado = bd.abrir_sms(bd.nueva_variable_bd(Nothing), bd.LecturaEscritura.Lectura, "EST7", bd.MetodoOrdenacionBD.PrimeroMasReciente).Result
            Assert.True(resultado.hay_resultados)
            Assert.Equal("#FF260304050607,3,1,EST7," & MotivoToString(1, -1) & ",Nivel alto 5.3", CStr(bd.obtener_dato_BD(resultado.base_datos, "Dato")))
            bd.cerrar_base_datos_sms(resultado.base_datos)

            ' Sólo el móvil activo con EST7 en su máscara espera su SMS para la hebra de reenvío
            Dim sms = Globales.InstanciaCommsServer.sms_rebote_alarmas_clientes.ToArray
            Assert.Equal({"+34600111222"}, sms.Select(Function(s) s.Addres).ToArray)
            Assert.Equal("Depósito norte: Nivel alto 5.3", sms(0).Texto)
        Finally
            Globales.DatosUsuarios.TryRemove("ana", Nothing)
            Globales.Nemos.TryRemove("EST7", Nothing)
            Parar(correo)
            BorrarPruebas(PROGRAMA_PRUEBAS, carpeta)
        End Try
    End Sub

    <Fact>
    Public Sub CorreoDePruebaDeDraneVex_LlegaPorElServidorConfigurado_YSinServidorSoloFalla()
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "zeus-alarmas-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(carpeta)
        Dim puerto_smtp As Integer = Ayudas.PuertoLibre()
        Dim correo As Process = ServidorCorreo(puerto_smtp, Path.Combine(carpeta, "correo"))
        Try
            PrepararServidor(carpeta, puerto_smtp)
            comunicaciones_con_ui.mandarEmailTest_desde_UI("admin@example.com")
            Dim mensaje As String = Correos(Path.Combine(carpeta, "correo")).Single
            Assert.Contains("To: admin@example.com", mensaje)
            Assert.Contains("TEST email ZeusServer", mensaje)

            ' Sin la hebra de volcado de alarmas la BD de alarmas no se prueba: ni aviso crítico ni correo de incidencia
            SaveSetting(Globales.MANUFACTURER, Globales.PNAME, "email_incidence", "admin@example.com")
            Globales.InstanciaCommsServer = New CommsServerClass
            bd.MyDBMS = bd.tipo_DBMS.MySQL
            Try
                CType(GetType(GeneralConsole).GetMethod("ComprobarAccesoBD", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing), Task).Wait()
            Finally
                bd.MyDBMS = bd.tipo_DBMS.SQLite
            End Try
            Assert.Single(Correos(Path.Combine(carpeta, "correo")))

            Parar(correo)
            correo.WaitForExit()
            Assert.False(Globales.InstanciaCommsServer.EnviarEmailsAlarma(New List(Of String) From {"admin@example.com"}, "texto", "asunto", ""))
        Finally
            Parar(correo)
            BorrarPruebas(PROGRAMA_PRUEBAS, carpeta)
        End Try
    End Sub

    ''' <summary>
    ''' ZeusServer.exe de verdad con el módem GSM sustituto (Ayudas.ArrancarServidorConModem).
    ''' </summary>
    <Fact>
    Public Sub ModemGSM_SMSDeUnaEstacionEsAlarma_SMSDeLaAPISale_SuEstadoLlegaALaUI_YUnSMTPSinServidorQuedaEnElLog()
        Dim puerto_web As Integer = Ayudas.PuertoLibre()
        Dim carpeta As String = Ayudas.CarpetaConModem(New Dictionary(Of String, String) From {
            {"TCPIPPort", CStr(puerto_web)}, {"GsmModemEnabled", "1"}, {"GsmModemSMSEnabled", "1"}, {"GsmModemComPort", "1"},
            {"SMTP_Address", "127.0.0.1"}, {"SMTP_Port", CStr(Ayudas.PuertoLibre())}, {"SMTP_emailFrom", "zeus@localhost"}})
        Dim datos As String = Path.Combine(carpeta, ".config", "Raltefen", "Zeus")

        ' Lo que recibiría DraneVex (estado del módem y log de GSMDebug), con su propia lectura de los paquetes
        Dim recibidos As New Concurrent.ConcurrentBag(Of DraneVex.comunicaciones_con_server.CommandPackage)
        Dim interfaz As New TcpListener(IPAddress.Parse(GeneralConsole.Host), GeneralConsole.PortWrite)
        interfaz.Start()
        Call New Threading.Thread(Sub()
                                      Try
                                          Do
                                              Using cliente As TcpClient = interfaz.AcceptTcpClient()
                                                  Dim flujo As Stream = cliente.GetStream()
                                                  recibidos.Add(ProtoBuf.Serializer.DeserializeWithLengthPrefix(Of DraneVex.comunicaciones_con_server.CommandPackage)(DraneVex.comunicaciones_con_server.deserializarDatosComprimidos(flujo), ProtoBuf.PrefixStyle.Base128))
                                              End Using
                                          Loop
                                      Catch ex As Exception
                                      End Try
                                  End Sub) With {.IsBackground = True}.Start()

        Dim procesos As Process() = {}
        Try
            procesos = Ayudas.ArrancarServidorConModem(carpeta, carpeta & "/enviados.txt " & carpeta & "/entrantes")
            Dim servidor As Process = procesos(0)

            Directory.CreateDirectory(carpeta & "/entrantes")
            File.WriteAllText(carpeta & "/entrantes/1.tmp", "+34600111222" & vbLf & "#FF260304050607,2,1,EST1,ALARMA,Nivel alto 5.3")
            File.Move(carpeta & "/entrantes/1.tmp", carpeta & "/entrantes/1.txt")

            ' FailIfMissing: abrirla antes que el servidor la crearía vacía, y el servidor ya no le pondría sus tablas
            Dim dato As String = ""
            Assert.True(Esperar(Function()
                                    Using conexion As New System.Data.SQLite.SQLiteConnection("Data Source=" & datos & "/sms.db3;FailIfMissing=True")
                                        conexion.Open()
                                        Using consulta As New System.Data.SQLite.SQLiteCommand("SELECT Numero || ' ' || Dato FROM SMS WHERE Estacion = 'EST1'", conexion)
                                            dato = CStr(consulta.ExecuteScalar())
                                        End Using
                                    End Using
                                    Return dato <> ""
                                End Function, 60), "La alarma del SMS no llega a la BD")
            Assert.Equal("+34600111222 #FF260304050607,2,1,EST1,ALARMA,Nivel alto 5.3", dato)
            ' Módem registrado (GsmReady) con el nivel de señal del sustituto, y sus comandos AT en el log de GSMDebug
            Assert.True(Esperar(Function() recibidos.OfType(Of DraneVex.comunicaciones_con_server.CommandPackageGSMData).Any(Function(p) p.data.GsmStatus = DraneVex.comunicaciones_con_server.GsmStatusCode.GsmReady AndAlso p.data.GsmSignalLevel = 20), 10))
            Assert.Contains(recibidos.OfType(Of DraneVex.comunicaciones_con_server.CommandPackageListString).Where(Function(p) p.cmd = "CMD_SET_logDebugGSM").SelectMany(Function(p) p.data), Function(l) l = "RxGsm: +CSQ: 20,99")

            ' Un SMS de la API (SendMsg con sendBySMS) de un usuario dado de alta desde DraneVex: la respuesta espera al envío del módem
            Dim nuevo As New DraneVex.Globales.PropiedadesUsuarios With {.nombre = "ana", .contraseña = "ClaveDePrueba123", .email = "ana@example.com", .SuperUserEn = True}
            Assert.True(DraneVex.comunicaciones_con_server.SendCommand("CMD_SEND_usuarios_nuevos", New List(Of DraneVex.Globales.PropiedadesUsuarios) From {nuevo}, GeneralConsole.Host, GeneralConsole.PortRead))
            ' El uso de ZeusAPI se marca después del alta, como en DraneVex
            Threading.Thread.Sleep(1000)
            Assert.True(DraneVex.comunicaciones_con_server.SendCommand("CMD_SEND_usuarios_modificados", New List(Of DraneVex.Globales.PropiedadesUsuarios) From {nuevo}, GeneralConsole.Host, GeneralConsole.PortRead))
            Dim web As New WebClient
            Dim token As String = ""
            Assert.True(Esperar(Function()
                                    token = web.UploadString("http://127.0.0.1:" & puerto_web & "/api/v1/token", "user=ana&password=ClaveDePrueba123")
                                    Return token.Contains("""200""")
                                End Function, 10))
            web.Headers("Authorization") = "Bearer " & token.Split(""""c)(7)
            Assert.Equal("{""code"":""200"",""message"":""""}", web.UploadString("http://127.0.0.1:" & puerto_web & "/api/v1/SendMsg", "destination=%2B34600333444&messageText=PRUEBA&sendBySMS=true"))
            Assert.EndsWith(vbTab & "+34600333444" & vbTab & "PRUEBA" & vbLf, File.ReadAllText(carpeta & "/enviados.txt"))
            ' Ocho caracteres caben en siete octetos: la PDU acaba en la longitud (08) y esos siete octetos
            Assert.Equal("{""code"":""200"",""message"":""""}", web.UploadString("http://127.0.0.1:" & puerto_web & "/api/v1/SendMsg", "destination=%2B34600333444&messageText=PRUEBA08&sendBySMS=true"))
            Assert.True(Esperar(Function() recibidos.OfType(Of DraneVex.comunicaciones_con_server.CommandPackageListString).Where(Function(p) p.cmd = "CMD_SET_logDebugGSM").SelectMany(Function(p) p.data).Any(Function(l) l.StartsWith("TxGsm: 0011") AndAlso l.EndsWith("AA085069B5280CC270" & ChrW(26))), 10))

            ' El correo de prueba de DraneVex con el servidor SMTP apuntando a un puerto sin nadie
            Assert.True(DraneVex.comunicaciones_con_server.SendCommand("CMD_SET_envio_email_test", "admin@example.com", GeneralConsole.Host, GeneralConsole.PortRead))
            Assert.True(Esperar(Function() File.ReadAllText(datos & "/logErrors.txt").Contains("EnviarEmailsAlarma"), 20), "El fallo de correo no queda en logErrors.txt")
            Assert.False(servidor.HasExited)
        Finally
            interfaz.Stop()
            Ayudas.PararProcesosDe(carpeta)
            Parar(procesos)
            Try
                Directory.Delete(carpeta, True)
            Catch ex As Exception
            End Try
        End Try
    End Sub

End Class
