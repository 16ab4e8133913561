Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Xunit

''' <summary>
''' ZeusWeb y la API REST de ZeusServer: bin/ZeusServer.exe bajo Mono con HOME en una carpeta
''' temporal y TCPIPPort en un puerto libre; la estación y el usuario se dan de alta como lo hace
''' DraneVex, por su enlace con el servidor (puerto 65000).
''' </summary>
<Collection("Procesos Zeus")>
Public Class ZeusWebTests

    Private Shared Function CarpetaBin() As String
        Dim carpeta As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While carpeta IsNot Nothing AndAlso Not File.Exists(Path.Combine(carpeta.FullName, "bin", "ZeusServer.exe"))
            carpeta = carpeta.Parent
        End While
        Return Path.Combine(carpeta.FullName, "bin")
    End Function

    ' Petición HTTP sin seguir redirecciones: código, cabeceras y cuerpo
    Private Shared Function Pedir(url As String, Optional cookie As String = "", Optional formulario As String = Nothing, Optional token As String = "") As (codigo As Integer, cabeceras As WebHeaderCollection, cuerpo As String)
        Dim peticion = CType(WebRequest.Create(url), HttpWebRequest)
        peticion.AllowAutoRedirect = False
        If cookie <> "" Then peticion.Headers("Cookie") = cookie
        If token <> "" Then peticion.Headers("Authorization") = "Bearer " & token
        If formulario IsNot Nothing Then
            peticion.Method = "POST"
            peticion.ContentType = "application/x-www-form-urlencoded"
            Dim datos = Encoding.UTF8.GetBytes(formulario)
            peticion.GetRequestStream().Write(datos, 0, datos.Length)
        End If
        Dim respuesta As HttpWebResponse
        Try
            respuesta = CType(peticion.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            respuesta = CType(ex.Response, HttpWebResponse)
        End Try
        Using lector As New StreamReader(respuesta.GetResponseStream())
            Return (CInt(respuesta.StatusCode), respuesta.Headers, lector.ReadToEnd())
        End Using
    End Function

    Private Shared Sub Parar(carpeta As String)
        Ayudas.PararProcesosDe(carpeta)
        Try
            Directory.Delete(carpeta, True)
        Catch ex As Exception
        End Try
    End Sub

    <Fact>
    Public Sub LoginPaginasYAPIREST_ConUnUsuarioDadoDeAltaPorDraneVex()
        ConServidorYAna(Sub(web, cookie, carpeta)
            ' Contraseña errónea: vuelta a la página de login con el aviso
            Dim fallo = Pedir(web & "chklogin.html", formulario:="usrzeus=ana&p=otra&csrf-token=x")
            Assert.Equal(302, fallo.codigo)
            Assert.Equal("index.html?error=1", fallo.cabeceras("Location"))
            Assert.Equal(302, Pedir(web & "general.html").codigo)

            Dim panel = Pedir(web & "general.html", cookie)
            Assert.Equal(200, panel.codigo)
            Assert.Contains("Deposito norte", panel.cuerpo)
            Assert.Contains("EST1", Pedir(web & "mapa.html", cookie).cuerpo)
            Assert.Contains("sinoptico.html?e=EST1", Pedir(web & "synoptics.html?estacion=EST1", cookie).cuerpo)
            ' Una vista con comillas llega al sinóptico codificada, como los demás parámetros de su dirección
            Assert.Contains("&view=2%22&", Pedir(web & "synoptics.html?estacion=EST1&view=2%22", cookie).cuerpo)
            Assert.Contains("Deposito norte", Pedir(web & "administracion-estaciones.html?estacion=EST1", cookie).cuerpo)
            Assert.Contains("EST1", Pedir(web & "datos_html_tree_estaciones.html", cookie).cuerpo)
            Assert.Equal(200, Pedir(web & "scripts/jquery.min.js").codigo)

            ' Cerrar la sesión deja la cookie sin valor
            Assert.Equal(302, Pedir(web & "logout.html", cookie).codigo)
            Assert.Equal("index.html", Pedir(web & "general.html", cookie).cabeceras("Location"))

            ' API REST: token, estaciones y últimos valores; un token malo no pasa
            Dim token = Pedir(web & "api/v1/token", formulario:="user=ana&password=clave-de-ana-1")
            Assert.Equal(200, token.codigo)
            Dim jwt As String = CStr(New Web.Script.Serialization.JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(token.cuerpo)("message"))
            Dim estaciones = Pedir(web & "api/v1/myStations", token:=jwt)
            Assert.Equal(200, estaciones.codigo)
            Assert.Contains("EST1", estaciones.cuerpo)
            Assert.Equal(200, Pedir(web & "api/v1/LastKnownValues?stationID=EST1", token:=jwt).codigo)
            Assert.Equal(401, Pedir(web & "api/v1/myStations", token:=jwt.Substring(0, jwt.Length - 4) & "AAA=").codigo)
            Assert.Equal(401, Pedir(web & "api/v1/token", formulario:="user=ana&password=otra").codigo)

            ' Dos alarmas subidas por la API: las tablas de alarmas y de estaciones de la web reciben JSON
            Assert.Equal(200, Pedir(web & "api/v1/UploadAlarms", formulario:="{""alarms"":[{""StationID"":""EST1"",""DateOfRecord"":""04-03-2026;05:06:07.000"",""Reason"":1,""ChannelID"":3,""AlarmText"":""Nivel alto""},{""StationID"":""EST2"",""DateOfRecord"":""04-03-2026;05:07:07.000"",""Reason"":1,""ChannelID"":3,""AlarmText"":""Nivel bajo""}]}", token:=jwt).codigo)
            cookie = Pedir(web & "chklogin.html", formulario:="usrzeus=ana&p=clave-de-ana-1&csrf-token=x").cabeceras("Set-Cookie").Split(";"c)(0)
            Dim json As New Web.Script.Serialization.JavaScriptSerializer
            Dim alarmas As Object() = {}
            Dim limite As Date = Now.AddSeconds(20)
            Do
                Threading.Thread.Sleep(500)
                alarmas = json.Deserialize(Of Dictionary(Of String, Object()))(Pedir(web & "datos_json_alarmas.html", cookie).cuerpo)("data")
            Loop While alarmas.Length < 2 AndAlso Now < limite
            Assert.Equal(2, alarmas.Length)
            Assert.Equal(2, json.Deserialize(Of Object())(Pedir(web & "datos_json_estaciones_admin.html", cookie).cuerpo).Length)

            ' Diez entradas más, una más que el máximo de sesiones por usuario (10): quedan abiertas las 10 más recientes
            For i As Integer = 1 To 10
                cookie = Pedir(web & "chklogin.html", formulario:="usrzeus=ana&p=clave-de-ana-1&csrf-token=x").cabeceras("Set-Cookie").Split(";"c)(0)
            Next
            Assert.Equal(10, RegularExpressions.Regex.Matches(Pedir(web & "mis-sesiones.html", cookie).cuerpo, "IP:</h5>").Count)
        End Sub)
    End Sub

    ' El token que el servidor escribe en la cookie usrzeus es el que lee; uno alterado no vale
    <Fact>
    Public Sub TokenDeLaCookieWeb_SeLeeElQueSeEscribe()
        Dim token As String = ZeusServer.ZeusWeb.CreateTokenForWeb("ana", "clave", "127.0.0.1", Now.AddHours(1).ToString("ddMMyyyyHHmmss"))
        Dim cookies As New Dictionary(Of String, String) From {{"usrzeus", WebUtility.UrlDecode(token)}}
        Dim usuario As String = ""
        Assert.True(ZeusServer.ZeusWeb.cookiesTryGetLoginValue(cookies, "usrzeus", usuario))
        Assert.Equal("ana", usuario)
        Assert.NotEqual("", ZeusServer.ZeusWeb.cookiesTryGetSessionID(token))
        Dim alterado As String = WebUtility.UrlDecode(token)
        cookies("usrzeus") = alterado.Substring(0, 30) & If(alterado(30) = "A"c, "B", "A") & alterado.Substring(31)
        Assert.False(ZeusServer.ZeusWeb.cookiesTryGetLoginValue(cookies, "usrzeus", usuario))
        ' Caducado
        cookies("usrzeus") = WebUtility.UrlDecode(ZeusServer.ZeusWeb.CreateTokenForWeb("ana", "clave", "127.0.0.1", Now.AddHours(-1).ToString("ddMMyyyyHHmmss")))
        Assert.False(ZeusServer.ZeusWeb.cookiesTryGetLoginValue(cookies, "usrzeus", usuario))
    End Sub

    ' Servidor arrancado con las estaciones EST1 ("Deposito norte") y EST2 ("Deposito sur") y la usuaria
    ' ana con todas las casillas y acceso a las dos, dadas de alta como lo hace DraneVex; la cookie de su sesión
    Private Shared Function ServidorConEstacionesYAna(carpeta As String) As (web As String, cookie As String)
        Dim web As String = ArrancarServidor(carpeta)
        Dim estacion = DraneVex.comunicaciones_con_server.NewEmptyNemos()
        estacion.ZeusID = "EST1" : estacion.nombre_alias = "Deposito norte" : estacion.Model = "HERMES_M100" : estacion.Group = "Pruebas" : estacion.GEO_LAT = "40.41" : estacion.GEO_LNG = "-3.70"
        DraneVex.comunicaciones_con_server.CheckNemos(estacion)
        estacion.Sumas = estacion.Sumas.Select(Function(suma) If(suma, "")).ToArray
        Assert.True(DraneVex.comunicaciones_con_server.SendCommand("CMD_SEND_estaciones_nuevas", New List(Of DraneVex.Globales.TPNemos) From {estacion}, "127.0.0.1", 65000))
        estacion.ZeusID = "EST2" : estacion.nombre_alias = "Deposito sur"
        Assert.True(DraneVex.comunicaciones_con_server.SendCommand("CMD_SEND_estaciones_nuevas", New List(Of DraneVex.Globales.TPNemos) From {estacion}, "127.0.0.1", 65000))
        Dim usuario As New DraneVex.Globales.PropiedadesUsuarios With {.nombre = "ana", .contraseña = "clave-de-ana-1", .email = "ana@example.com", .HistorEn = True, .GraphEn = True, .RealTEn = True, .ReportsEn = True, .SendCommandsEn = True, .AdminStationsEn = True, .AdminUsersEn = True, .SuperUserEn = True}
        usuario.estaciones_a_las_que_tiene_acceso.AddRange({"EST1", "EST2"})
        Return (web, UsuarioConSesion(web, usuario))
    End Function

    ' El usuario dado de alta como lo hace DraneVex (nuevo, y luego modificado con sus casillas y estaciones); la cookie de su sesión
    Private Shared Function UsuarioConSesion(web As String, usuario As DraneVex.Globales.PropiedadesUsuarios) As String
        Assert.True(DraneVex.comunicaciones_con_server.SendCommand("CMD_SEND_usuarios_nuevos", New List(Of DraneVex.Globales.PropiedadesUsuarios) From {usuario}, "127.0.0.1", 65000))
        Threading.Thread.Sleep(1000)
        Assert.True(DraneVex.comunicaciones_con_server.SendCommand("CMD_SEND_usuarios_modificados", New List(Of DraneVex.Globales.PropiedadesUsuarios) From {usuario}, "127.0.0.1", 65000))
        Return CookieDeSesion(web, usuario.nombre, usuario.contraseña)
    End Function

    ' La cookie de la sesión que abre chklogin.html, en cuanto el servidor tiene al usuario
    Private Shared Function CookieDeSesion(web As String, usuario As String, clave As String) As String
        Dim entrada = (codigo:=0, cabeceras:=New WebHeaderCollection, cuerpo:="")
        Assert.True(Ayudas.Esperar(Function()
                                       entrada = Pedir(web & "chklogin.html", formulario:="usrzeus=" & usuario & "&p=" & clave & "&csrf-token=x")
                                       Return entrada.cabeceras("Location") = "general.html"
                                   End Function))
        Return entrada.cabeceras("Set-Cookie").Split(";"c)(0)
    End Function

    ' ZeusServer.exe bajo Mono con HOME en carpeta y TCPIPPort en un puerto libre: la URL de su web cuando ya sirve el login y el enlace con DraneVex
    Private Shared Function ArrancarServidor(carpeta As String) As String
        Dim puerto As Integer = Ayudas.PuertoLibre()
        Ayudas.EscribirValores(carpeta, "software/vb and vba program settings/raltefen/zeus", New Dictionary(Of String, String) From {{"TCPIPPort", puerto.ToString()}})
        Dim web As String = "http://127.0.0.1:" & puerto & "/"
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(CarpetaBin(), "ZeusServer.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = CarpetaBin()}
        info.EnvironmentVariables("HOME") = carpeta
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Process.Start(info)
        Dim limite As Date = Now.AddSeconds(40)
        Dim login As String = ""
        While login = "" AndAlso Now < limite
            Try
                login = Pedir(web).cuerpo
            Catch ex As WebException
                Threading.Thread.Sleep(500)
            End Try
        End While
        Assert.Contains("chklogin.html", login)
        Dim enlace_ui As Boolean = False
        While Not enlace_ui AndAlso Now < limite
            Try
                Using prueba As New TcpClient("127.0.0.1", 65000)
                    enlace_ui = True
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(500)
            End Try
        End While
        Return web
    End Function

    ' API REST: sólo el usuario con el uso de ZeusAPI (SuperUserEn) recibe un token, y los históricos que sube con el formato de fecha del API se leen después
    <Fact>
    Public Sub APIREST_TokenSoloConZeusAPIEHistoricosConSuFormatoDeFecha()
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "zeusweb-" & Guid.NewGuid().ToString("N"))
        Try
            Dim web As String = ArrancarServidor(carpeta)
            Dim estacion = DraneVex.comunicaciones_con_server.NewEmptyNemos()
            estacion.ZeusID = "EST1" : estacion.nombre_alias = "Deposito norte" : estacion.Model = "HERMES_M100"
            DraneVex.comunicaciones_con_server.CheckNemos(estacion)
            estacion.Sumas = estacion.Sumas.Select(Function(suma) If(suma, "")).ToArray
            Assert.True(DraneVex.comunicaciones_con_server.SendCommand("CMD_SEND_estaciones_nuevas", New List(Of DraneVex.Globales.TPNemos) From {estacion}, "127.0.0.1", 65000))
            Dim ana As New DraneVex.Globales.PropiedadesUsuarios With {.nombre = "ana", .contraseña = "clave-de-ana-1", .SuperUserEn = True}
            Dim luis As New DraneVex.Globales.PropiedadesUsuarios With {.nombre = "luis", .contraseña = "clave-de-luis-1"}
            Assert.True(DraneVex.comunicaciones_con_server.SendCommand("CMD_SEND_usuarios_nuevos", New List(Of DraneVex.Globales.PropiedadesUsuarios) From {ana, luis}, "127.0.0.1", 65000))
            ana.estaciones_a_las_que_tiene_acceso.Add("EST1")
            Threading.Thread.Sleep(1000)
            Assert.True(DraneVex.comunicaciones_con_server.SendCommand("CMD_SEND_usuarios_modificados", New List(Of DraneVex.Globales.PropiedadesUsuarios) From {ana}, "127.0.0.1", 65000))

            Dim token = (codigo:=0, cabeceras:=New WebHeaderCollection, cuerpo:="")
            Dim limite As Date = Now.AddSeconds(20)
            Do
                Threading.Thread.Sleep(500)
                token = Pedir(web & "api/v1/token", formulario:="user=ana&password=clave-de-ana-1")
            Loop While token.codigo <> 200 AndAlso Now < limite
            Assert.Equal(200, token.codigo)
            Assert.Equal(401, Pedir(web & "api/v1/token", formulario:="user=luis&password=clave-de-luis-1").codigo)

            Dim jwt As String = CStr(New Web.Script.Serialization.JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(token.cuerpo)("message"))
            Dim subida = Pedir(web & "api/v1/UploadHistorical", token:=jwt, formulario:="{""stationID"": ""EST1"", ""historical"": [{""DateOfRecord"": ""01-12-2026;10:00:00.000"", ""ChannelID"": 0, ""Reason"": ""0"", ""Value"": 21.5}, {""DateOfRecord"": ""01-12-2026;11:00:00.000"", ""ChannelID"": 0, ""Reason"": ""0"", ""Value"": 22.5}]}")
            Assert.Equal(200, subida.codigo)
            Dim historicos As String = ""
            limite = Now.AddSeconds(20)
            Do
                Threading.Thread.Sleep(500)
                historicos = Pedir(web & "api/v1/historical?stationID=EST1&startDate=2026-12-01T00:00:00&endDate=2026-12-02T00:00:00", token:=jwt).cuerpo
            Loop While Not historicos.Contains("22.5") AndAlso Now < limite
            Assert.Contains("21.5", historicos)
            Assert.Contains("22.5", historicos)

            ' Una subida de últimos valores sin PowerSupply deja la batería que había
            Assert.Equal(200, Pedir(web & "api/v1/UploadLastKnownValues", token:=jwt, formulario:="{""stationID"": ""EST1"", ""values"": {""PowerSupply"": ""12.5"", ""values"": {""0"": 1.5}}}").codigo)
            Assert.Equal(200, Pedir(web & "api/v1/UploadLastKnownValues", token:=jwt, formulario:="{""stationID"": ""EST1"", ""values"": {""values"": {""0"": 2.5}}}").codigo)
            Assert.Contains("12,5 V", Pedir(web & "api/v1/LastKnownValues?stationID=EST1", token:=jwt).cuerpo)

            ' Una petición con una cabecera repetida se atiende
            Using cliente As New TcpClient("127.0.0.1", New Uri(web).Port)
                Dim formulario As String = "user=ana&password=clave-de-ana-1"
                Dim peticion As Byte() = Encoding.ASCII.GetBytes("POST /api/v1/token HTTP/1.1" & vbCrLf & "Host: 127.0.0.1" & vbCrLf & "Accept: text/html" & vbCrLf & "Accept: application/json" & vbCrLf &
                                                                "Content-Type: application/x-www-form-urlencoded" & vbCrLf & "Content-Length: " & formulario.Length & vbCrLf & vbCrLf & formulario)
                cliente.GetStream().Write(peticion, 0, peticion.Length)
                Assert.StartsWith("HTTP/1.1 200", New StreamReader(cliente.GetStream()).ReadToEnd())
            End Using
        Finally
            Parar(carpeta)
        End Try
    End Sub

    ' El JWT de la API REST para ana
    Private Shared Function TokenDeAna(web As String) As String
        Dim token = Pedir(web & "api/v1/token", formulario:="user=ana&password=clave-de-ana-1")
        Return CStr(New Web.Script.Serialization.JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(token.cuerpo)("message"))
    End Function

    ' La primera URL de datos (datos_json_*.html o csv_*.html) que escribe una página para su script o sus enlaces
    Private Shared Function UrlDeDatos(pagina As String, Optional prefijo As String = "datos_json_") As String
        Dim url = RegularExpressions.Regex.Match(pagina, "['""](" & prefijo & "[a-z_]+\.html\?[^'""]*)['""]")
        Assert.True(url.Success)
        Return WebUtility.HtmlDecode(url.Groups(1).Value)
    End Function

    ' La prueba con el servidor de ServidorConEstacionesYAna (su web, la cookie de ana y su carpeta HOME), que después se para
    Private Shared Sub ConServidorYAna(prueba As Action(Of String, String, String))
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "zeusweb-" & Guid.NewGuid().ToString("N"))
        Try
            Dim sesion = ServidorConEstacionesYAna(carpeta)
            prueba(sesion.web, sesion.cookie, carpeta)
        Finally
            Parar(carpeta)
        End Try
    End Sub

    ' La página de comandos manda el comando y un estaciones[] por estación marcada en su árbol a la ruta de los sinópticos, que lo encola para cada una
    <Fact>
    Public Sub PaginaDeComandos_EncolaElComandoParaCadaEstacionElegida()
        ConServidorYAna(Sub(web, cookie, carpeta)
            Dim pagina = Pedir(web & "administracion-comandos.html", cookie).cuerpo
            Assert.Contains("cargarArbol('#contenedor_arbol_estaciones_envio_comandos_jstree','datos_html_tree_estaciones.html'", pagina)
            Assert.Contains("$.post('envio_comando_sinoptico.html',{'comando_a_ejecutar':comando,'estaciones[]':estaciones})", pagina)
            ' Con una estación ajena no se encola nada
            Assert.Equal(403, Pedir(web & "envio_comando_sinoptico.html", cookie, "comando_a_ejecutar=OUT1%3D1&estaciones%5B%5D=EST1&estaciones%5B%5D=EST9").codigo)
            Assert.Equal(200, Pedir(web & "envio_comando_sinoptico.html", cookie, "comando_a_ejecutar=OUT1%3D1&estaciones%5B%5D=EST1&estaciones%5B%5D=EST2").codigo)
            Dim encolados As String = ""
            Ayudas.Esperar(Function()
                               encolados = String.Join(",", ConsultaSQLite(Path.Combine(carpeta, ".config", "Raltefen", "Zeus", "estaciones.db3"), "SELECT estacion || ' ' || usuario || ' ' || comando FROM comandos_encolados_estaciones ORDER BY estacion"))
                               Return encolados.Contains("EST2")
                           End Function)
            Assert.Equal("EST1 ana OUT1=1,EST2 ana OUT1=1", encolados)

            ' Un botón con contraseña del sinóptico de EST1: la página no lleva su huella, y el comando sale con la contraseña que escribe el usuario, no con la huella
            Dim syn As String = Path.Combine(CarpetaBin(), "sinoptics", "M100.syn")
            Directory.CreateDirectory(Path.GetDirectoryName(syn))
            Using zip As New Ionic.Zip.ZipFile
                zip.Password = "myzeussynpass"
                zip.AddEntry("synoptic.xml", "<synoptic version=""2.1"" width=""200"" height=""100"" backcolor=""#FFFFFF""><object type=""button"" x=""10"" y=""10"" width=""80"" height=""30"" backcolor=""#FFFFFF"" state_0_visible=""true""" &
                             String.Concat({1, 2, 3}.Select(Function(e) " state_" & e & "_visible=""true"" state_" & e & "_blink=""false"" state_" & e & "_condition_type="""" state_" & e & "_condition_value=""0""")) & " text=""Bomba"" text-size=""10"" command=""OUT2=1"" pass=""1234""/>" &
                             "<object type=""button"" x=""10"" y=""50"" width=""80"" height=""30"" backcolor=""#FFFFFF"" state_0_visible=""true""" &
                             String.Concat({1, 2, 3}.Select(Function(e) " state_" & e & "_visible=""true"" state_" & e & "_blink=""false"" state_" & e & "_condition_type="""" state_" & e & "_condition_value=""0""")) & " text=""Vista"" text-size=""10"" command="""" pass=""99""/></synoptic>")
                zip.Save(syn)
            End Using
            Try
                Dim marco As String = RegularExpressions.Regex.Match(Pedir(web & "synoptics.html?estacion=EST1", cookie).cuerpo, "src=""(sinoptico\.html\?[^""]+)""").Groups(1).Value
                Dim huella As String = ZeusServer.ZeusWeb.Sha256OfString("1234")
                Dim sinoptico As String = Pedir(web & marco).cuerpo
                Assert.Contains("ejecutarBoton('objeto_1', 'OUT2=1'", sinoptico)
                Assert.DoesNotContain(huella, sinoptico)
                ' Un botón sin comando no llega al servidor: su contraseña se comprueba en el navegador
                Assert.Contains(ZeusServer.ZeusWeb.Sha256OfString("99"), sinoptico)
                Dim boton As String = "comando_a_ejecutar=OUT2%3D1&estaciones%5B%5D=EST1&id_control_sinoptico=objeto_1&syn=M100&sk="
                Assert.Equal(403, Pedir(web & "envio_comando_sinoptico.html", cookie, boton & huella).codigo)
                Assert.Equal(200, Pedir(web & "envio_comando_sinoptico.html", cookie, boton & "1234").codigo)
                ' Un control de cobertura del sinóptico que se libera como cualquier control libera sus iconos
                Dim rssi As New ZeusServer.PropiedadRSSI With {.imagen_cobertura_1 = New Drawing.Bitmap(1, 1)}
                Dim icono As Drawing.Image = rssi.imagen_cobertura_1
                rssi.Dispose()
                Assert.Throws(Of ArgumentException)(Function() icono.Width)
            Finally
                File.Delete(syn)
            End Try
        End Sub)
    End Sub

    ' Informes de la web: ana hace dos en editar-informe.html, salen en la lista y en sus exportaciones (el XLSX con las filas del CSV); cambia los canales de uno y borra el otro, y tras rearrancar el servidor siguen así
    <Fact>
    Public Sub InformesDeLaWeb_SeHacenCambianYBorranYElXLSXLlevaLasFilasDelCSV()
        ConServidorYAna(Sub(web, cookie, carpeta)
            Dim jwt As String = TokenDeAna(web)
            For Each estacion In {"EST1", "EST2"}
                Assert.Equal(200, Pedir(web & "api/v1/UploadHistorical", token:=jwt, formulario:="{""stationID"": """ & estacion & """, ""historical"": [{""DateOfRecord"": ""01-12-2026;10:00:00.000"", ""ChannelID"": 0, ""Reason"": ""0"", ""Value"": 21.5}, {""DateOfRecord"": ""01-12-2026;11:00:00.000"", ""ChannelID"": 1, ""Reason"": ""0"", ""Value"": 7}]}").codigo)
            Next
            Dim guardado = Pedir(web & "editar-informe.html", cookie, "id=&nombre_informe=diario&grupo=Zona&canales=EST1%3A0%3BEST1%3A1%3BEST2%3A0&id_resolucion_informe=1&id_color_informe=3&id_plantilla_informe=0&id_periodo_preseleccionado=1&csrf-token=x")
            Assert.Equal("informes.html", guardado.cabeceras("Location"))
            Assert.Equal("informes.html", Pedir(web & "editar-informe.html", cookie, "id=&nombre_informe=otro&canales=EST2%3A0&id_resolucion_informe=1&csrf-token=x").cabeceras("Location"))
            Assert.Contains("contenedor_arbol_gestion_informes_jstree", Pedir(web & "informes.html", cookie).cuerpo)
            Dim arbol As String = Pedir(web & "datos_html_tree_informes.html", cookie).cuerpo
            Assert.Contains("id=""Zona""", arbol)
            Assert.Contains("id=""diario"" node_path=""#\Zona""", arbol)

            Dim csv As String = ""
            Dim limite As Date = Now.AddSeconds(20)
            Do
                Threading.Thread.Sleep(500)
                csv = Pedir(web & "exportar_CSV_informe.html?id=diario&today=2026-12-01", cookie).cuerpo
            Loop While Not csv.Contains("21.5") AndAlso Now < limite
            Dim filas_csv = csv.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) String.Join("|", l.Split(","c).Select(Function(c) c.Trim(""""c)))).ToList
            Assert.Equal("diario", filas_csv(0))
            Assert.Equal(3, filas_csv.Where(Function(f) f.StartsWith("01/12/2026|01/12/2026")).Count)
            Dim xlsx As Byte()
            Using cliente As New WebClient
                cliente.Headers("Cookie") = cookie
                xlsx = cliente.DownloadData(web & "exportar_XLSX_informe.html?id=diario&today=2026-12-01")
            End Using
            Using libro = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(New MemoryStream(xlsx), False)
                Dim hoja = libro.WorkbookPart.WorksheetParts.First.Worksheet
                Assert.Equal(filas_csv, hoja.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Row).Select(Function(r) String.Join("|", r.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Cell).Select(Function(c) c.InnerText))).ToList)
            End Using

            ' Otros canales para diario; otro se borra desde la lista
            Assert.Equal("informes.html", Pedir(web & "editar-informe.html", cookie, "id=diario&nombre_informe=diario&grupo=Zona&canales=EST2%3A0&id_resolucion_informe=1&csrf-token=x").cabeceras("Location"))
            Pedir(web & "informes.html", cookie, "eliminar=otro&csrf-token=x")
            Threading.Thread.Sleep(2000)
            Ayudas.PararProcesosDe(carpeta)
            web = ArrancarServidor(carpeta)
            cookie = CookieDeSesion(web, "ana", "clave-de-ana-1")
            Assert.Contains("name=""canales"" id=""canales"" value=""EST2:0""", Pedir(web & "editar-informe.html?id=diario", cookie).cuerpo)
            Assert.DoesNotContain("otro", Pedir(web & "datos_html_tree_informes.html", cookie).cuerpo)
        End Sub)
    End Sub

    ' El menú lateral de las páginas carga en sus árboles las rutas que listan las estaciones y los informes del usuario
    <Fact>
    Public Sub MenuLateral_SusArbolesCarganLasEstacionesYLosInformesDelUsuario()
        ConServidorYAna(Sub(web, cookie, carpeta)
            Assert.Equal("informes.html", Pedir(web & "editar-informe.html", cookie, "id=&nombre_informe=Consumo+diario&grupo=Zona+norte&canales=EST1%3A0&id_resolucion_informe=3&csrf-token=x").cabeceras("Location"))
            Dim pagina = Pedir(web & "general.html", cookie).cuerpo
            Assert.Contains("<div id=""contenedor_arbol_estaciones_jstree""", pagina)
            Assert.Contains("cargarArbol('#contenedor_arbol_estaciones_jstree','datos_html_tree_estaciones.html','#buscador-estaciones'", pagina)
            Assert.Contains("cargarArbol('#contenedor_arbol_informes_jstree','datos_html_tree_informes.html','#buscador-informes'", pagina)
            Dim estaciones = Pedir(web & "datos_html_tree_estaciones.html", cookie).cuerpo
            Assert.Contains("<li id=""Deposito norte | EST1""", estaciones)
            Assert.Contains("<li id=""Deposito sur | EST2""", estaciones)
            Assert.Contains("<li id=""Consumo diario""", Pedir(web & "datos_html_tree_informes.html", cookie).cuerpo)
        End Sub)
    End Sub

    ' alarms.html: la tabla de la página lee las dos alarmas subidas por la API y, con estacion, sólo las de esa estación; una estación que no es de ana no se abre
    <Fact>
    Public Sub PaginaAlarmas_LasSubidasYConEstacionSoloLasSuyas()
        ConServidorYAna(Sub(web, cookie, carpeta)
            Assert.Equal(200, Pedir(web & "api/v1/UploadAlarms", formulario:="{""alarms"":[{""StationID"":""EST1"",""DateOfRecord"":""04-03-2026;05:06:07.000"",""Reason"":1,""ChannelID"":3,""AlarmText"":""Nivel alto""},{""StationID"":""EST2"",""DateOfRecord"":""04-03-2026;05:07:07.000"",""Reason"":1,""ChannelID"":3,""AlarmText"":""Nivel bajo""}]}", token:=TokenDeAna(web)).codigo)

            Dim todas = Pedir(web & "alarms.html", cookie)
            Assert.Equal(200, todas.codigo)
            Dim datos As String = web & UrlDeDatos(todas.cuerpo)
            Assert.True(Ayudas.Esperar(Function() Pedir(datos, cookie).cuerpo.Contains("Nivel bajo")))
            Assert.Contains("Nivel alto", Pedir(datos, cookie).cuerpo)

            Dim de_est1 As String = Pedir(web & UrlDeDatos(Pedir(web & "alarms.html?estacion=EST1", cookie).cuerpo), cookie).cuerpo
            Assert.Contains("Nivel alto", de_est1)
            Assert.DoesNotContain("Nivel bajo", de_est1)
            Assert.Equal(403, Pedir(web & "alarms.html?estacion=EST9", cookie).codigo)
        End Sub)
    End Sub

    ' graph-fullscreen.html y grafica.html (el iframe de las gráficas del panel): su tabla lee los históricos de EST1 subidos por la API, y la
    ' página completa los exporta en CSV; una estación que no es de ana no se abre
    <Fact>
    Public Sub PaginasGrafica_LosHistoricosSubidosDeLaEstacion()
        ConServidorYAna(Sub(web, cookie, carpeta)
            Dim fecha As String = Now.AddHours(-1).ToString("dd-MM-yyyy;HH\:mm\:ss") & ".000"
            Assert.Equal(200, Pedir(web & "api/v1/UploadHistorical", token:=TokenDeAna(web), formulario:="{""stationID"": ""EST1"", ""historical"": [{""DateOfRecord"": """ & fecha & """, ""ChannelID"": 0, ""Reason"": ""0"", ""Value"": 21.5}]}").codigo)

            Dim pagina = Pedir(web & "graph-fullscreen.html?estacion=EST1", cookie)
            Assert.Equal(200, pagina.codigo)
            Dim historicos As String = web & UrlDeDatos(pagina.cuerpo) & "&draw=1&start=0&length=10"
            Assert.True(Ayudas.Esperar(Function() Pedir(historicos, cookie).cuerpo.Contains("21.5")))
            Assert.Matches("21[.,]5", Pedir(web & UrlDeDatos(pagina.cuerpo, "csv_"), cookie).cuerpo)
            Assert.Contains("21.5", Pedir(web & UrlDeDatos(Pedir(web & "grafica.html?estacion=EST1", cookie).cuerpo) & "&draw=1&start=0&length=5", cookie).cuerpo)
            Assert.Equal(403, Pedir(web & "graph-fullscreen.html?estacion=EST9", cookie).codigo)
            ' Los grupos de canales que se ofrecen para una estación de sumas: sólo su canal de sumas
            Assert.Equal("<option value=""DEFAULT_VIEW"">Sumas</option>", CStr(GetType(ZeusServer.ZeusWeb).GetMethod("DevolverHTMLoptionsSelectCanalesModelo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {"Sumas", "", 0S})).Trim)
            ' Los datos de históricos y de estadísticas de una estación que no es de ana: JSON sin filas
            For Each datos In {UrlDeDatos(pagina.cuerpo), UrlDeDatos(pagina.cuerpo, "datos_json_e")}
                Assert.Empty(New Web.Script.Serialization.JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object()))(Pedir(web & datos.Replace("estacion=EST1", "estacion=EST9"), cookie).cuerpo)("data"))
            Next
        End Sub)
    End Sub

    ' administracion.html: el menú de administración y las estaciones de ana, con el enlace a sus propiedades (también el de Estaciones del menú
    ' lleva a ella); api_credentials.html sólo para el usuario con ZeusAPI, no para luis, que no tiene la casilla
    <Fact>
    Public Sub PaginasAdministracionYCredencialesAPI_SoloConZeusAPI()
        ConServidorYAna(Sub(web, cookie, carpeta)
            Dim admin = Pedir(web & "administracion.html?estacion=EST1", cookie)
            Assert.Equal(200, admin.codigo)
            Assert.Contains("administracion-usuarios.html", admin.cuerpo)
            Assert.Contains("administracion-estaciones.html?estacion=EST2", admin.cuerpo)
            Assert.Equal("administracion.html", Pedir(web & "administracion-estaciones.html", cookie).cabeceras("Location"))
            Dim api = Pedir(web & "api_credentials.html", cookie)
            Assert.Equal(200, api.codigo)
            Assert.Contains("user=ana", api.cuerpo)

            Assert.Contains("<h1 class=""font-14"">ana</h1>", Pedir(web & "administracion-estaciones.html?estacion=EST1", cookie).cuerpo)

            Dim luis As New DraneVex.Globales.PropiedadesUsuarios With {.nombre = "luis", .contraseña = "clave-de-luis-1", .email = "luis@example.com"}
            luis.estaciones_a_las_que_tiene_acceso.Add("EST1")
            Dim cookie_luis As String = UsuarioConSesion(web, luis)
            Assert.Equal(403, Pedir(web & "api_credentials.html", cookie_luis).codigo)
            Assert.DoesNotContain("api_credentials.html", Pedir(web & "administracion.html", cookie_luis).cuerpo)
            ' Las propiedades de su estación, sin los usuarios que tienen acceso a ella: no administra usuarios
            Dim propiedades_luis As String = Pedir(web & "administracion-estaciones.html?estacion=EST1", cookie_luis).cuerpo
            Assert.Contains("Deposito norte", propiedades_luis)
            Assert.DoesNotContain("<h1 class=""font-14"">ana</h1>", propiedades_luis)
        End Sub)
    End Sub

    ' Los informes se niegan como los demás formularios: un nombre vacío vuelve al editor con el aviso y un usuario sin la casilla Informes no recibe las páginas ni guarda nada
    <Fact>
    Public Sub InformesDeLaWeb_NombreVacioYUsuarioSinInformesSeRechazan()
        ConServidorYAna(Sub(web, cookie, carpeta)
            Dim vacio = Pedir(web & "editar-informe.html", cookie, "id=&nombre_informe=+&canales=EST1%3A0&csrf-token=x")
            Assert.Equal("editar-informe.html?error=1", vacio.cabeceras("Location"))
            Assert.Contains("bg-orange-light", Pedir(web & vacio.cabeceras("Location"), cookie).cuerpo)
            Assert.DoesNotContain("<li", Pedir(web & "datos_html_tree_informes.html", cookie).cuerpo)

            Dim cookie_luis As String = UsuarioConSesion(web, New DraneVex.Globales.PropiedadesUsuarios With {.nombre = "luis", .contraseña = "clave-de-luis-1", .HistorEn = True})
            Assert.Equal(403, Pedir(web & "informes.html", cookie_luis).codigo)
            Assert.Equal(403, Pedir(web & "editar-informe.html", cookie_luis).codigo)
            Assert.Equal(403, Pedir(web & "editar-informe.html", cookie_luis, "id=&nombre_informe=suyo&csrf-token=x").codigo)
            Assert.DoesNotContain("<li", Pedir(web & "datos_html_tree_informes.html", cookie_luis).cuerpo)
        End Sub)
    End Sub

    ' Los valores de la primera columna de una consulta a una base SQLite del servidor
    Private Shared Function ConsultaSQLite(fichero As String, sql As String) As List(Of String)
        Dim valores As New List(Of String)
        Using conexion As New Data.SQLite.SQLiteConnection("Data Source=" & fichero)
            conexion.Open()
            Using lector = New Data.SQLite.SQLiteCommand(sql, conexion).ExecuteReader()
                While lector.Read()
                    valores.Add(CStr(lector(0)))
                End While
            End Using
        End Using
        Return valores
    End Function

End Class
