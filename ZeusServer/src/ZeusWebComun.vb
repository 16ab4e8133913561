' Piezas comunes de las páginas de ZeusWeb: cabecera, pie, popup de perfil, menús inferiores de la app,
' token CSRF de los formularios y la configuración hcfx de una estación.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web

Partial Module ZeusWeb

    ' Cabecera html de todas las páginas (hasta el cierre de <head>)
    Public Function DevolverCabecera(ByVal idioma As Short, ByVal titulo As String, ByVal ocultar_menu As Boolean) As String
        Dim sb As New StringBuilder
        sb.AppendLine("<!DOCTYPE HTML>")
        sb.AppendLine("<html lang=""" & If(idioma = 2, "en", "es") & """>")
        sb.AppendLine("<head>")
        sb.AppendLine("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />")
        sb.AppendLine("<meta name=""viewport"" content=""width=device-width, initial-scale=1, minimum-scale=1, maximum-scale=1, viewport-fit=cover"" />")
        sb.AppendLine("<title>" & HttpUtility.HtmlEncode(If(titulo <> "", titulo & " - ", "") & PNAME) & "</title>")
        sb.AppendLine("<link rel=""stylesheet"" type=""text/css"" href=""styles/bootstrap.min.css"">")
        sb.AppendLine("<link rel=""stylesheet"" type=""text/css"" href=""fonts/css/all.min.css"">")
        sb.AppendLine("<link rel=""stylesheet"" type=""text/css"" href=""styles/jstree/style.min.css"">")
        sb.AppendLine("<link rel=""stylesheet"" type=""text/css"" href=""styles/dataTables.bootstrap5.min.css"">")
        sb.AppendLine("<link rel=""stylesheet"" type=""text/css"" href=""styles/splide.min.css"">")
        ' Los menús y popups (class "menu") se muestran con la clase menu-active, como hacen los scripts de las páginas
        sb.AppendLine("<style>#preloader, .menu {display:none;} .menu.menu-active {display:block; position:fixed; z-index:1000; top:10%; left:50%; transform:translateX(-50%); max-width:95%; max-height:80%; overflow:auto; background:#fff; padding:10px; box-shadow:0 0 20px rgba(0,0,0,.3);}</style>")
        ' De las dos variantes de tema (show-on-theme-light / show-on-theme-dark) sólo se ven las claras, o las oscuras en una página oscura (body theme-dark);
        ' el texto color-theme y los títulos menu-divider (los árboles del menú lateral, blanco en él) se leen oscuros sobre el fondo claro,
        ' y los botones bg-highlight (el "Gestionar" de los informes, de texto blanco) llevan fondo
        sb.AppendLine("<style>body:not(.theme-dark) .show-on-theme-dark, .theme-dark .show-on-theme-light {display:none !important;} body:not(.theme-dark) .color-theme, body:not(.theme-dark) .menu-divider {color:#1f1f1f;} .bg-highlight {background-color:#4a89dc;}</style>")
        If ocultar_menu Then sb.AppendLine("<style>#footer-bar, .header-bar {display:none !important;}</style>")
        sb.AppendLine("</head>")
        Return sb.ToString
    End Function

    ' Scripts comunes al final de todas las páginas
    Public Function DevolverPie() As String
        Dim sb As New StringBuilder
        sb.AppendLine("<script type=""text/javascript"" src=""scripts/jquery.min.js""></script>")
        sb.AppendLine("<script type=""text/javascript"" src=""scripts/bootstrap.bundle.min.js""></script>")
        sb.AppendLine("<script type=""text/javascript"" src=""scripts/jstree.min.js""></script>")
        sb.AppendLine("<script type=""text/javascript"" src=""scripts/dataTables.min.js""></script>")
        sb.AppendLine("<script type=""text/javascript"" src=""scripts/dataTables.bootstrap5.min.js""></script>")
        sb.AppendLine("<script type=""text/javascript"" src=""scripts/splide.min.js""></script>")
        ' Los enlaces data-menu="id" abren el popup de ese id y los close-menu lo cierran
        sb.AppendLine("<script type=""text/javascript"">document.addEventListener('click',function(e){var a=e.target.closest('[data-menu]');if(a){var m=document.getElementById(a.getAttribute('data-menu'));if(m){m.classList.add('menu-active');e.preventDefault();}}var c=e.target.closest('.close-menu');if(c&&c.closest('.menu')){c.closest('.menu').classList.remove('menu-active');e.preventDefault();}});</script>")
        ' La página abierta con oscuro=true es oscura
        sb.AppendLine("<script type=""text/javascript"">if(/[?&]oscuro=true/.test(location.search)){document.body.classList.remove('theme-light');document.body.classList.add('theme-dark');}</script>")
        ' Árboles jstree con el HTML de las rutas datos_html_tree_*: el buscador estrecha la lista (plugin search), el nodo preseleccionado
        ' queda elegido y, con al_elegir, pulsar una carpeta la abre o cierra y pulsar una hoja llama a al_elegir con su id ("alias | ZeusID" de una estación, nombre del informe)
        sb.AppendLine("<script type=""text/javascript"">function idNodoArbol(id){return id.replace(/repeated\d+$/,'');}function estacionNodoArbol(id){return idNodoArbol(id).split(' | ').pop();}")
        sb.AppendLine("function cargarArbol(contenedor,url,buscador,plugins,al_elegir,preseleccionado){var c=$(contenedor);if(!c.length)return;$.get(url,function(h){c.html(h).on('ready.jstree',function(){if(preseleccionado)c.jstree(true).select_node(preseleccionado);}).on('activate_node.jstree',function(e,d){if(!al_elegir)return;if(d.node.children.length)c.jstree(true).toggle_node(d.node);else al_elegir(d.node.id);}).jstree({plugins:['search'].concat(plugins),search:{show_only_matches:true}});});$(buscador).on('input',function(){if(c.jstree(true))c.jstree(true).search(this.value);});}")
        ' Menú lateral: árbol de estaciones (abre su sinóptico) y de informes (abre el informe)
        sb.AppendLine("cargarArbol('#contenedor_arbol_estaciones_jstree','datos_html_tree_estaciones.html','#buscador-estaciones',[],function(id){location.href='synoptics.html?estacion='+encodeURIComponent(estacionNodoArbol(id));},$('#id_nodo_tree_preseleccionado').text());")
        sb.AppendLine("cargarArbol('#contenedor_arbol_informes_jstree','datos_html_tree_informes.html','#buscador-informes',[],function(id){location.href='report.html?id='+encodeURIComponent(idNodoArbol(id));},$('#id_nodo_tree_informes_preseleccionado').text());</script>")
        ' Los iframes del mapa y de las gráficas del panel llevan su URL en data-url-mapa o data-url-grafica-dashboard; se carga al abrir la página
        sb.AppendLine("<script type=""text/javascript"">document.querySelectorAll('iframe[data-url-mapa],iframe[data-url-grafica-dashboard]').forEach(function(f){f.src=f.getAttribute('data-url-mapa')||f.getAttribute('data-url-grafica-dashboard');});</script>")
        Return sb.ToString
    End Function

    ' Popup con los datos personales del usuario
    Public Function DevolverPopupEditarMiPerfil(ByVal usuario As String, ByVal idioma As Short) As String
        Dim sb As New StringBuilder
        If usuario Is Nothing OrElse Not DatosUsuarios.ContainsKey(usuario) Then Return ""
        With DatosUsuarios(usuario)
            sb.AppendLine("    <div id=""popup-editar-mi-perfil"" class=""menu menu-box-modal rounded-m"" data-menu-width=""350"">")
            sb.AppendLine("        <div class=""content"">")
            sb.AppendLine("            <h4 class=""font-700"">" & HttpUtility.HtmlEncode(Lang.Translate("Mi perfil", idioma)) & "</h4>")
            sb.AppendLine("            <p class=""mb-1"">" & HttpUtility.HtmlEncode(Lang.Translate("Usuario", idioma)) & ": " & HttpUtility.HtmlEncode(usuario) & "</p>")
            sb.AppendLine("            <p class=""mb-1"">" & HttpUtility.HtmlEncode(Lang.Translate("Nombre", idioma)) & ": " & HttpUtility.HtmlEncode(.nombre_personal & " " & .apellidos) & "</p>")
            sb.AppendLine("            <p class=""mb-1"">Email: " & HttpUtility.HtmlEncode(.email) & "</p>")
            sb.AppendLine("            <a href=""#"" class=""close-menu btn btn-sm rounded-s bg-highlight font-600"">" & HttpUtility.HtmlEncode(Lang.Translate("Cerrar", idioma)) & "</a>")
            sb.AppendLine("        </div>")
            sb.AppendLine("    </div>")
        End With
        Return sb.ToString
    End Function

    ' Menús desplegables inferiores de la app: árbol de estaciones y de informes del usuario
    Public Function DevolverMenusDesplegablesInferioresEstacionesInformes(ByVal usuario As String, ByVal id_seleccionado As String, ByVal idioma As Short) As String
        Dim sb As New StringBuilder
        If usuario Is Nothing OrElse Not DatosUsuarios.ContainsKey(usuario) Then Return ""
        sb.AppendLine("    <div id=""menu-arbol-estaciones"" class=""menu menu-box-bottom rounded-m"" data-menu-height=""400"">")
        sb.AppendLine("        <div class=""content""><h4 class=""font-700"">" & HttpUtility.HtmlEncode(Lang.Translate("Estaciones", idioma)) & "</h4><div class=""list-group list-custom-small"">")
        For Each estacion As String In DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.ToList
            If Nemos.ContainsKey(estacion) Then
                sb.AppendLine("            <a href=""synoptics.html?estacion=" & HttpUtility.UrlEncode(estacion, Encoding.UTF8) & """" & If(estacion = id_seleccionado, " class=""color-highlight""", "") & "><span>" & HttpUtility.HtmlEncode(Nemos(estacion).nombre_alias) & "</span></a>")
            End If
        Next
        sb.AppendLine("        </div></div>")
        sb.AppendLine("    </div>")
        sb.AppendLine("    <div id=""menu-arbol-informes"" class=""menu menu-box-bottom rounded-m"" data-menu-height=""400"">")
        sb.AppendLine("        <div class=""content""><h4 class=""font-700"">" & HttpUtility.HtmlEncode(Lang.Translate("Informes", idioma)) & "</h4><div class=""list-group list-custom-small"">")
        For Each informe As String In DatosUsuarios(usuario).Reports.Keys.ToList
            sb.AppendLine("            <a href=""report.html?id=" & HttpUtility.UrlEncode(informe, Encoding.UTF8) & """" & If(informe = id_seleccionado, " class=""color-highlight""", "") & "><span>" & HttpUtility.HtmlEncode(informe) & "</span></a>")
        Next
        sb.AppendLine("        </div></div>")
        sb.AppendLine("    </div>")
        Return sb.ToString
    End Function

    ' Token aleatorio para el campo oculto csrf-token de los formularios
    Public Function generarCSRFTokenFormulario() As String
        Dim bytes(31) As Byte
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            rng.GetBytes(bytes)
        End Using
        Return Convert.ToBase64String(bytes).Replace("+", "-").Replace("/", "_").TrimEnd("="c)
    End Function

    ' Configuración hcfx de una estación: la última bajada de la estación y la que está pendiente de subir
    Public Function DevolverHCFXestacion(ByVal parametros_get As Dictionary(Of String, String), ByVal cookies As Dictionary(Of String, String), ByVal cabeceras As Dictionary(Of String, String), ByVal usuario As String) As Dictionary(Of String, String)
        Dim resultado As New Dictionary(Of String, String)
        Dim estacion As String = If(parametros_get.ContainsKey("estacion"), parametros_get("estacion"), "")
        If usuario <> "" AndAlso DatosUsuarios.ContainsKey(usuario) AndAlso DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion, StringComparer.OrdinalIgnoreCase) AndAlso hcfx_estaciones.ContainsKey(estacion) Then
            resultado.Add("hcfx_bajada", If(hcfx_estaciones(estacion).hcfx_bajada, ""))
            resultado.Add("hcfx_subida", If(hcfx_estaciones(estacion).hcfx_subida, ""))
        End If
        Return resultado
    End Function

    ' Descarta los emails de dominios de correo temporal
    Public Function comprobar_dominio_email_no_fake(ByVal email As String) As Boolean
        Dim dominios_temporales As String() = {"mailinator.com", "guerrillamail.com", "10minutemail.com", "yopmail.com", "tempmail.com", "trashmail.com", "sharklasers.com"}
        Dim dominio As String = Mid(email, email.LastIndexOf("@") + 2).ToLowerInvariant
        Return Not dominios_temporales.Contains(dominio)
    End Function

    ' Usuario de la cookie de login usrzeus: token válido y sin caducar, usuario existente, misma contraseña
    ' y sesión abierta (CreateSession); "" si no
    Public Function UsuarioSesionWeb(ByVal cookies As Dictionary(Of String, String)) As String
        Dim usuario As String = "", pass As String = "", sesion As String = ""
        If Not cookiesTryGetLoginValue(cookies, "usrzeus", usuario) OrElse Not cookiesTryGetLoginValue(cookies, "p", pass) OrElse Not cookiesTryGetLoginValue(cookies, "sessionID", sesion) Then Return ""
        If Not DatosUsuarios.ContainsKey(usuario) OrElse DatosUsuarios(usuario).contraseña = "" OrElse DatosUsuarios(usuario).contraseña <> pass Then Return ""
        If Not InstanciaCommsServer.sesiones.ContainsKey(usuario) OrElse Not InstanciaCommsServer.sesiones(usuario).ContainsKey(sesion) Then Return ""
        Return usuario
    End Function

    ' Token JWT de la API REST (guid: el usuario), válido una hora
    Public Function GenerarTokenAPI(ByVal usuario As String) As String
        Return APIRest.GenerateToken(passFirmaTokensWeb, usuario, 3600)
    End Function

    ' Usuario del token de la API REST, o "" si el token no es válido o ha caducado
    Public Function UsuarioTokenAPI(ByVal token As String) As String
        If Not APIRest.ValidateToken(passFirmaTokensWeb, token) Then Return ""
        Dim datos = APIRest.GetPayloadFromToken(token)
        If datos Is Nothing OrElse Not DatosUsuarios.ContainsKey(datos.guid) Then Return ""
        Return datos.guid
    End Function

End Module
