Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading
Imports System.Threading.Channels

''' <summary>
''' Servidor de comunicaciones: configuración (módem GSM, pasarela SMS), hebras de escucha,
''' clientes conectados, contadores diarios de las estaciones, colas de escritura en la BD,
''' colas de comandos, correos y SMS. La instancia única es Globales.InstanciaCommsServer.
''' </summary>
Partial Public Class CommsServerClass

#Region "Tipos"

    ''' <summary>
    ''' Valor booleano compartido entre hebras (RefuseSoftwareClients, RefuseHardwareClients).
    ''' </summary>
    Public Class ValorCompartido
        Public valor As Boolean = False
    End Class

    ''' <summary>
    ''' Resultado de un envío de SMS (módem GSM o pasarela), encolado en SMSSentQ.
    ''' </summary>
    Public Structure ValorDevueltoEventoSmsSent
        Public SMS_ID As Integer
        Public Succes As Boolean
        Public ErrorString As String
    End Structure

    ''' <summary>
    ''' SMS pendiente de reenvío (rebote de alarmas a los teléfonos de los clientes).
    ''' </summary>
    Public Structure DatosSMS
        Public Texto As String
        Public Addres As String
        Public MsgID As Integer
    End Structure

    ''' <summary>
    ''' Comando pendiente de enviar a una estación, o ya ejecutado (historial de ZeusWeb).
    ''' </summary>
    Public Class DatosComandoEstacion
        Public Estacion As String = ""
        Public Msg_Id As Integer
        Public Comando As String = ""
        Public Usuario As String = ""
        Public FechaPeticion As Date
        Public NoEsperarRespuesta As Boolean
        Public identificador_control_sinoptico As String = ""
    End Class

    ''' <summary>
    ''' Petición a la hebra de volcado de alarmas (accion_a_realizar "nueva_alarma").
    ''' </summary>
    Public Class Datos_alarma_a_guardar_o_modificar_en_BD
        Public accion_a_realizar As String = ""
        Public Numero As String = ""
        Public Dato As String = ""
    End Class

    ''' <summary>
    ''' Estadística de un cliente hardware (una fila de estadisticas_estaciones).
    ''' </summary>
    Public Class estadisticaClienteHardware
        Public estacion As String = ""
        Public fecha As Date = Now
        Public num_historicos As Integer
        Public num_alarmas As Integer
        Public num_bytes_enviados As Integer
        Public num_bytes_recibidos As Integer
        Public nueva_conexion As Boolean
        Public comentarios As String = ""
    End Class

    ''' <summary>
    ''' Entrada de la caché de número de alarmas por usuario.
    ''' </summary>
    Public Class DatosCacheAlarmasUsuario
        Public fecha_actualizacion As Date = Now
        ' Por estación: número de alarmas sin cerrar, o -1 si la estación lleva demasiado tiempo sin conectar
        Public valor_devuelto_funcion As New Dictionary(Of String, Integer)
        Public num_alarmas_por_estacion As New Dictionary(Of String, Integer)
        Public num_total_alarmas As Integer
        Public lista_alarmas_reconocidas As New List(Of String)
        Public lista_alarmas_no_reconocidas As New List(Of String)
    End Class

    ''' <summary>
    ''' Contenido estático de ZeusWeb guardado en memoria (imágenes de fondo, objetos de sinópticos).
    ''' </summary>
    Public Class ContenidoEstaticoZeusWeb
        Public contenido As Byte()
        Public md5 As String = ""
        Public fecha_modificacion As String = ""
    End Class

    ''' <summary>
    ''' Respuesta de ZeusWeb ya preparada para escribirla en el socket.
    ''' </summary>
    Public Class RespuestaWeb
        Public codigo As String = "200"
        Public cabeceras As New Dictionary(Of String, String)
        Public contenido As Byte() = New Byte() {}
    End Class

#End Region

#Region "Estado compartido"

    Public RefuseSoftwareClients As New ValorCompartido
    Public RefuseHardwareClients As New ValorCompartido

    Public ConnectedHardwareClients As New ConcurrentDictionary(Of String, Globales.datos_hebra_hardware)(StringComparer.OrdinalIgnoreCase)
    Public ConnectedSoftwareClients As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ' Valor: fecha de la última petición "dd/MM/yyyy HH:mm:ss" (HebraPurgeConnectedWebAndAndroidAndIosClients los purga a los 2 minutos)
    Public ConnectedWebClients As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public ConnectedAndroidClients As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public ConnectedIosClients As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public ConnectedSoftwareClientIsAPI As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    'Contadores diarios por estación (se ponen a cero a las 00:18 en HebraCaducidadBBDDyVarios)
    Public estadisticas_clientes_hardware As New ConcurrentDictionary(Of String, estadisticaClienteHardware)(StringComparer.OrdinalIgnoreCase)
    Public consumo_diario_clientes_hardware As New ConcurrentDictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Public historicos_diarios_clientes_hardware As New ConcurrentDictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
    Public alarmas_recibidas_diarias_clientes_hardware As New ConcurrentDictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Public cambios_diarios_numero_serie_clientes_hardware As New ConcurrentDictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Public conexiones_en_menos_de_40_seg_clientes_hardware As New ConcurrentDictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Public conexiones_diarias_clientes_hardware As New ConcurrentDictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly MAX_HISTORICOS_DIARIOS_CLIENTES_HARDWARE As Integer = 100000

    'Canales de escritura en la BD. Mensajes "operacion;clave[;más campos]"
    Public ChannelEscrituraBDusuarios As Channel(Of String) = Channel.CreateUnbounded(Of String)()
    Public ChannelEscrituraBDestaciones As Channel(Of String) = Channel.CreateUnbounded(Of String)()
    Public ChannelBloquesHistoricosPorVolcarEnBD As Channel(Of Globales.TPHistor()) = Channel.CreateUnbounded(Of Globales.TPHistor())()
    Public ChannelAlarmasNuevasPorTratar As Channel(Of Datos_alarma_a_guardar_o_modificar_en_BD) = Channel.CreateUnbounded(Of Datos_alarma_a_guardar_o_modificar_en_BD)()

    Public VolcadoBDHistoricosThread As Thread
    Public VolcadoBDAlarmasThread As Thread
    Private VolcadoBDUsuariosThread As Thread
    Private VolcadoBDEstacionesThread As Thread
    Private EventosSMSEnviadosThread As Thread

    'Comandos a las estaciones
    Public colas_comandos_enviar_estaciones As New ConcurrentDictionary(Of String, ConcurrentQueue(Of DatosComandoEstacion))(StringComparer.OrdinalIgnoreCase)
    ' ID del comando o SMS -> "usuario$$API$$", y al terminar "usuario$$API_DONE_OK$$" o "usuario$$API_DONE_BAD$$"
    Public ID_comandos_clientes As New ConcurrentDictionary(Of Integer, String)
    Private contador_id_comandos As Integer = CInt((Now - New DateTime(2020, 1, 1)).TotalSeconds Mod 1000000000)

    'Correo
    Public fecha_ultimo_envio_email_incidencia_base_datos As DateTime = DateTime.MinValue

    'SMS
    Public Raltefen As New RaltefenGSMClass
    Public my_gateway_sms As Object = Nothing
    Public cerrojoGatewaySMS As New Object
    Public sms_rebote_alarmas_clientes As New ConcurrentQueue(Of DatosSMS)
    Public Shared SMSSentQ As New ConcurrentQueue(Of ValorDevueltoEventoSmsSent)

    'Web
    Public redireccion_http As String = ""
    Public sesiones As New ConcurrentDictionary(Of String, ConcurrentDictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
    Public maxSesionesPorUsuario As Integer = 10
    Public LONGITUD_MINIMA_CONTRASENAS As Integer = 12
    Public LONGITUD_MAXIMA_CONTRASENAS As Integer = 32
    Public cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached As New ConcurrentDictionary(Of String, DatosCacheAlarmasUsuario)(StringComparer.OrdinalIgnoreCase)
    Public cache_contenidos_estaticos_zeusweb As New ConcurrentDictionary(Of String, ContenidoEstaticoZeusWeb)(StringComparer.OrdinalIgnoreCase)
    Public cache_polygons_txt_gzip As Byte() = New Byte() {}
    ' Usuario -> fecha en la que aceptó el aviso general (general_warning.txt)
    Public lista_usuarios_aceptaron_general_warning As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    'Estaciones
    Public estacion_log As String = ""
    Public estaciones_que_van_a_ser_desconfiguradas_su_ip_para_que_no_vuelvan_a_conectar As New List(Of String)

    'Hebras de escucha
    Private servidor_web As TcpListener
    Private servidor_web_ssl As TcpListener
    Private puerto_web_en_uso As Integer = -1
    Private puerto_ssl_en_uso As Integer = -1
    Private certificado_ssl As X509Certificate2
    Private ReadOnly cerrojo_hebras_escucha As New Object

#End Region

#Region "Configuración"

    ''' <summary>
    ''' Lee los ajustes, configura el módem GSM y la pasarela SMS, prepara los contadores de las
    ''' estaciones cargadas y arranca las hebras de volcado a la BD.
    ''' </summary>
    Public Sub LoadConf()

        redireccion_http = GetSetting(MANUFACTURER, PNAME, "HTTPRedirect", "")
        LONGITUD_MINIMA_CONTRASENAS = CInt(Val(GetSetting(MANUFACTURER, PNAME, "MinimumPassLenght", "12")))
        If LONGITUD_MINIMA_CONTRASENAS <= 0 Then LONGITUD_MINIMA_CONTRASENAS = 12

        'Módem GSM
        Try
            If Raltefen Is Nothing Then Raltefen = New RaltefenGSMClass
            RemoveHandler Raltefen.RxSMSEvent, AddressOf RecepcionSMS
            RemoveHandler Raltefen.SMSSentEvent, AddressOf EventoSMSEnviado
            RemoveHandler Raltefen.DataCallDropEvent, AddressOf EventoLlamadaDatosCortada
            AddHandler Raltefen.RxSMSEvent, AddressOf RecepcionSMS
            AddHandler Raltefen.SMSSentEvent, AddressOf EventoSMSEnviado
            AddHandler Raltefen.DataCallDropEvent, AddressOf EventoLlamadaDatosCortada

            Dim puerto_com As Integer = CInt(Val(GetSetting(MANUFACTURER, PNAME, "GsmModemComPort", "1")))
            If puerto_com > 0 Then Raltefen.GsmCommPort = CShort(puerto_com)
            Dim velocidad As Integer = CInt(Val(GetSetting(MANUFACTURER, PNAME, "GsmModemComBaud", "1")))
            If velocidad > 1 Then Raltefen.GsmCommSettings = velocidad & ",n,8,1"
            Dim centro_sms As String = GetSetting(MANUFACTURER, PNAME, "CMS", "")
            If centro_sms <> "" AndAlso centro_sms <> Raltefen.GsmSMSCenterAddres Then Raltefen.GsmSMSCenterAddres = centro_sms
            Raltefen.GsmInitString = GetSetting(MANUFACTURER, PNAME, "InitString", "")
            Raltefen.GsmSMSEnabled = (GetSetting(MANUFACTURER, PNAME, "GsmModemSMSEnabled", "0") = "1")
            Raltefen.GsmCommEnabled = (GetSetting(MANUFACTURER, PNAME, "GsmModemEnabled", "0") = "1")
        Catch ex As Exception
            addtoErrorlog("LoadConf, módem GSM: " & ex.ToString)
        End Try

        'Pasarela SMS (Twilio)
        Try
            Dim sid_twilio As String = DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", ""))
            SyncLock cerrojoGatewaySMS
                If sid_twilio IsNot Nothing AndAlso sid_twilio.Length > 1 Then
                    Dim pasarela As New SMS_gateway_Twilio
                    pasarela.inicializar_pasarela(sid_twilio, DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AuthTokenTwilio", "")), GetSetting(MANUFACTURER, PNAME, "PhoneTwilio", ""))
                    my_gateway_sms = pasarela
                Else
                    my_gateway_sms = Nothing
                End If
            End SyncLock
        Catch ex As Exception
            addtoErrorlog("LoadConf, pasarela SMS: " & ex.ToString)
        End Try

        'Contadores de las estaciones cargadas de la BD
        Try
            For Each estacion In Nemos.Keys.ToList
                estadisticas_clientes_hardware.TryAdd(estacion, New estadisticaClienteHardware With {.estacion = estacion})
                consumo_diario_clientes_hardware.TryAdd(estacion, 0)
                historicos_diarios_clientes_hardware.TryAdd(estacion, 0)
                alarmas_recibidas_diarias_clientes_hardware.TryAdd(estacion, 0)
                cambios_diarios_numero_serie_clientes_hardware.TryAdd(estacion, 0)
                conexiones_en_menos_de_40_seg_clientes_hardware.TryAdd(estacion, 0)
                conexiones_diarias_clientes_hardware.TryAdd(estacion, 0)
            Next
        Catch ex As Exception
            addtoErrorlog("LoadConf, contadores: " & ex.ToString)
        End Try

        'Comandos que quedaron encolados en la BD
        cargar_comandos_encolados_estaciones()

        'Hebras de volcado a la BD (una sola vez)
        VolcadoBDHistoricosThread = ArrancarHebra(VolcadoBDHistoricosThread, AddressOf HebraVolcadoBDHistoricos, "VolcadoBDHistoricosThread")
        VolcadoBDAlarmasThread = ArrancarHebra(VolcadoBDAlarmasThread, AddressOf HebraVolcadoBDAlarmas, "VolcadoBDAlarmasThread")
        VolcadoBDUsuariosThread = ArrancarHebra(VolcadoBDUsuariosThread, AddressOf HebraVolcadoBDUsuarios, "VolcadoBDUsuariosThread")
        VolcadoBDEstacionesThread = ArrancarHebra(VolcadoBDEstacionesThread, AddressOf HebraVolcadoBDEstaciones, "VolcadoBDEstacionesThread")
        EventosSMSEnviadosThread = ArrancarHebra(EventosSMSEnviadosThread, AddressOf HebraEventosSMSEnviados, "EventosSMSEnviadosThread")

    End Sub

    Private Function ArrancarHebra(hebra As Thread, inicio As ThreadStart, nombre As String) As Thread
        If hebra IsNot Nothing AndAlso hebra.IsAlive Then Return hebra
        Dim nueva As New Thread(inicio)
        nueva.Name = nombre
        nueva.IsBackground = True
        nueva.Start()
        Return nueva
    End Function

#End Region

#Region "Hebras de escucha"

    ''' <summary>
    ''' Abre la escucha web en TCPIPPort (3030 por defecto) y, con UseSSL = "1", la escucha SSL en
    ''' SSLPort (4040). Si se llama otra vez con otros puertos, cierra las escuchas anteriores.
    ''' </summary>
    Public Sub lanzar_hebras_escucha()

        SyncLock cerrojo_hebras_escucha

            Dim puerto As Integer = CInt(Val(GetSetting(MANUFACTURER, PNAME, "TCPIPPort", "3030")))
            If puerto <= 0 Then puerto = 3030
            Dim usar_ssl As Boolean = (GetSetting(MANUFACTURER, PNAME, "UseSSL", "0") = "1")
            Dim puerto_ssl As Integer = CInt(Val(GetSetting(MANUFACTURER, PNAME, "SSLPort", "4040")))
            If puerto_ssl <= 0 Then puerto_ssl = 4040

            If servidor_web Is Nothing OrElse puerto_web_en_uso <> puerto Then
                PararEscucha(servidor_web)
                servidor_web = AbrirEscucha(puerto, False)
                puerto_web_en_uso = If(servidor_web Is Nothing, -1, puerto)
            End If

            If Not usar_ssl Then
                PararEscucha(servidor_web_ssl)
                servidor_web_ssl = Nothing
                puerto_ssl_en_uso = -1
            ElseIf servidor_web_ssl Is Nothing OrElse puerto_ssl_en_uso <> puerto_ssl Then
                PararEscucha(servidor_web_ssl)
                servidor_web_ssl = Nothing
                certificado_ssl = CargarCertificadoSSL()
                If certificado_ssl IsNot Nothing Then
                    servidor_web_ssl = AbrirEscucha(puerto_ssl, True)
                End If
                puerto_ssl_en_uso = If(servidor_web_ssl Is Nothing, -1, puerto_ssl)
            End If

        End SyncLock

    End Sub

    Private Function AbrirEscucha(puerto As Integer, ssl As Boolean) As TcpListener
        Try
            Dim escucha As New TcpListener(IPAddress.Any, puerto)
            escucha.Start()
            Dim hebra As New Thread(Sub() BucleAceptarConexiones(escucha, ssl))
            hebra.Name = If(ssl, "ListenThreadWebSSL", "ListenThreadWeb")
            hebra.IsBackground = True
            hebra.Start()
            Console.WriteLine("Escuchando en el puerto " & puerto & If(ssl, " (SSL)", ""))
            Return escucha
        Catch ex As Exception
            addtoErrorlog("No se puede escuchar en el puerto " & puerto & ": " & ex.Message)
            Return Nothing
        End Try
    End Function

    Private Sub PararEscucha(escucha As TcpListener)
        Try
            If escucha IsNot Nothing Then escucha.Stop()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BucleAceptarConexiones(escucha As TcpListener, ssl As Boolean)
        While True
            Dim cliente As TcpClient
            Try
                cliente = escucha.AcceptTcpClient()
            Catch ex As Exception
                'La escucha se ha parado (cambio de puerto o cierre)
                Exit While
            End Try
            ThreadPool.QueueUserWorkItem(Sub() AtenderConexionWeb(cliente, ssl))
        End While
    End Sub

    ''' <summary>
    ''' Filtro de IPs de los ajustes TCPDomainFilter (permitidas) y TCPDomainFilterBanned
    ''' (bloqueadas): listas separadas por ';', ',' o espacios; cada entrada es el comienzo de una IP.
    ''' </summary>
    Private Function ip_permitida(ip As String) As Boolean
        Dim separadores As Char() = {";"c, ","c, " "c}
        For Each bloqueada In GetSetting(MANUFACTURER, PNAME, "TCPDomainFilterBanned", "").Split(separadores, StringSplitOptions.RemoveEmptyEntries)
            If ip.StartsWith(bloqueada) Then Return False
        Next
        Dim permitidas = GetSetting(MANUFACTURER, PNAME, "TCPDomainFilter", "").Split(separadores, StringSplitOptions.RemoveEmptyEntries)
        If permitidas.Length = 0 Then Return True
        For Each permitida In permitidas
            If ip.StartsWith(permitida) Then Return True
        Next
        Return False
    End Function

    Private Sub AtenderConexionWeb(cliente As TcpClient, ssl As Boolean)
        Dim flujo As Stream = Nothing
        Try
            cliente.ReceiveTimeout = 30000
            cliente.SendTimeout = 30000
            Dim ip As String = CType(cliente.Client.RemoteEndPoint, IPEndPoint).Address.ToString
            If Not ip_permitida(ip) Then
                cliente.Close()
                Exit Sub
            End If

            flujo = cliente.GetStream()
            If ssl Then
                Dim flujo_ssl As New SslStream(flujo, False)
                flujo_ssl.AuthenticateAsServer(certificado_ssl, False, Global.System.Security.Authentication.SslProtocols.Tls12, False)
                flujo = flujo_ssl
            End If

            Dim peticion As String = LeerPeticionHTTP(flujo)
            If peticion = "" Then Exit Sub

            Dim respuesta As RespuestaWeb
            If RefuseSoftwareClients.valor Then
                respuesta = New RespuestaWeb With {.codigo = "403", .contenido = Encoding.UTF8.GetBytes("Service stopped")}
            Else
                respuesta = ProcesarPeticionHTTP(peticion, ip)
            End If

            If Not respuesta.cabeceras.ContainsKey("Content-Type") Then respuesta.cabeceras("Content-Type") = "text/html; charset=utf-8"
            respuesta.cabeceras("Content-Length") = respuesta.contenido.Length.ToString
            respuesta.cabeceras("Connection") = "close"
            Dim cabecera As String = APIRest.CreateResponse(respuesta.codigo, respuesta.cabeceras, "")
            Dim bytes_cabecera = Encoding.UTF8.GetBytes(cabecera)
            flujo.Write(bytes_cabecera, 0, bytes_cabecera.Length)
            flujo.Write(respuesta.contenido, 0, respuesta.contenido.Length)
            flujo.Flush()
        Catch ex As Exception
        Finally
            Try
                If flujo IsNot Nothing Then flujo.Close()
                cliente.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Lee las cabeceras hasta la línea en blanco y el cuerpo según Content-Length.
    ''' </summary>
    Private Function LeerPeticionHTTP(flujo As Stream) As String
        Dim datos As New MemoryStream
        Dim buffer(8191) As Byte
        Dim fin_cabeceras As Integer = -1
        Dim longitud_cuerpo As Integer = 0
        Do
            Dim leidos = flujo.Read(buffer, 0, buffer.Length)
            If leidos <= 0 Then Exit Do
            datos.Write(buffer, 0, leidos)
            Dim texto As String = Encoding.UTF8.GetString(datos.ToArray)
            If fin_cabeceras < 0 Then
                fin_cabeceras = texto.IndexOf(vbCrLf & vbCrLf)
                If fin_cabeceras >= 0 Then
                    Dim m = RegularExpressions.Regex.Match(texto.Substring(0, fin_cabeceras), "(?im)^content-length:\s*(\d+)")
                    If m.Success Then longitud_cuerpo = CInt(m.Groups(1).Value)
                End If
            End If
            If fin_cabeceras >= 0 AndAlso datos.Length >= Encoding.UTF8.GetByteCount(texto.Substring(0, fin_cabeceras + 4)) + longitud_cuerpo Then Exit Do
            If datos.Length > 20000000 Then Exit Do
        Loop
        Return Encoding.UTF8.GetString(datos.ToArray)
    End Function

    ''' <summary>
    ''' Interpreta la petición con APIRest.ProccessHTTPRequest / ProccessHTTPRequestLine, apunta el
    ''' cliente en la lista de conectados y pasa la URL a DespacharURLZeusWeb.
    ''' </summary>
    Private Function ProcesarPeticionHTTP(peticion As String, ip As String) As RespuestaWeb

        Dim estructura As APIRest.HTTPRequestStruct = Nothing
        Try
            estructura = APIRest.ProccessHTTPRequest(peticion)
        Catch ex As Exception
        End Try
        If estructura Is Nothing Then Return New RespuestaWeb With {.codigo = "400"}

        Dim linea As APIRest.HTTPRequestLine = APIRest.ProccessHTTPRequestLine(estructura.requestLine)
        If linea Is Nothing Then Return New RespuestaWeb With {.codigo = "400"}

        'Ruta y parámetros GET (la línea de petición trae "MÉTODO /ruta?consulta HTTP/1.1")
        Dim destino As String = ""
        Dim partes_linea = estructura.requestLine.Split(" "c)
        If partes_linea.Length >= 2 Then destino = partes_linea(1)
        Dim consulta As String = ""
        If destino.Contains("?") Then
            consulta = destino.Substring(destino.IndexOf("?") + 1)
            destino = destino.Substring(0, destino.IndexOf("?"))
        End If
        Dim ruta As String = System.Web.HttpUtility.UrlDecode(destino.TrimStart("/"c), Encoding.UTF8)

        Dim parametros_get = DiccionarioDesdeConsulta(consulta)
        Dim parametros_post As New Dictionary(Of String, String)
        If linea.method = "POST" AndAlso estructura.payload IsNot Nothing Then parametros_post = DiccionarioDesdeConsulta(estructura.payload)

        Dim cookies As New Dictionary(Of String, String)
        For Each cabecera In estructura.headers
            If cabecera.Key.Trim.Equals("Cookie", StringComparison.OrdinalIgnoreCase) Then
                For Each trozo In cabecera.Value.Split(";"c)
                    Dim igual = trozo.IndexOf("=")
                    If igual > 0 Then cookies(trozo.Substring(0, igual).Trim) = System.Web.HttpUtility.UrlDecode(trozo.Substring(igual + 1).Trim, Encoding.UTF8)
                Next
            End If
        Next

        'Cliente conectado (se purga a los 2 minutos sin peticiones)
        Dim ahora As String = Now.ToString("dd\/MM\/yyyy HH\:mm\:ss")
        If cookies.ContainsKey("appIOS") Then
            ConnectedIosClients(ip) = ahora
        ElseIf cookies.ContainsKey("app") Then
            ConnectedAndroidClients(ip) = ahora
        Else
            ConnectedWebClients(ip) = ahora
        End If

        Dim cuerpo As String = If(peticion.Contains(vbCrLf & vbCrLf), peticion.Substring(peticion.IndexOf(vbCrLf & vbCrLf) + 4), "")
        Return DespacharURLZeusWeb(linea.method, ruta, parametros_get, parametros_post, cookies, ip, estructura.headers, cuerpo)

    End Function

    Private Function DiccionarioDesdeConsulta(texto As String) As Dictionary(Of String, String)
        Dim resultado As New Dictionary(Of String, String)
        Dim coleccion = System.Web.HttpUtility.ParseQueryString(If(texto, ""), Encoding.UTF8)
        For Each clave As String In coleccion.AllKeys
            If clave IsNot Nothing Then resultado(clave) = coleccion(clave)
        Next
        Return resultado
    End Function

    ''' <summary>
    ''' Guarda en memoria un contenido estático de ZeusWeb (clave: URL relativa).
    ''' </summary>
    Public Sub anadir_cache_contenidos_estaticos_zeusweb(ByVal url As String, ByVal contenido As Byte(), ByVal md5 As String, ByVal fecha_modificacion As String)
        If url Is Nothing OrElse contenido Is Nothing Then Exit Sub
        cache_contenidos_estaticos_zeusweb(url.TrimStart("/"c)) = New ContenidoEstaticoZeusWeb With {.contenido = contenido, .md5 = md5, .fecha_modificacion = fecha_modificacion}
    End Sub

#End Region

End Class
