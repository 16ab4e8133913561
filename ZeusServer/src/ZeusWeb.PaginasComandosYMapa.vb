' Builds two complete HTML pages as strings: an administration page for sending commands to
' stations, and a full-screen map page. Both read the display language from the "lang" cookie, the
' login from "usrzeus" through cookiesTryGetLoginValue, and app mode from the "app" or "appIOS"
' cookies. Each appends the shared header, the awaited menu, page-specific markup, popups and the
' shared footer, in that order, to a StringBuilder. The command page gives an empty string unless
' the login is a key in Globales.DatosUsuarios whose SendCommandsEn is set. Its client script
' loads a station tree from datos_html_tree_estaciones.html and posts commands to
' envio_comando_sinoptico.html, while the map page embeds mapa.html and carries an "edit" query
' flag through to it.
Imports ZeusServer.Constantes
Imports Newtonsoft.Json
Imports Google.Apis.Auth
Imports System.Threading.Tasks

Partial Module ZeusWeb

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over this method instead of into it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function DevolverPaginaAdministracionComandos(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)

        ' The whole response is gathered here; AppendLine adds a line break after each fragment,
        ' so the output keeps one fragment per line.
        Dim pagina As New Text.StringBuilder

        ' Val gives 0 for a non-numeric cookie and rounds fractions. A value outside the Short
        ' range is ignored.
        Dim idioma As Short = Lang.LangSel
        ' The bound is strict, so after Val a cookie of "32767" or "-32768" is ignored as well;
        ' only -32766 to 32766 replaces the default. For example, "3" gives idioma 3.
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
            idioma = Val(cookies.Item("lang"))
        End If

        ' Starting from an empty string means that, unless the call below replaces it, the
        ' permission check runs with "" as the key.
        Dim login_usuario As String = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", login_usuario)
        ' OrElse stops before the indexer when the login is unknown, so a missing key never
        ' reaches DatosUsuarios(login_usuario). Users without the SendCommandsEn flag get an empty
        ' body and no page.
        If Not Globales.DatosUsuarios.ContainsKey(login_usuario) OrElse Not Globales.DatosUsuarios(login_usuario).SendCommandsEn Then
            Return ""
        End If

        ' Either cookie switches on app layout; a request with both counts once.
        Dim es_app As Boolean = cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS")

        pagina.AppendLine(DevolverCabecera(idioma, "", False))
        pagina.AppendLine("<body class=""theme-light"">")
        pagina.AppendLine("")
        pagina.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        pagina.AppendLine("")
        pagina.AppendLine("<div id=""page"">")
        pagina.AppendLine("")
        ' The fourth argument is "app" when that cookie exists, otherwise "appIOS" when that one
        ' does, otherwise empty; "app" wins if both are present. ConfigureAwait(False) lets the
        ' rest run without the original context, which the remaining string building does not
        ' need.
        pagina.AppendLine(Await DevolverMenu(conexion_bd, login_usuario, "", If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, "administracion-comandos.html").ConfigureAwait(False))
        pagina.AppendLine("")
        ' App mode adds top margin (mt-3) to the content area.
        pagina.AppendLine("    <div class=""page-content pb-5" + If(es_app, " mt-3", "") + """>")
        pagina.AppendLine("")
        pagina.AppendLine("        <div class=""page-title mb-0"">")
        pagina.AppendLine("            ")
        ' In app mode, medium and larger screens get a back link to general.html ahead of the
        ' "Administración" title; smaller screens use the history-back link on the next line
        ' instead.
        pagina.AppendLine("            " + If(es_app, "<a href=""general.html"" class=""d-none d-md-block page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a>", "") + "<h1 class=""d-none d-md-block"">" + Lang.Translate("Administración", idioma) + "</h1>")
        pagina.AppendLine("            <a href=""#"" onclick=""window.history.back();"" class=""d-inline-block d-md-none page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a><h1 class=""d-inline-block d-md-none ms-0 font-24"">" + Lang.Translate("Comandos", idioma) + "</h1>")
        pagina.AppendLine("        </div>")
        pagina.AppendLine("")
        pagina.AppendLine(DevolverMenuAdministracion(login_usuario, es_app, idioma, "comandos", False))
        pagina.AppendLine("            <div class=""col-12 col-md-8 col-lg-9"">")
        pagina.AppendLine("                <div class=""card card-style"" data-card-height=""605"">")
        pagina.AppendLine("                    <div class=""content mb-0"">")
        pagina.AppendLine("")
        pagina.AppendLine("                        <div class=""row mb-0"">")
        pagina.AppendLine("                            <div class=""col-1 col-lg-2"">")
        pagina.AppendLine("                                <p class=""mb-n1 color-highlight font-600 d-none d-lg-block"">" + Lang.Translate("Envío de", idioma) + "</p>")
        pagina.AppendLine("                                <h4 class=""mb-4 d-none d-lg-block"">" + Lang.Translate("Comandos", idioma) + "</h4>")
        pagina.AppendLine("                            </div>")
        pagina.AppendLine("                        </div>")
        pagina.AppendLine("")
        pagina.AppendLine("                      <div class=""row"">")
        pagina.AppendLine("                        <div class=""col-5 pe-0 ps-0"">")
        pagina.AppendLine("                            <div class=""card card-style ms-0 me-0 mb-0"" data-card-height=""510"">")
        pagina.AppendLine("                                <div class=""color-theme content ms-0 me-0 mt-0 mb-0"" style=""overflow: scroll; margin-right: 0px;"">")
        pagina.AppendLine("<div class=""search-box search-dark shadow-xl border-0 bg-theme rounded-sm bottom-0 mx-auto color-theme mt-0"" style=""line-height: 30px; width: 100%;"">")
        pagina.AppendLine("    <i class=""fa fa-search"" style=""line-height: 30px; padding: 2px 15px 0px 25px;""></i>")
        ' This input's id is passed to cargarArbol below as the search box for filtering the tree
        ' by name or zeusid.
        pagina.AppendLine("    <input type=""text"" id=""buscador-estaciones-administracion-comandos"" aria-describedby=""search-addon"" class=""border-0"" style=""line-height: 30px;"" placeholder=""" + Lang.Translate("Buscar por nombre o zeusid", idioma) + """>")
        pagina.AppendLine("</div>")
        ' The tree container's id is used twice in the script at the end: to build the jstree and
        ' to read the selected stations when sending.
        pagina.AppendLine("                                    <div id=""contenedor_arbol_estaciones_envio_comandos_jstree"" class=""contenedor_arbol_estaciones_envio_comandos_jstree"" style=""overflow-y:auto; overflow-x:auto; -webkit-overflow-scrolling: touch; height: 380px;""></div>")
        pagina.AppendLine("                                    <div class=""text-center"" style=""width:100%"">")
        pagina.AppendLine("                                        <div class=""text-start input-style no-borders has-icon d-inline-block"" style=""width: calc(100% - 160px); min-width: 100px;"">")
        pagina.AppendLine("                                            <i class=""fa fa-edit""></i>")
        ' The list attribute links the input to the datalist of suggestions only outside the app,
        ' where that datalist is written.
        pagina.AppendLine("                                        <input type=""text"" class=""form-control"" name=""comando_a_ejecutar"" id=""comando_a_ejecutar""" + If(Not es_app, " list=""comandos_frecuentes""", "") + " placeholder=""" + Lang.Translate("Comando", idioma) + """>")
        If Not es_app Then
            ' Each option is only a suggestion for the text box; entries with x are templates the
            ' user edits before sending.
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "<datalist id=""comandos_frecuentes"">")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "  <option>TCPCONNECT</option>")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "  <option>OUT0=1</option>")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "  <option>OUT0=0</option>")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "  <option>ENPOF</option>")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "  <option>DISPOF</option>")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "  <option>LATITUDE=x.x</option>")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "  <option>LONGITUDE=x.x</option>")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "  <option>ID=x</option>")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "  <option>+TLF=x,PRIO=x,PRVx</option>")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "  <option>-TLF=x</option>")
            pagina.AppendLine("                " + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "</datalist>")
        End If
        pagina.AppendLine("                                            <label for=""comando_a_ejecutar"" class=""color-highlight"">" + Lang.Translate("Comando", idioma) + "</label>")
        pagina.AppendLine("                                        </div>")
        ' The link has no target of its own; the click handler at the end of the page binds to
        ' this id and cancels the default navigation.
        pagina.AppendLine("                                        <a href=""#"" id=""btn_enviar_comando"" class=""ms-2 btn btn-xs font-600 btn-border rounded-m bg-highlight"">")
        pagina.AppendLine("                                            <i class=""fa fa-paper-plane me-2""></i>" + Lang.Translate("Enviar", idioma))
        pagina.AppendLine("                                        </a>")
        pagina.AppendLine("                                    </div>")
        pagina.AppendLine("                                </div>")
        pagina.AppendLine("                            </div>")
        pagina.AppendLine("                        </div>")
        pagina.AppendLine("                        <div class=""col-7 ps-0 pe-0"">")
        pagina.AppendLine("                            <div class=""content ms-0 me-0 mt-0 mb-0"" style=""overflow: scroll; margin-right: 0px;"">")
        pagina.AppendLine("                                <div class=""card card-style me-0"" data-card-height=""510"">")
        pagina.AppendLine("                                    <div class=""content ps-1 ms-1 me-1 mb-0 mt-0"">")
        ' Only the header is written here; the table has no body rows in this markup, and its
        ' first column is hidden with d-none.
        pagina.AppendLine("                                        <table id=""tabla_comandos"" class=""table table-striped"" style=""width:100%"">")
        pagina.AppendLine("                                            <thead>")
        pagina.AppendLine("                                                <tr>")
        pagina.AppendLine("                                                    <th class=""d-none"">ID</th>")
        pagina.AppendLine("                                                    <th>" + Lang.Translate("Estación", -1) + "</th>")
        pagina.AppendLine("                                                    <th>" + Lang.Translate("Comando", -1) + "</th>")
        pagina.AppendLine("                                                    <th class=""text-center"">" + Lang.Translate("Estado", -1) + "</th>")
        pagina.AppendLine("                                                    <th></th>")
        pagina.AppendLine("                                                </tr>")
        pagina.AppendLine("                                            </thead>")
        pagina.AppendLine("                                        </table> ")
        pagina.AppendLine("                                    </div>")
        pagina.AppendLine("                                </div>")
        pagina.AppendLine("                            </div>")
        pagina.AppendLine("                        </div>")
        pagina.AppendLine("                      </div>")
        pagina.AppendLine("                    </div>")
        pagina.AppendLine("                </div>")
        pagina.AppendLine("            </div>")
        pagina.AppendLine("        </div>")
        pagina.AppendLine("")
        pagina.AppendLine("    </div>")
        pagina.AppendLine("")
        ' Loading toast that hides itself after 1000 ms.
        pagina.AppendLine("<div id=""aviso_cargando"" class=""toast toast-tiny toast-top bg-blue-dark"" data-bs-delay=""1000"" data-bs-autohide=""true""><i class=""fa fa-sync fa-spin me-3""></i>" + Lang.Translate("Cargando", idioma) + "...</div>")
        pagina.AppendLine(DevolverPopupEditarMiPerfil(login_usuario, idioma))
        ' The bottom drop-down menus are added only in app mode, with an empty station because
        ' this page has no single station.
        If es_app Then pagina.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(login_usuario, "", idioma))

        pagina.AppendLine("</div>")
        pagina.AppendLine("")
        pagina.AppendLine(DevolverPie())
        ' Árbol de estaciones con casillas; Enviar manda el comando a las estaciones marcadas por la ruta de los sinópticos, que lo encola para cada una
        pagina.AppendLine("<script type=""text/javascript"">cargarArbol('#contenedor_arbol_estaciones_envio_comandos_jstree','datos_html_tree_estaciones.html','#buscador-estaciones-administracion-comandos',['checkbox']);")
        ' get_bottom_selected(true) returns the selected bottom-level nodes, and estacionNodoArbol
        ' turns each node id into the value sent. If the tree is not built yet, arbol is false and
        ' the list is empty. An empty command or an empty list returns before any request.
        pagina.AppendLine("$('#btn_enviar_comando').on('click',function(e){e.preventDefault();var comando=$('#comando_a_ejecutar').val(),arbol=$('#contenedor_arbol_estaciones_envio_comandos_jstree').jstree(true);var estaciones=arbol?arbol.get_bottom_selected(true).map(function(n){return estacionNodoArbol(n.id);}):[];if(comando==''||estaciones.length==0)return;")
        ' Command and stations go as form fields, the stations under 'estaciones[]' as an array.
        ' On success the text box is cleared; on failure an alert shows the HTTP status and
        ' response text, e.g. "403 …".
        pagina.AppendLine("$.post('envio_comando_sinoptico.html',{'comando_a_ejecutar':comando,'estaciones[]':estaciones}).done(function(){$('#comando_a_ejecutar').val('');}).fail(function(x){alert(x.status+' '+x.responseText);});});</script>")

        pagina.AppendLine("</body>")
        pagina.AppendLine("</html>")

        Return pagina.ToString

    End Function

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over this method as well.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function DevolverPaginaMapa(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String), ip_usuario As String) As Task(Of String)

        Dim pagina As New Text.StringBuilder

        ' Same language rule as the command page: the default is replaced only when Val of the
        ' cookie lies between -32766 and 32766.
        Dim idioma As Short = Lang.LangSel
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
            idioma = Val(cookies.Item("lang"))
        End If

        Dim login_usuario As String = ""
        ' The map page makes no permission check on the login, which is only passed on to the menu
        ' and to the app bottom menus.
        cookiesTryGetLoginValue(cookies, "usrzeus", login_usuario)

        Dim zeusid As String = ""
        ' zeusid stays empty when the query has no "estacion"; it is used only for the app bottom
        ' menus near the end.
        parametros_get.TryGetValue("estacion", zeusid)

        ' Same app-mode test as the command page.
        Dim es_app As Boolean = cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS")

        pagina.AppendLine(DevolverCabecera(idioma, "", False))
        pagina.AppendLine("<body class=""theme-light"">")
        pagina.AppendLine("")
        pagina.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        pagina.AppendLine("")
        pagina.AppendLine("<div id=""page"">")
        pagina.AppendLine("")
        ' Only the presence of "edit" counts, so "?edit=" or "?edit=0" also selects
        ' administracion-map-fullscreen.html as the menu's last argument; without it an empty
        ' string is passed.
        pagina.AppendLine(Await DevolverMenu(conexion_bd, login_usuario, "", If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, If(parametros_get.ContainsKey("edit"), "administracion-map-fullscreen.html", "")).ConfigureAwait(False))
        pagina.AppendLine("")
        ' Bottom padding is forced to zero so the map iframe below can fill the whole viewport
        ' height.
        pagina.AppendLine("    <div class=""page-content"" style=""padding-bottom: 0 !important;"">")

        ' When appIOS is set without the usrzeus cookie, the token is written empty.
        ' UrlEncode turns characters such as < and & into %-escapes before the
        ' token is written into the HTML.
        If cookies.ContainsKey("appIOS") Then
            ' The value is the raw "usrzeus" cookie, not login_usuario as returned by
            ' cookiesTryGetLoginValue.
            Dim jwt_codificado As String = System.Web.HttpUtility.UrlEncode(If(cookies.ContainsKey("usrzeus"), cookies("usrzeus"), ""))
            ' The div is hidden, so the encoded token is in the page source but not displayed.
            pagina.AppendLine("                <div id=""jwt"" style=""display:none;"">" + jwt_codificado + "</div>")
        End If

        pagina.AppendLine("")
        pagina.AppendLine("        <div class=""card card-style ms-0 me-0 mb-0 mt-0 shadow-none"" style=""border-radius: 0px !important;"">")
        pagina.AppendLine("            <div style=""line-height:0px"">")
        ' The map URL is written to data-url-mapa, not src, so this markup alone loads nothing
        ' into the iframe. For a request with ?edit=1 the attribute is
        ' "mapa.html?completa=true&edit=true" and the floating "Volver" button is omitted; without
        ' edit the button is added, shown only on extra-large screens.
        pagina.AppendLine("                <iframe id=""mapa"" class=""bg-theme"" data-url-mapa=""mapa.html?completa=true" + If(parametros_get.ContainsKey("edit"), "&edit=true", "") + """ width=""100%"" style=""height:calc(100vh - 0px);""></iframe>" + If(parametros_get.ContainsKey("edit"), "", "<div style=""z-index: 1001;top: 4px;left: 8px;position: absolute;""><a href=""#"" onclick=""window.history.back();"" class=""btn btn-m rounded-xl shadow-s bg-theme d-none d-xl-block"" style=""padding: 9px 11px 8px 11px !important;""><i class=""fa fa-arrow-left font-14 color-theme""></i><span class=""font-12 ms-2 color-theme"">" + Lang.Translate("Volver", idioma) + "</span></a></div>"))
        pagina.AppendLine("            </div>")
        pagina.AppendLine("        </div>")
        pagina.AppendLine("  ")
        pagina.AppendLine("    </div>")
        pagina.AppendLine("")
        ' Modal for pasting GeoJSON, opened from outside this markup by its id.
        pagina.AppendLine("    <div id=""popup-geoJSON"" class=""menu menu-box-modal rounded-m bg-theme ps-2"" data-menu-width=""450"" data-menu-height=""550"">")
        pagina.AppendLine("        <div class=""menu-title"">")
        pagina.AppendLine("            <h1 class=""font-800 font-18"" style=""line-height: 17px !important; margin-top: 6px;"">" + Lang.Translate("código GeoJSON", idioma) + "</h1>")
        pagina.AppendLine("            <a href=""#"" class=""close-menu""><i class=""fa fa-times-circle color-orange-dark""></i></a>")
        pagina.AppendLine("        </div>")
        pagina.AppendLine("        ")
        pagina.AppendLine("        <div class=""content mt-0"">")
        pagina.AppendLine("            ")
        pagina.AppendLine("            <div class=""input-style has-borders no-icon"">")
        pagina.AppendLine("                <textarea id=""textarea-geoJSON"" placeholder=""geoJSON"" style=""height: 400px !important;""></textarea>")
        pagina.AppendLine("            </div>")
        pagina.AppendLine("")
        ' The click calls insertarGeoJSON inside the map iframe's window, which the browser allows
        ' because mapa.html is a relative, same-origin URL. Before the call every <, >, ( and ) is
        ' removed from the text, so {"name":"A (1)"} arrives as {"name":"A 1"}.
        pagina.AppendLine("            <a href=""#"" onclick=""document.getElementById('mapa').contentWindow.insertarGeoJSON(document.getElementById('textarea-geoJSON').value.replace(/</g, '').replace(/>/g, '').replace(/\(/g, '').replace(/\)/g, ''))"" class=""close-menu btn btn-full bg-highlight ms-auto me-auto font-13 btn-m font-600 mt-3 rounded-xl""><i class=""fa fa-save me-2""></i>" + Lang.Translate("Guardar cambios", idioma) + "</a>")
        pagina.AppendLine("        </div>")
        pagina.AppendLine("    </div>")
        pagina.AppendLine("")
        pagina.AppendLine("    <div id=""popup-url-externa"" class=""menu menu-box-modal rounded-m"" style=""width:90%; height:80%;"">")
        pagina.AppendLine("        <div class=""menu-title"">")
        pagina.AppendLine("            <h1 id=""estacion-url-mas-info"" class=""font-800 font-18"" style=""line-height: 17px !important; margin-top: 6px;"">&nbsp;</h1>")
        ' Closing the popup also shrinks the external-URL frame back to 0% width, matching its
        ' starting width.
        pagina.AppendLine("            <a href=""#"" onclick=""document.getElementById('frame-url-externa').style.width='0%'"" class=""close-menu""><i class=""fa fa-times-circle color-orange-dark""></i></a>")
        pagina.AppendLine("        </div>")
        pagina.AppendLine("        <div class=""content mt-0"">")
        pagina.AppendLine("            <div style=""line-height:0px"">")
        ' The frame starts with width 0% and no src, so it stays empty and invisible until
        ' something outside this markup sets both.
        pagina.AppendLine("                <iframe id=""frame-url-externa"" class=""bg-theme"" width=""0%"" style=""height:calc(70vh);""></iframe>")
        pagina.AppendLine("            </div>")
        pagina.AppendLine("        </div>")
        pagina.AppendLine("    </div>")

        ' In app mode the bottom menus get the station from the "estacion" query value, or an
        ' empty string when it was not given.
        If es_app Then pagina.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(login_usuario, zeusid, idioma))

        pagina.AppendLine("</div>")
        pagina.AppendLine("")
        pagina.AppendLine(DevolverPie())

        pagina.AppendLine("</body>")
        pagina.AppendLine("</html>")

        Return pagina.ToString

    End Function

End Module
