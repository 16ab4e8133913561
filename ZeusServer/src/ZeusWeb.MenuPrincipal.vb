Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports System.Threading.Tasks
Imports System.Web
Imports Google.Apis.Auth
Imports MySqlConnector
Imports Newtonsoft.Json

Partial Module ZeusWeb

'NO BORRAR! DE MOMENTO
#Region "FUNCION PARA DEVOLVER EL MENU PRINCIPAL"
    ''' <summary>
    ''' modo_app = "" means the page is rendered for a browser; any other value, such as "appIOS",
    ''' means it is rendered for the app. id_estacion_o_informe may be a station id, a report id or
    ''' empty, and it only has an effect when the user can access that station or owns that report.
    ''' pagina_actual chooses which side-menu entry is highlighted.
    ''' </summary>
    Private Async Function DevolverMenu(conexion_bd As Object, NombreUsuario As String, id_estacion_o_informe As String,
                                        modo_app As String, idioma As Short, Optional pagina_actual As String = "") As Task(Of String)

        ' All markup is appended here line by line, in the order the browser will see it, and it
        ' is turned into a single string only once, at the return.
        Dim StringBuilder_html As New StringBuilder

        '-----------NOTIFICACIONES NUEVAS----------------

        Dim diccionario_alarmas_estaciones As Dictionary(Of String, Integer)
        ' Read only from the cache, so the counts shown come from whatever the cache held after
        ' the refresh check below.
        Dim num_total_alarmas As Integer

        ' The alarm counts are reloaded in two cases: when the user has no cache entry at all, or
        ' when the requested station is one the user may access but its count is not yet cached.
        ' Otherwise the cached counts are reused without touching the database.
        If InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached.ContainsKey(NombreUsuario) = False OrElse
            (id_estacion_o_informe IsNot Nothing AndAlso id_estacion_o_informe <> "" AndAlso DatosUsuarios(NombreUsuario).estaciones_a_las_que_tiene_acceso.Contains(id_estacion_o_informe) AndAlso InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(NombreUsuario).num_alarmas_por_estacion.ContainsKey(id_estacion_o_informe) = False) Then
            diccionario_alarmas_estaciones = Await InstanciaCommsServer.obtener_diccionario_num_alarmas_o_no_conexion_usuario_y_ponerlo_en_cache(conexion_bd, NombreUsuario).ConfigureAwait(False)
        End If

        ' The cache entry is indexed directly, so this line depends on the refresh above having
        ' stored an entry for NombreUsuario.
        num_total_alarmas = InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(NombreUsuario).num_total_alarmas
        ' The footer bar is hidden in browser mode, because the side menu takes its place there.
        ' In "appIOS" mode it also gets 11px of bottom padding.
        StringBuilder_html.AppendLine("    <div id=""footer-bar"" class=""footer-bar-4 d-flex" & If(modo_app = "", " d-none", "") & """" & If(modo_app = "appIOS", " style=""padding-bottom: 11px;""", "") & ">")

        StringBuilder_html.AppendLine("     <div style=""width: 100%; max-width: 800px; display: flex; margin-left: auto; margin-right: auto; margin-top: -5px;"">")
        ' The first footer link is the user's home page. When mapa_en_vez_dashboard_apps is true
        ' it is the map; otherwise it is the general view. The last link (below) is the other
        ' page, so both pages always appear, only in swapped order.
        StringBuilder_html.AppendLine("        <a href=""" & If(DatosUsuarios(NombreUsuario).mapa_en_vez_dashboard_apps, "map-fullscreen.html", "general.html") & """><img src=""images/appmenu/" & If(DatosUsuarios(NombreUsuario).mapa_en_vez_dashboard_apps,
                                          "mapa", "inicio") & ".svg"" alt="""" title="""" style=""max-width: 24px;display:inline-block !important;vertical-align:middle; filter: invert(40%);""/><span style=""display: block !important; color: #999999 !important; margin-top: -5px !important;"">" &
                                          If(DatosUsuarios(NombreUsuario).mapa_en_vez_dashboard_apps, Lang.Translate("Mapa", idioma), Lang.Translate("General", idioma)) & "</span></a>")
        ' Two badges are emitted and exactly one is visible. With num_total_alarmas = 3, the check
        ' badge gets d-none and the orange badge shows "3". With 0, the orange badge is hidden and
        ' the check is shown. The class names mark which badge to hide in each state.
        StringBuilder_html.AppendLine("        <a href=""alarms.html""><img src=""images/appmenu/alarmas.svg"" alt="""" title="""" style=""max-width:24px; display:inline-block !important; vertical-align:middle; filter: invert(40%);""/><span style=""display: block !important; color: #999999 !important; margin-top: -5px !important;"">" &
                                          Lang.Translate("Alarmas", idioma) & "</span><em class=""badge bg-grass-light hay-alguna-alarma-d-none" & If(num_total_alarmas > 0, " d-none", "") & """ style=""margin-top:8px; margin-left:3px;""><i class=""fa fa-check font-8 pt-0""></i></em><em class=""badge contiene_texto_badge_num_alarmas bg-orange-light no-hay-ninguna-alarma-d-none" & If(
                                          num_total_alarmas = 0, " d-none", "") & """ style=""margin-top:8px; margin-left:3px;"">" & num_total_alarmas & "</em></a>")
        StringBuilder_html.AppendLine("        <a href=""#"" data-menu=""menu-arbol-estaciones""><img src=""images/appmenu/estaciones.svg"" alt="""" title="""" style=""max-width: 24px;display:inline-block !important;vertical-align:middle; filter: invert(40%);""/><span style=""display: block !important; color: #999999 !important; margin-top: -5px !important;"">" &
                                          Lang.Translate("Estaciones", idioma) & "</span></a>")
        ' The reports button stays in the markup but is hidden with d-none when ReportsEn is
        ' false.
        StringBuilder_html.AppendLine("        <a href=""#"" data-menu=""menu-arbol-informes""" & If(DatosUsuarios(NombreUsuario).ReportsEn = False, " class=""d-none""", "") & "><img src=""images/appmenu/informes.svg"" alt="""" title="""" style=""max-width:24px; display:inline-block !important; vertical-align:middle; filter: invert(40%);""/><span style=""display: block !important; color: #999999 !important; margin-top: -5px !important;"">" &
                                          Lang.Translate("Informes", idioma) & "</span></a>")

        ' Mirror of the first footer link, with the same flag and the opposite choice.
        StringBuilder_html.AppendLine("        <a href=""" & If(DatosUsuarios(NombreUsuario).mapa_en_vez_dashboard_apps, "general.html", "map-fullscreen.html") & """><img src=""images/appmenu/" & If(
                                          DatosUsuarios(NombreUsuario).mapa_en_vez_dashboard_apps, "inicio", "mapa") & ".svg"" alt="""" title="""" style=""max-width: 24px;display:inline-block !important;vertical-align:middle; filter: invert(40%);""/><span style=""display: block !important; color: #999999 !important; margin-top: -5px !important;"">" &
                                          If(DatosUsuarios(NombreUsuario).mapa_en_vez_dashboard_apps, Lang.Translate("General", idioma), Lang.Translate("Mapa", idioma)) & "</span></a>")
        StringBuilder_html.AppendLine("     </div>")
        StringBuilder_html.AppendLine("    </div>")

        ' The hidden div holds the station's nombre_alias, followed by " | " and its ZeusID only
        ' when the two differ. For example, alias "Pozo 4" with ZeusID "Z123" gives "Pozo 4 |
        ' Z123", while an alias equal to its ZeusID gives just the alias. In Visual Basic, a
        ' Nothing string compares equal to "", so a missing id skips this block.
        If id_estacion_o_informe <> "" AndAlso DatosUsuarios(NombreUsuario).estaciones_a_las_que_tiene_acceso.Contains(id_estacion_o_informe) Then
            StringBuilder_html.AppendLine("                    <div id=""id_nodo_tree_preseleccionado"" style=""display:none;"">" & Nemos(id_estacion_o_informe).nombre_alias & If(Nemos(id_estacion_o_informe).ZeusID <> Nemos(id_estacion_o_informe).nombre_alias, " | " & Nemos(id_estacion_o_informe).ZeusID, "") & "</div>")
        End If

        ' This check is independent of the station one, so an id that is both an accessible
        ' station and a key in the user's Reports produces both hidden markers.
        If id_estacion_o_informe <> "" AndAlso DatosUsuarios(NombreUsuario).Reports.ContainsKey(id_estacion_o_informe) Then
            StringBuilder_html.AppendLine("                    <div id=""id_nodo_tree_informes_preseleccionado"" style=""display:none;"">" & id_estacion_o_informe & "</div>")
        End If

        '-----MENU LATERAL (PC)------
        StringBuilder_html.AppendLine("<div id=""menu-lateral-PC"" style=""background-color: rgba(255, 255, 255, 0.8); width: 250px; float: left; color:white; position: sticky;top: 0px; height: 100vh;"" class=""" & If(Not (modo_app = "" AndAlso pagina_actual <> "alarmas_estacion"), " d-none", "") & """>")
        ' Passes the numeric language code into the page as hidden text.
        StringBuilder_html.AppendLine("    <span class=""d-none contiene-codigo-idioma"">" & idioma & "</span>")
        StringBuilder_html.AppendLine("    <div class=""card rounded-0 mb-0 bg-transparent"" data-card-height=""215"">")
        StringBuilder_html.AppendLine("        <div class=""card-top mt-3 mb-0"">")
        ' The logo above the user name is emitted only when mostrar_copyright is set.
        If mostrar_copyright Then StringBuilder_html.AppendLine("            <a href=""general.html""><img src=""images/logo-menu.png"" style=""height: 20px; margin-top: -3px; margin-left: 60px; margin-bottom: 18px;"" alt="""" /></a>")
        StringBuilder_html.AppendLine("            <p class=""mb-1 mt-n3 font-12 text-center color-theme opacity-50 contiene_nombre_usuario"">" & NombreUsuario & "</p>")
        StringBuilder_html.AppendLine("        <div class=""list-group list-custom-small list-menu me-3 mt-n1"">")

        StringBuilder_html.AppendLine("            <a href=""general.html"">")
        StringBuilder_html.AppendLine("                <i class=""fa fa-tv bg-highlight color-white ms-2""></i>")
        ' Each menu entry is highlighted by an exact match against pagina_actual. The
        ' administration entry is the exception, because it uses a substring match.
        StringBuilder_html.AppendLine("                <span" & If(pagina_actual = "general.html", " class=""color-highlight""", "") & ">" & Lang.Translate("Vista general", idioma) & "</span>")
        StringBuilder_html.AppendLine("                <i class=""fa fa-angle-right""></i>")
        StringBuilder_html.AppendLine("            </a>")

        ' Same pairing as the footer badges. This entry shows the alarm count and is hidden when
        ' the count is 0, while the next entry shows "no alarms" and is hidden when the count is
        ' positive.
        StringBuilder_html.AppendLine("            <a id=""contenedor_alarmas_pendientes_menu"" class=""no-hay-ninguna-alarma-d-none active-nav" & If(num_total_alarmas = 0, " d-none", "") & """ href=""alarms.html"">")
        StringBuilder_html.AppendLine("                <i class=""fa fa-bell gradient-red color-white ms-2""></i>")
        StringBuilder_html.AppendLine("                <span class=""" & If(pagina_actual = "alarms.html", "color-highlight ", "") & "contiene_texto_alarmas_pendientes"">" & num_total_alarmas & " " & Lang.Translate("alarmas activas", idioma) & "</span>")
        StringBuilder_html.AppendLine("                <i class=""fa fa-angle-right""></i>")
        StringBuilder_html.AppendLine("            </a>")

        StringBuilder_html.AppendLine("            <a id=""contenedor_no_hay_alarmas_menu"" class=""hay-alguna-alarma-d-none " & If(num_total_alarmas > 0, "d-none", "") & """ href=""alarms.html"">")
        StringBuilder_html.AppendLine("                <i class=""fa fa-check gradient-grass color-white ms-2""></i>")
        StringBuilder_html.AppendLine("                <span" & If(pagina_actual = "alarms.html", " class=""color-highlight""", "") & ">" & Lang.Translate("No hay alarmas", idioma) & "</span>")
        StringBuilder_html.AppendLine("                <i class=""fa fa-angle-right""></i>")
        StringBuilder_html.AppendLine("            </a>")

        ' The administration link carries ?estacion= only for a station the user can access. The
        ' id is URL-encoded as UTF-8, so "Pozo 4" becomes "Pozo+4".
        StringBuilder_html.AppendLine("            <a id=""nav-homepages"" href=""administracion.html" & If(Not id_estacion_o_informe = "" AndAlso DatosUsuarios(NombreUsuario).estaciones_a_las_que_tiene_acceso.Contains(id_estacion_o_informe), "?estacion=" & HttpUtility.UrlEncode(id_estacion_o_informe, Encoding.UTF8), "") & """>")
        StringBuilder_html.AppendLine("                <i class=""fa fa-cogs bg-gray-dark color-white ms-2""></i>")
        ' Any pagina_actual containing "administracion" highlights this entry, so several
        ' administration pages share it.
        StringBuilder_html.AppendLine("                <span" & If(pagina_actual.Contains("administracion"), " class=""color-highlight""", "") & ">" & Lang.Translate("Administración / Ajustes", idioma) & "</span>")
        StringBuilder_html.AppendLine("                <i class=""fa fa-angle-right""></i>")
        StringBuilder_html.AppendLine("            </a>")
        StringBuilder_html.AppendLine("        </div>")
        StringBuilder_html.AppendLine("    </div>")
        StringBuilder_html.AppendLine("</div>")

        '-----BUSCADOR-----
        StringBuilder_html.AppendLine("")
        ' The search box frame is always emitted, but its text input exists only in browser mode.
        StringBuilder_html.AppendLine("<div class=""search-box search-dark shadow-xl border-0 bg-theme rounded-sm bottom-0 mx-auto color-theme mt-0"" style=""width: 95%; line-height: 30px;"">")
        StringBuilder_html.AppendLine("    <i class=""fa fa-search"" style=""line-height: 30px; padding: 2px 15px 0px 25px;""></i>")

        If modo_app = "" Then
            StringBuilder_html.AppendLine("    <input type=""text"" id=""buscador-estaciones"" aria-describedby=""search-addon"" class=""border-0"" style=""line-height: 30px;"" placeholder=""" & Lang.Translate("Buscar por nombre o zeusid", idioma) & """>")
        End If
        StringBuilder_html.AppendLine("</div>")
        '-----BUSCADOR-----

        '-----ARBOL DE NODOS-----
        StringBuilder_html.AppendLine("<div class=""color-theme font-9"" style=""white-space: nowrap;""><h6 class=""menu-divider mt-0 d-inline-block ps-2 font-12"">" & Lang.Translate("Estaciones", idioma) & "</h6><i class=""fa font-8 mt-0 ms-4 me-1 fa-circle color-highlight""></i>" & Lang.Translate("online", idioma) & "<i class=""fa font-8 mt-0 ms-2 me-1 fa-circle color-yellow-dark""></i>" &
                                      Lang.Translate("error conexión",
                                                     idioma) & "</div>")
        ' The station tree container is emitted only in browser mode, and its height depends on
        ' whether reports are enabled.
        StringBuilder_html.AppendLine("<div class=""color-theme content ms-0 me-0 mt-0 mb-0 pe-1 font-12"" style=""margin-right: 10px; font-weight: 700;"">")
        If modo_app = "" Then
            ' When reports are enabled the station tree takes calc(70vh - 300px), leaving room for
            ' the report tree's calc(30vh - 79px) below. Without reports it takes calc(100vh -
            ' 309px) and the report tree gets height 0.
            StringBuilder_html.AppendLine("    <div id=""contenedor_arbol_estaciones_jstree"" class=""contenedor_arbol_estaciones_jstree"" style=""" & If(DatosUsuarios(NombreUsuario).ReportsEn, "height: calc(70vh - 300px);", "height: calc(100vh - 309px);") & " overflow-y:auto; overflow-x:auto; -webkit-overflow-scrolling: touch;""></div>")
        End If
        StringBuilder_html.AppendLine("</div>")
        '-----ARBOL DE NODOS-----

        '-----BUSCADOR INFORMES-----
        StringBuilder_html.AppendLine("")
        ' The report search box follows the same ReportsEn rule as the reports footer button: it
        ' is present in the markup but hidden when reports are disabled.
        StringBuilder_html.AppendLine("<div class=""search-box search-dark shadow-xl border-0 bg-theme rounded-sm bottom-0 mx-auto color-theme mt-2 mb-1" & If(DatosUsuarios(NombreUsuario).ReportsEn = False, " d-none", "") & """ style=""width: 95%; line-height: 30px;"">")
        StringBuilder_html.AppendLine("    <i class=""fa fa-search"" style=""line-height: 30px; padding: 2px 15px 0px 25px;""></i>")

        If modo_app = "" Then
            StringBuilder_html.AppendLine("    <input type=""text"" id=""buscador-informes"" aria-describedby=""search-addon"" class=""border-0"" style=""line-height: 30px;"" placeholder=""" & Lang.Translate("Buscar informe", idioma) & """>")
        End If

        StringBuilder_html.AppendLine("</div>")
        '-----BUSCADOR-----

        '-----ARBOL DE INFORMES-----
        StringBuilder_html.AppendLine("<h6 class=""menu-divider font-12" & If(DatosUsuarios(NombreUsuario).ReportsEn = False, " d-none", " d-inline") & """>" & Lang.Translate("Informes", idioma) & "</h6> <a href=""informes.html"" class=""btn btn-xxs ms-2 rounded-xl text-uppercase font-900 shadow-s bg-highlight" & If(DatosUsuarios(NombreUsuario).ReportsEn = False, " d-none", "") & """ style=""padding: 3px 10px !important;""><span class=""badge"">" & Lang.Translate(
                                      "Gestionar",
                                      idioma) & "</span> </a>")
        ' Without ReportsEn, the heading, the manage button and this container are all hidden, so
        ' no report section is visible.
        StringBuilder_html.AppendLine("<div class=""color-theme content ms-0 me-0 mt-0 mb-0 pe-1 font-12" & If(DatosUsuarios(NombreUsuario).ReportsEn = False, " d-none", "") & """ style=""margin-right: 10px; font-weight: 700;"">")
        If modo_app = "" Then
            ' Height 0 is the counterpart of the larger station-tree height chosen above.
            StringBuilder_html.AppendLine("    <div id=""contenedor_arbol_informes_jstree"" class=""contenedor_arbol_informes_jstree"" style=""" & If(DatosUsuarios(NombreUsuario).ReportsEn, "height: calc(30vh - 79px);", "height: 0px;") & " overflow-y:auto; overflow-x:auto; -webkit-overflow-scrolling: touch;""></div>")
        End If
        StringBuilder_html.AppendLine("</div>")
        '-----ARBOL DE INFORMES-----

        StringBuilder_html.AppendLine("")

        ' Everything in this block, meaning both footer logos and the version line, is emitted
        ' only when mostrar_copyright is set.
        If mostrar_copyright Then
            ' Two copies of the footer logo are emitted, each embedded as a base64 data URI. The
            ' show-on-theme-light and show-on-theme-dark classes choose which copy matches the
            ' current theme.
            StringBuilder_html.AppendLine("<a target=""_blank"" class=""external-link show-on-theme-light"" href=""https://www.vendor.example""><img src=""data:image/png;base64, " & logo_raltefen_menu_abajo_base64 & """ style=""height: 14px; margin-left: 78px;"" alt="""" /></a>")

            StringBuilder_html.AppendLine("<a target=""_blank"" class=""external-link show-on-theme-dark"" href=""https://www.vendor.example""><img  src=""data:image/png;base64, " & logo_raltefen_darkmode_menu_abajo_base64 & """ style=""height: 14px; margin-left: 78px;"" alt="""" /></a>")

            ' The version shown is Major.Minor.Build from the running assembly's info, followed by
            ' the current year taken from the server clock.
            StringBuilder_html.AppendLine("<h6 id=""copyright_menu"" class=""menu-divider font-10 mt-0 ms-4 color-gray-dark"">Zeus " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build &
                                          " <span class=""copyright-year"">© Raltefen " & Now.ToString("yyyy") & "</span></h6>")
        End If

        StringBuilder_html.AppendLine("</div>")

        ' The returned string is a fragment, not a full page, and it is inserted into the page by
        ' the caller.
        Return StringBuilder_html.ToString
    End Function
#End Region

End Module
