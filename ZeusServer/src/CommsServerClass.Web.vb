Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Web.Script.Serialization

''' <summary>
''' Reparto de las URL de ZeusWeb: páginas, acciones que envían las páginas, datos JSON/CSV,
''' contenidos estáticos de web6 (con las imágenes __colorize__/__rotate__) y la API REST (api/v1/...).
''' </summary>
Partial Public Class CommsServerClass

    ' Páginas y datos que piden una sesión abierta (cookie usrzeus de chklogin.html)
    Private Shared ReadOnly rutas_con_sesion As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "general.html", "map-fullscreen.html", "mapa.html", "synoptics.html", "report.html", "embeber-iframe.html",
        "alarms.html", "graph-fullscreen.html", "grafica.html", "administracion.html", "api_credentials.html",
        "administracion-estaciones.html", "administracion-comandos.html", "administracion-usuarios.html",
        "administracion-reenvio-alarmas.html", "administracion-configurar-notificaciones-push.html",
        "administracion-vista-general.html", "mis-sesiones.html", "envio_comando_sinoptico.html", "guardar_cambios_mapa.html",
        "descargar_syn.html", "poner_por_defecto_syn.html", "report.pdf", "exportar_csv_informe.html", "exportar_pdf_informe.html", "exportar_xlsx_informe.html",
        "informes.html", "editar-informe.html",
        "datos_json_alarmas.html", "datos_json_estadisticas.html", "datos_json_historicos.html", "csv_historicos_estadisticas.html",
        "datos_json_perfiles_notificaciones_push.html", "datos_json_destinatarios_reenvio_alarmas.html", "datos_json_usuarios_propios.html",
        "datos_json_estaciones_destacadas.html", "datos_json_estaciones_admin.html", "datos_html_tree_estaciones.html", "datos_html_tree_informes.html"}

    ''' <summary>
    ''' Respuesta a una petición de ZeusWeb. cabeceras y cuerpo son los de la petición (la API REST lee
    ''' de ellos el token y los JSON que se suben).
    ''' </summary>
    Public Function DespacharURLZeusWeb(metodo As String, ruta As String, parametros_get As Dictionary(Of String, String), parametros_post As Dictionary(Of String, String), cookies As Dictionary(Of String, String), ip As String, Optional cabeceras As Dictionary(Of String, String) = Nothing, Optional cuerpo As String = "") As RespuestaWeb

        Try
            If ruta.StartsWith("api/", StringComparison.OrdinalIgnoreCase) Then Return DespacharAPIRest(ruta.Substring(4), parametros_get, parametros_post, cabeceras, cuerpo, ip)

            Dim usuario As String = ZeusWeb.UsuarioSesionWeb(cookies)
            Dim ruta_min As String = ruta.ToLowerInvariant
            If usuario = "" AndAlso rutas_con_sesion.Contains(ruta_min) Then Return Redireccion("index.html")

            Select Case ruta_min
                Case "", "index.html", "login.html"
                    Return Html(ZeusWeb.DevolverPaginaLogin(parametros_get, cookies))
                Case "chklogin.html"
                    Return ComprobarLoginWeb(parametros_get, parametros_post, ip)
                Case "logout.html"
                    Dim usuario_cookie As String = ""
                    If ZeusWeb.cookiesTryGetLoginValue(cookies, "usrzeus", usuario_cookie) Then ZeusWeb.DeleteSession(cookies, usuario_cookie)
                    Dim salida = Redireccion("index.html")
                    salida.cabeceras("Set-Cookie") = "usrzeus=; Path=/; Max-Age=0"
                    Return salida
                Case "condiciones-uso.html", "condiciones_uso.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaCondicionesUso(c, parametros_get, cookies, usuario = "")))
                Case "email-verificacion-correcta.html"
                    Return Html(ZeusWeb.DevolverPaginaEmailVerificacionCorrecta(parametros_get, cookies))
                Case "email-verificacion-cuenta-eliminada.html"
                    Return Html(ZeusWeb.DevolverPaginaEmailVerificacionCuentaEliminada(parametros_get, cookies, ip))
                Case "valores_tagsid.html"
                    Return Datos(ZeusWeb.DevolverDatosJSONValoresTagsIDs(parametros_get, parametros_post, cookies), "application/json")
                Case "sinoptico.html"
                    Return PaginaSinoptico(parametros_get)

                Case "general.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaDashboard(c, parametros_get, cookies, ip)))
                Case "map-fullscreen.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaMapa(c, parametros_get, cookies, ip)))
                Case "mapa.html"
                    Return Html(PaginaMapa(usuario, parametros_get, cookies, ip))
                Case "synoptics.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaSinoptico(c, parametros_get, cookies)))
                Case "report.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaInforme(c, parametros_get, cookies)))
                Case "embeber-iframe.html"
                    Return Html(ZeusWeb.DevolverPaginaContenidoIframeUrlExternaOpdfInforme(parametros_get, cookies))
                Case "administracion-estaciones.html"
                    ' El enlace Estaciones del menú de administración va sin estación: se elige en administracion.html
                    If Not parametros_get.ContainsKey("estacion") Then Return Redireccion("administracion.html")
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaAdministracionPropiedadesEstacion(c, parametros_get, cookies)))
                Case "administracion-comandos.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaAdministracionComandos(c, parametros_get, cookies)))
                Case "administracion-usuarios.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaAdministracionUsuarios(c, parametros_get, cookies)))
                Case "administracion-reenvio-alarmas.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaAdministracionReenvioAlarmas(c, parametros_get, cookies)))
                Case "administracion-configurar-notificaciones-push.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaAdministracionConfigurarNotificacionesPush(c, parametros_get, cookies)))
                Case "administracion-vista-general.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaAdministracionConfigurarDashboard(c, parametros_get, cookies)))
                Case "mis-sesiones.html"
                    Return Html(ConBD(Function(c) ZeusWeb.DevolverPaginaAdministracionMisSesiones(c, parametros_get, cookies)))
                Case "alarms.html"
                    Return HtmlOProhibido(ConBD(Function(c) ZeusWeb.DevolverPaginaAlarmas(c, parametros_get, cookies)))
                Case "graph-fullscreen.html", "grafica.html"
                    Return HtmlOProhibido(ConBD(Function(c) ZeusWeb.DevolverPaginaGrafica(c, parametros_get, cookies, ruta_min = "graph-fullscreen.html")))
                Case "administracion.html"
                    Return HtmlOProhibido(ConBD(Function(c) ZeusWeb.DevolverPaginaAdministracion(c, parametros_get, cookies)))
                Case "api_credentials.html"
                    Return HtmlOProhibido(ConBD(Function(c) ZeusWeb.DevolverPaginaCredencialesAPI(c, parametros_get, cookies)))
                Case "informes.html"
                    Return HtmlOProhibido(ConBD(Function(c) ZeusWeb.DevolverPaginaGestionInformes(c, parametros_get, parametros_post, cookies)))
                Case "editar-informe.html"
                    If metodo = "POST" Then
                        Dim destino As String = ZeusWeb.GuardarInformeWeb(parametros_post, cookies)
                        Return If(destino = "", HtmlOProhibido(""), Redireccion(destino))
                    End If
                    Return HtmlOProhibido(ConBD(Function(c) ZeusWeb.DevolverPaginaEditarInforme(c, parametros_get, cookies)))

                Case "envio_comando_sinoptico.html"
                    Return EnviarComandoSinoptico(usuario, parametros_post, cuerpo)
                Case "guardar_cambios_mapa.html"
                    If Not parametros_post.ContainsKey("geojson") Then Return Texto("400", "Bad Request")
                    DatosUsuarios(usuario).mapa_personalizado = parametros_post("geojson")
                    ChannelEscrituraBDusuarios.Writer.TryWrite("guardar_usuario_entero;" & usuario)
                    Return Texto("200", "OK")
                Case "descargar_syn.html", "poner_por_defecto_syn.html"
                    Return AccionSinopticoEstacion(ruta_min, usuario, parametros_get)
                Case "report.pdf", "exportar_pdf_informe.html", "exportar_csv_informe.html", "exportar_xlsx_informe.html"
                    Return InformeUsuario(ruta_min, usuario, parametros_get, cookies)

                Case "datos_json_alarmas.html"
                    Return Datos(ConBD(Function(c) ZeusWeb.DevolverDatosJSONAlarmas(c, parametros_get, cookies)), "application/json")
                Case "datos_json_estadisticas.html"
                    Return Datos(ZeusWeb.DevolverDatosJSONEstadisticas(parametros_get, parametros_post, cookies, parametros_get.ContainsKey("comentarios")).GetAwaiter.GetResult, "application/json")
                Case "datos_json_historicos.html"
                    Return Datos(ConBD(Function(c) ZeusWeb.DevolverDatosJSONHistoricos(c, parametros_get, parametros_post, cookies)), "application/json")
                Case "csv_historicos_estadisticas.html"
                    Return Datos(ConBD(Function(c) ZeusWeb.DevolverCSVHistoricosEstadisticas(c, parametros_get, parametros_post, cookies)), "text/csv; charset=utf-8")
                Case "datos_json_perfiles_notificaciones_push.html"
                    Return Datos(ZeusWeb.DevolverDatosJSONPerfilesNotificacionesPush(parametros_get, parametros_post, cookies), "application/json")
                Case "datos_json_destinatarios_reenvio_alarmas.html"
                    Return Datos(ZeusWeb.DevolverDatosJSONDestinatariosReenvioAlarmas(parametros_get, parametros_post, cookies), "application/json")
                Case "datos_json_usuarios_propios.html"
                    Return Datos(ZeusWeb.DevolverDatosJSONUsuariosPropios(parametros_get, parametros_post, cookies), "application/json")
                Case "datos_json_estaciones_destacadas.html"
                    Return Datos(ZeusWeb.DevolverDatosJSONEstacionesDestacadas(parametros_get, parametros_post, cookies), "application/json")
                Case "datos_json_estaciones_admin.html"
                    Return Datos(ZeusWeb.DevolverDatosJSONEstacionesAdmin(parametros_get, parametros_post, cookies), "application/json")
                Case "datos_html_tree_estaciones.html"
                    Return Html(ZeusWeb.DevolverDatosHTMLTreeEstaciones(parametros_get, cookies, parametros_get.ContainsKey("canales")))
                Case "datos_html_tree_informes.html"
                    Return Html(ZeusWeb.DevolverDatosHTMLTreeInformes(parametros_get, cookies))
            End Select

            Return ContenidoEstatico(ruta)

        Catch ex As Exception
            addtoErrorlog("ZeusWeb " & ruta & ": " & ex.ToString)
            Return Texto("500", "Internal Server Error")
        End Try

    End Function

#Region "Respuestas"

    Private Shared Function Html(contenido As String) As RespuestaWeb
        Return New RespuestaWeb With {.contenido = Encoding.UTF8.GetBytes(If(contenido, ""))}
    End Function

    Private Shared Function Datos(contenido As String, tipo As String) As RespuestaWeb
        Dim salida = Html(contenido)
        salida.cabeceras("Content-Type") = tipo
        Return salida
    End Function

    ' Las páginas devuelven "" al usuario sin el permiso o sin acceso a la estación que piden
    Private Shared Function HtmlOProhibido(contenido As String) As RespuestaWeb
        If contenido = "" Then Return Texto("403", "Forbidden")
        Return Html(contenido)
    End Function

    Private Shared Function Texto(codigo As String, contenido As String) As RespuestaWeb
        Dim salida = Datos(contenido, "text/plain; charset=utf-8")
        salida.codigo = codigo
        Return salida
    End Function

    Private Shared Function Redireccion(destino As String) As RespuestaWeb
        Dim salida As New RespuestaWeb With {.codigo = "302"}
        salida.cabeceras("Location") = destino
        Return salida
    End Function

    Private Shared Function Fichero(contenido As Byte(), tipo As String, nombre_descarga As String) As RespuestaWeb
        Dim salida As New RespuestaWeb With {.contenido = contenido}
        salida.cabeceras("Content-Type") = tipo
        If nombre_descarga <> "" Then salida.cabeceras("Content-Disposition") = "attachment; filename=""" & nombre_descarga.Replace("""", "") & """"
        Return salida
    End Function

    ' Ejecuta una función asíncrona de ZeusWeb con una conexión a la BD del motor configurado (las
    ' funciones abrir_* de bd le ponen su cadena de conexión y la abren ellas)
    Private Shared Function ConBD(Of T)(funcion As Func(Of Object, Task(Of T))) As T
        Dim conexion As Object = bd.crear_nueva_conexion_bd()
        Try
            Return funcion(conexion).GetAwaiter.GetResult
        Finally
            Try
                conexion.Dispose()
            Catch ex As Exception
            End Try
        End Try
    End Function

#End Region

#Region "Login y acciones de las páginas"

    ' chklogin.html: usuario y contraseña del formulario de index.html; abre la sesión y deja el token en la cookie usrzeus
    Private Function ComprobarLoginWeb(parametros_get As Dictionary(Of String, String), parametros_post As Dictionary(Of String, String), ip As String) As RespuestaWeb
        Dim usuario As String = "", pass As String = ""
        parametros_post.TryGetValue("usrzeus", usuario)
        parametros_post.TryGetValue("p", pass)
        If usuario = "" OrElse pass = "" OrElse Not DatosUsuarios.ContainsKey(usuario) OrElse DatosUsuarios(usuario).contraseña = "" OrElse DatosUsuarios(usuario).contraseña <> pass Then
            Return Redireccion("index.html?error=1")
        End If
        usuario = DatosUsuarios(usuario).nombre
        Dim token As String = ZeusWeb.CreateTokenForWeb(usuario, pass, ip, Now.AddDays(30).ToString("ddMMyyyyHHmmss"))
        If token = "" Then Return Redireccion("index.html?error=1")
        Dim sesion As String = ZeusWeb.cookiesTryGetSessionID(token)
        ZeusWeb.CreateSession(usuario, sesion, ip, If(parametros_get.ContainsKey("mobile"), "mobile", "web"))
        Dim salida = Redireccion(If(DatosUsuarios(usuario).mapa_en_vez_dashboard_apps, "map-fullscreen.html", "general.html"))
        salida.cabeceras("Set-Cookie") = "usrzeus=" & token & "; Path=/; Max-Age=2592000; HttpOnly"
        Return salida
    End Function

    ' mapa.html: el mapa de las estaciones del usuario (el iframe de general.html y de map-fullscreen.html)
    Private Function PaginaMapa(usuario As String, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String), ip As String) As String
        ' DevolverMapa lee Idiom(idioma - 1): sin idioma elegido (0, los textos sin traducir) va el primero, Español
        Dim idioma As Short = If(Lang.LangSel > 0, Lang.LangSel, 1S)
        If cookies.ContainsKey("lang") AndAlso Val(cookies("lang")) > 0 AndAlso Val(cookies("lang")) < Short.MaxValue Then idioma = CShort(Val(cookies("lang")))
        Dim alarmas As Dictionary(Of String, Integer) = ConBDDiccionario(usuario)
        Dim estacion As String = "", longitud As String = "", latitud As String = ""
        parametros_get.TryGetValue("estacion", estacion)
        parametros_get.TryGetValue("longitud", longitud)
        parametros_get.TryGetValue("latitud", latitud)
        Dim app As String = If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", ""))
        With DatosUsuarios(usuario)
            Return ZeusWeb.DevolverMapa(If(estacion, ""), alarmas, If(longitud, ""), If(latitud, ""), usuario, True, parametros_get.ContainsKey("editar_coordenadas"),
                                        parametros_get.ContainsKey("edit") AndAlso (.AdminStationsEn OrElse .SuperUserEn), .HistorEn, .GraphEn, .RealTEn, .SendCommandsEn,
                                        If(parametros_get.ContainsKey("mobile"), "true", ""), .MapsPercentVisible, idioma, CShort(.MapType), app, puerto_ssl_en_uso > 0, True, ip,
                                        parametros_get.ContainsKey("oscuro"), parametros_get.ContainsKey("completa"))
        End With
    End Function

    Private Function ConBDDiccionario(usuario As String) As Dictionary(Of String, Integer)
        Dim conexion As Object = bd.crear_nueva_conexion_bd()
        Try
            Return obtener_diccionario_num_alarmas_o_no_conexion_usuario_y_ponerlo_en_cache(conexion, usuario).GetAwaiter.GetResult
        Finally
            Try
                conexion.Dispose()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ' sinoptico.html?e=estación&u=usuario&k=clave: la página del sinóptico de la estación (el iframe de synoptics.html y general.html)
    Private Function PaginaSinoptico(parametros_get As Dictionary(Of String, String)) As RespuestaWeb
        Dim estacion As String = "", usuario As String = "", clave As String = ""
        parametros_get.TryGetValue("e", estacion)
        parametros_get.TryGetValue("u", usuario)
        parametros_get.TryGetValue("k", clave)
        If estacion = "" OrElse usuario = "" OrElse Not Nemos.ContainsKey(estacion) OrElse Not DatosUsuarios.ContainsKey(usuario) OrElse
           clave <> ZeusWeb.generar_clave_sinoptico_web(usuario, estacion) OrElse Not DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion, StringComparer.OrdinalIgnoreCase) Then
            Return Texto("403", "Forbidden")
        End If
        Dim sinoptico As String = SinopticoEstacion(estacion)
        If Not ZeusWeb.datos_sinopticos_web.ContainsKey(sinoptico) OrElse ZeusWeb.datos_sinopticos_web(sinoptico).pagina_web_bytes Is Nothing Then ZeusWeb.devolverSinoptico(sinoptico, False)
        Return New RespuestaWeb With {.contenido = ZeusWeb.datos_sinopticos_web(sinoptico).pagina_web_bytes}
    End Function

    Private Function SinopticoEstacion(estacion As String) As String
        Dim sinoptico As String = Nemos(estacion).Sinoptic_configuration.Sinoptic
        If sinoptico = "" Then sinoptico = sinopticos_por_defecto_modelos(Nemos(estacion).Model)
        Return sinoptico
    End Function

    ' envio_comando_sinoptico.html: comando de un botón o relé de un sinóptico (comando_a_ejecutar, estaciones[], id_control_sinoptico, syn, sk)
    ' o de la página de comandos, con un estaciones[] por estación elegida
    Private Function EnviarComandoSinoptico(usuario As String, parametros_post As Dictionary(Of String, String), cuerpo As String) As RespuestaWeb
        Dim comando As String = "", control As String = "", sinoptico As String = "", sk As String = ""
        parametros_post.TryGetValue("comando_a_ejecutar", comando)
        ' parametros_post une con comas los valores de una clave repetida, y un ZeusID puede llevar comas: se leen del cuerpo uno a uno
        Dim estaciones As String() = If(HttpUtility.ParseQueryString(If(cuerpo, ""), Encoding.UTF8).GetValues("estaciones[]"), {})
        parametros_post.TryGetValue("id_control_sinoptico", control)
        parametros_post.TryGetValue("syn", sinoptico)
        parametros_post.TryGetValue("sk", sk)
        If comando = "" OrElse estaciones.Length = 0 OrElse Not DatosUsuarios(usuario).SendCommandsEn OrElse estaciones.Any(Function(estacion) Not Nemos.ContainsKey(estacion) OrElse
           Not DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion, StringComparer.OrdinalIgnoreCase)) Then Return Texto("403", "Forbidden")
        ' Un control con contraseña guarda su SHA256 en comandos_cifrados_sinopticos, por su comando y por "<sinóptico>:<control>"; el navegador manda
        ' en sk la contraseña que escribe el usuario, y su SHA256 ha de ser la guardada
        Dim huella As String = ""
        If (ZeusWeb.comandos_cifrados_sinopticos.TryGetValue(sinoptico & "_" & comando, huella) OrElse ZeusWeb.comandos_cifrados_sinopticos.TryGetValue(sinoptico & ":" & control, huella)) AndAlso
           huella <> ZeusWeb.Sha256OfString("") AndAlso Not String.Equals(huella, ZeusWeb.Sha256OfString(If(sk, "")), StringComparison.OrdinalIgnoreCase) Then
            Return Texto("403", "Forbidden")
        End If
        ' El sinóptico marca como pendientes los controles "<sinóptico>:<control>"; la cola se guarda en la BD como la de la API
        Dim fecha As Date = Now
        Dim ids As New List(Of String)
        For Each estacion In estaciones
            Dim id As Integer = encolar_comando_estacion(estacion, usuario, False, comando, fecha, -1, sinoptico & ":" & control)
            ChannelEscrituraBDestaciones.Writer.TryWrite("encolar_comando;" & estacion & ";" & id & ";" & usuario & ";" & comando.Replace(";", "$puntoycoma$") & ";" & fecha.ToString("dd\/MM\/yyyy HH\:mm\:ss"))
            ids.Add(CStr(id))
        Next
        Return Texto("200", String.Join(",", ids))
    End Function

    ' descargar_syn.html y poner_por_defecto_syn.html?estacion=: el .syn propio de la estación
    Private Function AccionSinopticoEstacion(ruta As String, usuario As String, parametros_get As Dictionary(Of String, String)) As RespuestaWeb
        Dim estacion As String = ""
        parametros_get.TryGetValue("estacion", estacion)
        If estacion = "" OrElse Not Nemos.ContainsKey(estacion) OrElse Not DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion, StringComparer.OrdinalIgnoreCase) Then Return Texto("403", "Forbidden")
        Dim sinoptico As String = Nemos(estacion).Sinoptic_configuration.Sinoptic
        Dim fichero_syn As String = My.Application.Info.DirectoryPath & "\sinoptics\" & sinoptico & ".syn"
        If ruta = "descargar_syn.html" Then
            If sinoptico = "" OrElse Not File.Exists(fichero_syn) Then Return Texto("404", "Not Found")
            Return Fichero(File.ReadAllBytes(fichero_syn), "application/octet-stream", sinoptico & ".syn")
        End If
        If Not DatosUsuarios(usuario).AdminStationsEn Then Return Texto("403", "Forbidden")
        Nemos(estacion).Sinoptic_configuration.Sinoptic = ""
        ChannelEscrituraBDestaciones.Writer.TryWrite("guardar_estacion_entera;" & estacion)
        Return Redireccion("synoptics.html?estacion=" & HttpUtility.UrlEncode(estacion, Encoding.UTF8))
    End Function

    ' report.pdf (en el iframe de report.html), exportar_PDF_informe.html, exportar_CSV_informe.html y exportar_XLSX_informe.html (las filas del CSV): id, periodo, fecha_inicio, fecha_fin, granularidad
    Private Function InformeUsuario(ruta As String, usuario As String, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As RespuestaWeb
        Dim id_informe As String = ""
        parametros_get.TryGetValue("id", id_informe)
        If id_informe = "" OrElse Not DatosUsuarios(usuario).Reports.ContainsKey(id_informe) Then Return Texto("404", "Not Found")
        Dim informe As Globales.Reports = DatosUsuarios(usuario).Reports(id_informe)
        Dim idioma As Short = Lang.LangSel
        If cookies.ContainsKey("lang") AndAlso Val(cookies("lang")) > 0 AndAlso Val(cookies("lang")) < Short.MaxValue Then idioma = CShort(Val(cookies("lang")))
        Dim inicio As Date, fin As Date
        ZeusWeb.obtener_fechas_desde_parametros_get(parametros_get, inicio, fin)
        Dim resolucion As Integer = informe.id_resolucion_informe
        If parametros_get.ContainsKey("granularidad") AndAlso Val(parametros_get("granularidad")) > 0 Then resolucion = CInt(Val(parametros_get("granularidad")))
        Dim csv As String = CStr(ConBD(Function(c) Informes.InformeUsuarioToCSV(c, usuario, id_informe, resolucion, inicio, fin, idioma)))
        If ruta = "exportar_csv_informe.html" Then Return Fichero(Encoding.UTF8.GetBytes(csv), "text/csv; charset=utf-8", id_informe & ".csv")
        If ruta = "exportar_xlsx_informe.html" Then Return Fichero(Informes.CSVToXLSX(csv), "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet", id_informe & ".xlsx")
        Dim sin_conexion As New List(Of String)
        For Each estacion In DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso
            If Nemos.ContainsKey(estacion) AndAlso estacion_ha_pasado_limite_horas_sin_conectarse(estacion) Then sin_conexion.Add(estacion)
        Next
        Dim cabecera As String = id_informe & vbCrLf & inicio.ToString("dd/MM/yyyy HH:mm") & " - " & fin.ToString("dd/MM/yyyy HH:mm")
        Dim fichero_pdf As String = Informes.InformeUsuarioToPDF(id_informe, Mid(csv, InStr(csv, vbCrLf) + 2), cabecera, New Byte() {}, CShort(informe.id_color_informe), True, informe.agrupar_por_columnas, idioma, sin_conexion)
        Dim bytes As Byte() = File.ReadAllBytes(fichero_pdf)
        Try
            File.Delete(fichero_pdf)
        Catch ex As Exception
        End Try
        Return Fichero(bytes, "application/pdf", If(ruta = "report.pdf", "", id_informe & ".pdf"))
    End Function

#End Region

#Region "Contenidos estáticos"

    ''' <summary>
    ''' Contenidos guardados con anadir_cache_contenidos_estaticos_zeusweb (imágenes de los sinópticos,
    ''' syn/sinóptico/imagen) y ficheros de web6 junto al ejecutable. Un nombre con __colorize__color y/o
    ''' __rotate__grados se sirve coloreado (TransPicBox.colorear_imagen) y girado (TransPicBox.RotateImage)
    ''' a partir de la imagen sin esos sufijos.
    ''' </summary>
    Private Function ContenidoEstatico(ruta As String) As RespuestaWeb
        Dim contenido As ContenidoEstaticoZeusWeb = BuscarContenidoEstatico(ruta)
        If contenido Is Nothing Then
            Dim partes = Regex.Match(ruta, "^(.*?)(?:__colorize__(.+?))?(?:__rotate__(-?[0-9.]+))?(\.[A-Za-z0-9]+)$")
            If partes.Success AndAlso (partes.Groups(2).Success OrElse partes.Groups(3).Success) Then
                Dim original = BuscarContenidoEstatico(partes.Groups(1).Value & partes.Groups(4).Value)
                If original IsNot Nothing Then
                    Using ms As New MemoryStream(original.contenido)
                        Dim imagen As Image = Image.FromStream(ms)
                        If partes.Groups(2).Success Then imagen = TransPicBox.colorear_imagen(imagen, partes.Groups(2).Value)
                        If partes.Groups(3).Success Then imagen = TransPicBox.RotateImage(imagen, CSng(Val(partes.Groups(3).Value)))
                        Using salida As New MemoryStream
                            imagen.Save(salida, ImageFormat.Png)
                            anadir_cache_contenidos_estaticos_zeusweb(ruta, salida.ToArray, generarMD5(salida.ToArray), Now.ToUniversalTime.ToString("r"))
                        End Using
                    End Using
                    contenido = BuscarContenidoEstatico(ruta)
                End If
            End If
        End If
        If contenido Is Nothing Then Return Texto("404", "Not Found")
        Dim respuesta As New RespuestaWeb With {.contenido = contenido.contenido}
        respuesta.cabeceras("Content-Type") = System.Web.MimeMapping.GetMimeMapping(ruta)
        respuesta.cabeceras("ETag") = """" & contenido.md5 & """"
        respuesta.cabeceras("Last-Modified") = contenido.fecha_modificacion
        Return respuesta
    End Function

    Private Function BuscarContenidoEstatico(ruta As String) As ContenidoEstaticoZeusWeb
        Dim contenido As ContenidoEstaticoZeusWeb = Nothing
        If cache_contenidos_estaticos_zeusweb.TryGetValue(ruta, contenido) OrElse cache_contenidos_estaticos_zeusweb.TryGetValue(Uri.EscapeUriString(ruta), contenido) Then Return contenido
        ' Las imágenes de un sinóptico se guardan en la caché al generarlo
        Dim trozos = ruta.Split("/"c)
        If trozos.Length = 3 AndAlso trozos(0) = "syn" AndAlso Not ZeusWeb.datos_sinopticos_web.ContainsKey(trozos(1)) AndAlso File.Exists(My.Application.Info.DirectoryPath & "\sinoptics\" & trozos(1) & ".syn") Then
            ZeusWeb.devolverSinoptico(trozos(1), False)
            If cache_contenidos_estaticos_zeusweb.TryGetValue(Uri.EscapeUriString(ruta), contenido) Then Return contenido
        End If
        Dim carpeta_web6 As String = Path.GetFullPath(Path.Combine(My.Application.Info.DirectoryPath, "web6")) & Path.DirectorySeparatorChar
        Dim fichero As String = Path.GetFullPath(Path.Combine(carpeta_web6, ruta.Replace("\"c, "/"c).Replace("/"c, Path.DirectorySeparatorChar)))
        If Not fichero.StartsWith(carpeta_web6) OrElse Not File.Exists(fichero) Then Return Nothing
        Dim bytes As Byte() = File.ReadAllBytes(fichero)
        Return New ContenidoEstaticoZeusWeb With {.contenido = bytes, .md5 = generarMD5(bytes), .fecha_modificacion = File.GetLastWriteTimeUtc(fichero).ToString("r")}
    End Function

    ''' <summary>
    ''' Certificado de la escucha SSL: el .pfx que DraneVex copia como SSLcertificate.pfx en la carpeta de
    ''' datos, abierto con la contraseña que DraneVex guarda en SSLPassPfx.
    ''' </summary>
    Private Function CargarCertificadoSSL() As X509Certificate2
        Dim ruta As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\SSLcertificate.pfx"
        Try
            If Not File.Exists(ruta) Then
                addtoErrorlog("No se encuentra el certificado SSL " & ruta & ", no se abre la escucha SSL")
                Return Nothing
            End If
            Dim pass_pfx As String = DescifrarPasswordPfx(DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "SSLPassPfx", "")))
            Return New X509Certificate2(ruta, pass_pfx)
        Catch ex As Exception
            addtoErrorlog("No se puede abrir el certificado SSL: " & ex.Message)
        End Try
        Return Nothing
    End Function

    ' Inverso de Encrypt de DraneVex (DES con los 8 primeros caracteres de la clave), con la que DraneVex guarda la contraseña del .pfx
    Private Shared Function DescifrarPasswordPfx(texto As String) As String
        If String.IsNullOrEmpty(texto) Then Return ""
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Using des As New DESCryptoServiceProvider()
            Dim datos As Byte() = Convert.FromBase64String(texto)
            Return Encoding.UTF8.GetString(des.CreateDecryptor(Encoding.UTF8.GetBytes(Left("SSL_PFX_KEY_PLACEHOLDER", 8)), IV).TransformFinalBlock(datos, 0, datos.Length))
        End Using
    End Function

#End Region

#Region "API REST"

    ''' <summary>
    ''' API REST en api/v1/&lt;función&gt;, con el nombre de cada DevolverPayloadAPIrest_* / RecibirPayloadAPIrest_*.
    ''' api/v1/token (user, password) da el JWT (APIRest.GenerateToken, guid: el usuario) al usuario con el uso de ZeusAPI (SuperUserEn); las demás lo piden
    ''' en "Authorization: Bearer" o en el parámetro token. Los parámetros van por GET, POST o, en las
    ''' subidas, como JSON en el cuerpo. La respuesta es el APIResultRespond en JSON.
    ''' </summary>
    Private Function DespacharAPIRest(ruta As String, parametros_get As Dictionary(Of String, String), parametros_post As Dictionary(Of String, String), cabeceras As Dictionary(Of String, String), cuerpo As String, ip As String) As RespuestaWeb
        Dim parametros As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each p In parametros_get.Concat(parametros_post)
            If p.Value IsNot Nothing Then parametros(p.Key) = p.Value
        Next
        Dim serializador As New JavaScriptSerializer With {.MaxJsonLength = Integer.MaxValue}
        serializador.RegisterConverters({New APIRest.AlarmConverter, New APIRest.LastKnownValuesConverter, New APIRest.HistoricalConverter})
        If cuerpo IsNot Nothing AndAlso cuerpo.TrimStart.StartsWith("{") Then
            Try
                For Each p In serializador.Deserialize(Of Dictionary(Of String, Object))(cuerpo)
                    If TypeOf p.Value Is String OrElse TypeOf p.Value Is Boolean OrElse IsNumeric(p.Value) Then parametros(p.Key) = CStr(p.Value)
                Next
            Catch ex As Exception
            End Try
        End If
        Dim funcion As String = ruta.Substring(ruta.IndexOf("/"c) + 1)
        Dim resultado As APIRest.APIResultRespond

        If funcion.Equals("token", StringComparison.OrdinalIgnoreCase) Then
            Dim usuario_api As String = If(parametros.ContainsKey("user"), parametros("user"), "")
            If usuario_api <> "" AndAlso DatosUsuarios.ContainsKey(usuario_api) AndAlso DatosUsuarios(usuario_api).contraseña <> "" AndAlso parametros.ContainsKey("password") AndAlso DatosUsuarios(usuario_api).contraseña = parametros("password") AndAlso DatosUsuarios(usuario_api).SuperUserEn Then
                resultado = New APIRest.APIResultRespond("200", ZeusWeb.GenerarTokenAPI(DatosUsuarios(usuario_api).nombre))
            Else
                resultado = New APIRest.APIResultRespond("401", "Invalid user or password.")
            End If
            Return RespuestaAPI(resultado)
        End If

        Dim token As String = If(parametros.ContainsKey("token"), parametros("token"), "")
        If cabeceras IsNot Nothing Then
            For Each c In cabeceras
                If c.Key.Trim.Equals("Authorization", StringComparison.OrdinalIgnoreCase) AndAlso c.Value.Trim.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase) Then token = c.Value.Trim.Substring(7).Trim
            Next
        End If
        Dim usuario As String = ZeusWeb.UsuarioTokenAPI(token)
        If usuario = "" Then Return RespuestaAPI(New APIRest.APIResultRespond("401", "Invalid token."))

        Dim ahora As String = Now.ToString("dd\/MM\/yyyy HH\:mm\:ss")
        ConnectedSoftwareClients(usuario) = ahora
        ConnectedSoftwareClientIsAPI(usuario) = ahora

        Dim estacion As String = If(parametros.ContainsKey("stationID"), parametros("stationID"), "")
        Dim Parametro = Function(nombre As String) If(parametros.ContainsKey(nombre), parametros(nombre), "")
        Dim Fecha = Function(nombre As String) Date.Parse(Parametro(nombre), System.Globalization.CultureInfo.InvariantCulture)

        Select Case funcion.ToLowerInvariant
            Case "mystations" : resultado = APIRest.DevolverPayloadAPIrest_myStations_V1(usuario)
            Case "pendingmessages" : resultado = APIRest.DevolverPayloadAPIrest_PendingMessages_V1(usuario)
            Case "onlinestations" : resultado = APIRest.DevolverPayloadAPIrest_OnlineStations_V1(usuario)
            Case "lastknownvalues" : resultado = APIRest.DevolverPayloadAPIrest_LastKnownValues_V1(usuario, estacion)
            Case "lastknownvaluesextended" : resultado = APIRest.DevolverPayloadAPIrest_LastKnownValuesExtended_V1(usuario, estacion)
            Case "lastknownvaluesall" : resultado = APIRest.DevolverPayloadAPIrest_LastKnownValuesAll_V1(usuario)
            Case "lastknownvaluesextendedall" : resultado = APIRest.DevolverPayloadAPIrest_LastKnownValuesExtendedAll_V1(usuario)
            Case "configurationrelay" : resultado = APIRest.DevolverPayloadAPIrest_ConfigurationRelay(usuario, estacion, CInt(Val(Parametro("out"))))
            Case "stationproperties" : resultado = APIRest.DevolverPayloadAPIrest_stationProperties_V1(usuario, estacion)
            Case "stationconfiguration" : resultado = APIRest.DevolverPayloadAPIrest_stationConfiguration_V1(usuario, estacion)
            Case "stationextendedproperties" : resultado = APIRest.DevolverPayloadAPIrest_stationExtendedProperties_V1(usuario, estacion)
            Case "stationpropertiesall" : resultado = APIRest.DevolverPayloadAPIrest_stationPropertiesAll_V1(usuario)
            Case "stationextendedpropertiesall" : resultado = APIRest.DevolverPayloadAPIrest_stationExtendedPropertiesAll_V1(usuario)
            Case "sendmsg"
                resultado = APIRest.RecibirPayloadAPIrest_SendMsg_V1(usuario, Parametro("destination"), Parametro("messageText"), Parametro("sendBySMS").ToLower = "true", Parametro("dontWaitForResponse").ToLower = "true")
            Case "uploadlastknownvalues"
                resultado = APIRest.RecibirPayloadAPIrest_UploadLastKnownValues_V1(usuario, estacion, serializador.Deserialize(Of APIRest.LastKnownValuesAPI)(CampoJSON(serializador, cuerpo, "values")))
            Case "uploadlastknownvaluesextended"
                resultado = APIRest.RecibirPayloadAPIrest_UploadLastKnownValuesExtended_V1(usuario, estacion, serializador.Deserialize(Of Dictionary(Of String, Object))(CampoJSON(serializador, cuerpo, "values")))
            Case "uploadhistorical"
                resultado = APIRest.RecibirPayloadAPIrest_UploadHistorical_V1(usuario, estacion, serializador.Deserialize(Of List(Of APIRest.HistoricalAPI))(CampoJSON(serializador, cuerpo, "historical")), Parametro("ModifyRecords").ToLower = "true")
            Case "uploadconfiguration"
                resultado = APIRest.RecibirPayloadAPIrest_UploadConfiguration_V1(usuario, estacion, Parametro("configuration"), ip)
            Case "uploadalarms"
                resultado = APIRest.RecibirPayloadAPIrest_UploadAlarms_V1(usuario, serializador.Deserialize(Of List(Of APIRest.AlarmsAPI))(CampoJSON(serializador, cuerpo, "alarms")), Parametro("RawMode").ToLower = "true")
            Case "historical"
                resultado = ConBD(Function(c) APIRest.DevolverPayloadAPIrest_historical_V1(c, usuario, estacion, Fecha("startDate"), Fecha("endDate"), If(Parametro("channelView") = "", "DEFAULT", Parametro("channelView"))))
            Case "alarms"
                If Parametro("AlarmRawData") <> "" Then
                    resultado = ConBD(Function(c) APIRest.DevolverPayloadAPIrest_alarms_V1(c, usuario, Parametro("AlarmRawData")))
                ElseIf estacion <> "" Then
                    resultado = ConBD(Function(c) APIRest.DevolverPayloadAPIrest_alarms_V1(c, usuario, estacion, Fecha("startDate"), Fecha("endDate")))
                ElseIf Parametro("endDate") <> "" Then
                    resultado = ConBD(Function(c) APIRest.DevolverPayloadAPIrest_alarms_V1(c, usuario, Fecha("startDate"), Fecha("endDate")))
                Else
                    resultado = ConBD(Function(c) APIRest.DevolverPayloadAPIrest_alarms_V1(c, usuario, Fecha("startDate")))
                End If
            Case Else
                resultado = New APIRest.APIResultRespond("404", "Unknown function.")
        End Select
        Return RespuestaAPI(resultado)
    End Function

    ' Un campo del JSON del cuerpo (la lista o el objeto que se sube), o el cuerpo entero si no lo tiene
    Private Shared Function CampoJSON(serializador As JavaScriptSerializer, cuerpo As String, campo As String) As String
        Try
            Dim objeto = serializador.DeserializeObject(cuerpo)
            If TypeOf objeto Is Dictionary(Of String, Object) AndAlso CType(objeto, Dictionary(Of String, Object)).ContainsKey(campo) Then Return serializador.Serialize(CType(objeto, Dictionary(Of String, Object))(campo))
        Catch ex As Exception
        End Try
        Return cuerpo
    End Function

    Private Shared Function RespuestaAPI(resultado As APIRest.APIResultRespond) As RespuestaWeb
        Dim serializador As New JavaScriptSerializer With {.MaxJsonLength = Integer.MaxValue}
        Dim salida = Datos(serializador.Serialize(resultado), "application/json")
        salida.codigo = If(resultado.code = "", "500", resultado.code)
        Return salida
    End Function

#End Region

End Class
