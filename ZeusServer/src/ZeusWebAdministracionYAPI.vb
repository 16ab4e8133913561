Imports System.Text
Imports System.Web

Partial Module ZeusWeb

    ''' <summary>
    ''' administracion.html: el menú de administración (DevolverMenuAdministracion, a todo el ancho en
    ''' pantallas pequeñas) y las estaciones del usuario, cada una con el enlace a sus propiedades
    ''' (administracion-estaciones.html); con estacion, esa queda resaltada.
    ''' </summary>
    Public Async Function DevolverPaginaAdministracion(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)
        Dim idioma As Short = IdiomaPagina(cookies)
        Dim usuario As String = UsuarioPagina(cookies)
        If Not DatosUsuarios.ContainsKey(usuario) Then Return ""
        Dim estacion_elegida As String = ""
        parametros_get.TryGetValue("estacion", estacion_elegida)

        Dim sb As New StringBuilder
        sb.Append(Await DevolverInicioMarcoAdministracion(conexion_bd, usuario, cookies, idioma, "", True).ConfigureAwait(False))
        sb.AppendLine("                    <h4>" & Lang.Translate("Estaciones", idioma) & "</h4>")
        sb.AppendLine("                    <div class=""list-group list-custom-small"">")
        For Each estacion As String In DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.ToList
            If Nemos.ContainsKey(estacion) AndAlso (Not Nemos(estacion).ocultar_en_zeusweb OrElse DatosUsuarios(usuario).AdminStationsEn) Then
                sb.AppendLine("                        <a href=""administracion-estaciones.html?estacion=" & HttpUtility.UrlEncode(estacion, Encoding.UTF8) & """><i class=""fa fa-map-marker-alt""></i><span" & If(estacion = estacion_elegida, " class=""color-highlight""", "") & ">" & HttpUtility.HtmlEncode(Nemos(estacion).nombre_alias) & "</span><i class=""fa fa-angle-right""></i></a>")
            End If
        Next
        sb.AppendLine("                    </div>")
        sb.Append(DevolverFinMarcoAdministracion(usuario, cookies, idioma, ""))
        Return sb.ToString
    End Function

    ''' <summary>
    ''' api_credentials.html: la dirección de la API REST y cómo obtiene este usuario un token
    ''' (api/v1/token) y lo usa; sólo para usuarios con el uso de ZeusAPI (SuperUserEn), "" para los demás.
    ''' </summary>
    Public Async Function DevolverPaginaCredencialesAPI(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)
        Dim idioma As Short = IdiomaPagina(cookies)
        Dim usuario As String = UsuarioPagina(cookies)
        If Not DatosUsuarios.ContainsKey(usuario) OrElse Not DatosUsuarios(usuario).SuperUserEn Then Return ""
        Dim usuario_url As String = HttpUtility.HtmlEncode(Uri.EscapeDataString(usuario))

        Dim sb As New StringBuilder
        sb.Append(Await DevolverInicioMarcoAdministracion(conexion_bd, usuario, cookies, idioma, "api", False).ConfigureAwait(False))
        sb.AppendLine("                    <h4>Zeus API</h4>")
        sb.AppendLine("                    <p class=""mb-1"">" & Lang.Translate("Dirección de la API", idioma) & ": <code class=""direccion_api"">api/v1/</code></p>")
        sb.AppendLine("                    <p class=""mb-1"">" & Lang.Translate("Usuario", idioma) & ": <code>" & HttpUtility.HtmlEncode(usuario) & "</code></p>")
        sb.AppendLine("                    <p class=""mb-1"">" & Lang.Translate("Pida un token con su usuario y su contraseña (POST a token); la respuesta lo trae en message y vale una hora", idioma) & ":</p>")
        sb.AppendLine("                    <pre class=""color-theme"">curl -X POST -d ""user=" & usuario_url & "&amp;password=&lt;" & Lang.Translate("contraseña", idioma) & "&gt;"" <span class=""direccion_api"">api/v1/</span>token</pre>")
        sb.AppendLine("                    <p class=""mb-1"">" & Lang.Translate("Envíe el token en la cabecera Authorization de cada petición, por ejemplo", idioma) & ":</p>")
        sb.AppendLine("                    <pre class=""color-theme"">curl -H ""Authorization: Bearer &lt;token&gt;"" <span class=""direccion_api"">api/v1/</span>myStations</pre>")
        ' La dirección es la de la propia página (el puerto HTTP o el SSL por el que se ha abierto)
        sb.Append(DevolverFinMarcoAdministracion(usuario, cookies, idioma, "document.querySelectorAll('.direccion_api').forEach(function(e){e.textContent=location.origin+'/api/v1/';});"))
        Return sb.ToString
    End Function

    ' Principio de una página de administración, como las administracion-*.html: marco común, título,
    ' menú de administración y la tarjeta de la zona central
    Private Async Function DevolverInicioMarcoAdministracion(conexion_bd As Object, usuario As String, cookies As Dictionary(Of String, String), idioma As Short, opcion_seleccionada As String, solo_menu_en_pantalla_pequena As Boolean) As Task(Of String)
        Dim esapp As Boolean = cookies.ContainsKey("app") OrElse cookies.ContainsKey("appIOS")
        Dim sb As New StringBuilder
        sb.Append(Await DevolverInicioPagina(conexion_bd, usuario, "", cookies, idioma, "administracion.html", Lang.Translate("Administración", idioma), False, False).ConfigureAwait(False))
        sb.AppendLine("    <div class=""page-content pb-5" & If(esapp, " mt-3", "") & """>")
        sb.AppendLine("        <div class=""page-title mb-0"">")
        sb.AppendLine("            " & If(esapp, "<a href=""general.html"" class=""page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a>", "") & "<h1>" & Lang.Translate("Administración", idioma) & "</h1>")
        sb.AppendLine("        </div>")
        sb.AppendLine(DevolverMenuAdministracion(usuario, esapp, idioma, opcion_seleccionada, solo_menu_en_pantalla_pequena))
        sb.AppendLine("            <div class=""col-12 col-md-8 col-lg-9"">")
        sb.AppendLine("                <div class=""card card-style""><div class=""content"">")
        Return sb.ToString
    End Function

    ' Cierre de la zona central, de la fila que abre DevolverMenuAdministracion y de la página
    Private Function DevolverFinMarcoAdministracion(usuario As String, cookies As Dictionary(Of String, String), idioma As Short, script As String) As String
        Dim sb As New StringBuilder
        sb.AppendLine("                </div></div>")
        sb.AppendLine("            </div>")
        sb.AppendLine("        </div>")
        sb.AppendLine("    </div>")
        sb.Append(DevolverFinPagina(usuario, "", cookies, idioma, script))
        Return sb.ToString
    End Function

End Module
