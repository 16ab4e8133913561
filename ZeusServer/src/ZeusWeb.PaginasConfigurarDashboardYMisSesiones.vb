' Builds two complete administration pages as HTML strings. One is a form for the user's general
' view: a station search box and tree area, a main-panel selector, a start-screen selector and a
' save button. The other lists the signed-in user's open sessions. Both read the language and
' login from the request cookies and treat an app or appIOS cookie as the mobile variant. They
' then append shared fragments (header, main menu, administration menu, profile popup, footer)
' around their own central card in the same order. The sessions page joins the session table held
' in InstanciaCommsServer with one file per session under the user's application data folder.
Imports System.Text
Imports ZeusServer.Globales

Partial Module ZeusWeb

#Region "PaginasWebCompletas"

    ''' <summary>
    ''' Returns the general-view settings page, with its two selectors preselected from the user's
    ''' entry in DatosUsuarios. That entry is indexed directly with no ContainsKey check, unlike the
    ''' sessions page below, so this method relies on the login cookie naming a user already present
    ''' there. conexion_bd is used only to build the main menu.
    ''' </summary>
    Public Async Function DevolverPaginaAdministracionConfigurarDashboard(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)
        Dim sb As New StringBuilder()
        Dim idioma As Int16 = langsel
        ' Val reads only the leading number of the cookie, so "3x" gives 3 and text with no number
        ' gives 0. A value outside the Int16 range is ignored.
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then idioma = Val(cookies("lang"))
        Dim username As String = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", username)

        ' Either app cookie turns on the mobile layout: the extra top margin, the general.html
        ' arrow on wider screens, the start-screen selector and the bottom menus.
        Dim movil As Boolean = (cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS"))

        'ponemos el codigo HTML
        sb.AppendLine(DevolverCabecera(idioma, "", False))
        sb.AppendLine("<body class=""theme-light"">")
        sb.AppendLine("")
        sb.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        sb.AppendLine("")
        sb.AppendLine("<div id=""page"">")
        sb.AppendLine("")
        ' The platform argument is "app" when that cookie exists, even if appIOS is also present;
        ' otherwise it is "appIOS", or an empty string for a plain browser.
        sb.AppendLine((Await DevolverMenu(conexion_bd, username, "", If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, "administracion-comandos.html").ConfigureAwait(False)))
        sb.AppendLine("")
        sb.AppendLine("    <div class=""page-content pb-5" & If(movil = True, " mt-3", "") & """>")
        sb.AppendLine("")
        sb.AppendLine("        <div class=""page-title mb-0"">")
        sb.AppendLine("            ")
        ' Two headings are written and CSS picks one. The d-md-block pair shows on medium and
        ' wider screens, with a link to general.html only in the app. The d-md-none pair below
        ' shows on small screens and goes back through browser history instead.
        sb.AppendLine("            " & If(movil = True, "<a href=""general.html"" class=""d-none d-md-block page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a>", "") & "<h1 class=""d-none d-md-block"">" & Translate("Administración", idioma) & "</h1>")
        sb.AppendLine("            <a href=""#"" onclick=""window.history.back();"" class=""d-inline-block d-md-none page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a><h1 class=""d-inline-block d-md-none ms-0 font-24"">" & Translate("Vista general", idioma) & "</h1>")
        sb.AppendLine("        </div>")
        sb.AppendLine("")
        sb.AppendLine(DevolverMenuAdministracion(username, movil, idioma, "configuracion_vista_general", False))
        '###################################################################################
        'zona central
        '###################################################################################
        sb.AppendLine("            <div class=""col-12 col-md-8 col-lg-9"">")
        '-def height="605"
        sb.AppendLine("                <div class=""card card-style"" data-card-height=""605"">")
        sb.AppendLine("                    <div class=""content mb-0"">")
        sb.AppendLine("")
        sb.AppendLine("                        <div class=""row mb-0"">")
        sb.AppendLine("                            <div class=""col-12"">")
        sb.AppendLine("                                <p class=""mb-n1 color-highlight font-600 d-none d-lg-block"">" & Translate("Personalizar", idioma) & "</p>")
        sb.AppendLine("                                <h4 class=""mb-4 d-none d-lg-block"">" & Translate("Vista general", idioma) & "</h4>")
        sb.AppendLine("                            </div>")
        sb.AppendLine("                        </div>")
        sb.AppendLine("")
        sb.AppendLine("                      <div class=""row"">")
        sb.AppendLine("                            <h5 class=""text-center mb-3"">" & Translate("Seleccione entre 1 y 5 estaciones para que aparezcan en la vista general", idioma) & ":</h5>")
        sb.AppendLine("                        <div class=""col-12 col-md-6"">")
        sb.AppendLine("                            <div class=""color-theme card card-style ms-0 me-0 mb-0"" data-card-height=""375"">")
        sb.AppendLine("                                <div class=""content ms-0 me-0 mt-0 mb-0"" style=""margin-right: 0px;"">")
        sb.AppendLine("<div class=""search-box search-dark shadow-xl border-0 bg-theme rounded-sm bottom-0 mx-auto color-theme mt-0"" style=""line-height: 30px; width: 100%; max-width: 400px;"">")
        sb.AppendLine("    <i class=""fa fa-search"" style=""line-height: 30px; padding: 2px 15px 0px 25px; left: initial !important;""></i>")
        ' This search input and the empty tree container below get no content or handlers here.
        ' Any behaviour for them has to be attached on the client through these ids, so renaming
        ' an id breaks that link.
        sb.AppendLine("    <input type=""text"" id=""buscador-estaciones-administracion-estaciones-destacadas"" aria-describedby=""search-addon"" class=""border-0"" style=""line-height: 30px;"" placeholder=""" & Translate("Buscar por nombre o zeusid", idioma) & """>")
        sb.AppendLine("</div>")
        sb.AppendLine("                                    <div id=""contenedor_arbol_estaciones_estaciones_destacadas_jstree"" class=""contenedor_arbol_estaciones_estaciones_destacadas_jstree"" style=""overflow-y:auto; overflow-x:auto; -webkit-overflow-scrolling: touch; height: 345px; max-width: 400px; margin-left: auto; margin-right: auto;""></div>")
        sb.AppendLine("                                </div>")
        sb.AppendLine("                            </div>")
        sb.AppendLine("                        </div>")
        sb.AppendLine("                        <div class=""col-12 col-md-6"">")
        sb.AppendLine("                            <div class=""text-center mt-3"" style=""width:100%"">")
        ' The main-panel selector is always written but hidden with d-none unless RealTEn is set
        ' for the user, so the select element stays in the page either way.
        sb.AppendLine("                                <div class=""input-style has-borders no-icon mb-2 me-2" & If(DatosUsuarios(username).RealTEn, " d-inline-block", " d-none") & """ style=""min-width: 120px; max-width: calc(100% - 115px);"">")
        sb.AppendLine("                                    <label for=""selectorMapaOsinopticos"" class=""color-highlight"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Translate("Cuadro principal", idioma) & "</label>")
        sb.AppendLine("                                    <select id=""selectorMapaOsinopticos"" class=""bg-theme color-theme"" style=""font-size: 14px !important; line-height: 65px !important;"">")
        ' The two options map the boolean to values 0 and 1. For example, sinopticos_en_dashboard
        ' = True marks option "1" as selected, and False marks option "0".
        sb.AppendLine("                                        <option value=""0""" & If(DatosUsuarios(username).sinopticos_en_dashboard = False, " selected=""selected""", "") & ">" & Translate("Por defecto", idioma) & "</option>")
        sb.AppendLine("                                        <option value=""1""" & If(DatosUsuarios(username).sinopticos_en_dashboard = True, " selected=""selected""", "") & ">" & Translate("Sinópticos", idioma) & "</option>")
        sb.AppendLine("                                    </select>")
        sb.AppendLine("                                    <span><i class=""fa fa-chevron-down""></i></span>")
        sb.AppendLine("                                </div>")
        ' The start-screen selector follows the same pattern, but its visibility depends on the
        ' mobile flag, and mapa_en_vez_dashboard_apps chooses between values 0 and 1.
        sb.AppendLine("                                <div class=""input-style has-borders no-icon mb-2 me-2" & If(movil = True, " d-inline-block", " d-none") & """  style=""min-width: 120px; max-width: calc(100% - 115px);"">")
        sb.AppendLine("                                    <label for=""selectorDashboardOmapaApps"" class=""color-highlight"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Translate("Pantalla inicio", idioma) & "</label>")
        sb.AppendLine("                                    <select id=""selectorDashboardOmapaApps"" class=""bg-theme color-theme"" style=""font-size: 14px !important; line-height: 65px !important;"">")
        sb.AppendLine("                                        <option value=""0""" & If(DatosUsuarios(username).mapa_en_vez_dashboard_apps = False, " selected=""selected""", "") & ">" & Translate("Resumen", idioma) & "</option>")
        sb.AppendLine("                                        <option value=""1""" & If(DatosUsuarios(username).mapa_en_vez_dashboard_apps = True, " selected=""selected""", "") & ">" & Translate("Mapa", idioma) & "</option>")
        sb.AppendLine("                                    </select>")
        sb.AppendLine("                                    <span><i class=""fa fa-chevron-down""></i></span>")
        sb.AppendLine("                                </div>")
        ' The save button is only a link with an id and href="#". Nothing in this method stores
        ' the chosen values.
        sb.AppendLine("                                <a href=""#"" id=""btn_guardar_estaciones_destacadas"" class=""ms-2 btn btn-xs font-600 btn-border rounded-m bg-highlight"">")
        sb.AppendLine("                                    <i class=""fa fa-save me-2""></i>" & Translate("Guardar cambios", idioma))
        sb.AppendLine("                                </a>")
        sb.AppendLine("                            </div>")
        sb.AppendLine("                        </div>")
        sb.AppendLine("                      </div>")
        sb.AppendLine("                    </div>")
        sb.AppendLine("                </div>")
        sb.AppendLine("            </div>")
        ' This closing tag has no matching opening tag appended in this method, so it pairs with
        ' an element opened by one of the helper calls above.
        sb.AppendLine("        </div>")
        sb.AppendLine("")
        sb.AppendLine("    </div>")
        sb.AppendLine("")
        sb.AppendLine(DevolverPopupEditarMiPerfil(username, idioma))
        ' Only the mobile variant gets the bottom drop-down menus after the profile popup.
        If movil Then sb.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(username, "", idioma))
        sb.AppendLine("</div>")
        sb.AppendLine("")
        sb.AppendLine(DevolverPie())
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")
        ' The page always comes back complete, since this method has no early exit.
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns the open-sessions page, or an empty string when the login cookie yields no username
    ''' or the name is not a key of DatosUsuarios. The session list is built from the keys of
    ''' InstanciaCommsServer.sesiones(username) combined with the per-session files on disk.
    ''' </summary>
    Public Async Function DevolverPaginaAdministracionMisSesiones(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)
        Dim sb As New StringBuilder()
        Dim idioma As Int16 = langsel
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then idioma = Val(cookies("lang"))
        Dim username As String = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", username)

        Dim movil As Boolean = (cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS"))

        'comprobamos si realmente es correcto y le mandamos el contenido
        If username <> "" Then
            If DatosUsuarios.ContainsKey(username) Then
                'ponemos el codigo HTML
                sb.AppendLine(DevolverCabecera(idioma, "", False))
                sb.AppendLine("<body class=""theme-light"">")
                sb.AppendLine("")
                sb.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
                sb.AppendLine("")
                sb.AppendLine("<div id=""page"">")
                sb.AppendLine("")
                sb.AppendLine((Await DevolverMenu(conexion_bd, username, "", If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, "administracion-comandos.html").ConfigureAwait(False)))
                sb.AppendLine("")
                sb.AppendLine("    <div class=""page-content pb-5" & If(movil = True, " mt-3", "") & """>")
                sb.AppendLine("")
                sb.AppendLine("        <div class=""page-title mb-0"">")
                sb.AppendLine("            ")
                sb.AppendLine("            " & If(movil = True, "<a href=""general.html"" class=""d-none d-md-block page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a>", "") & "<h1 class=""d-none d-md-block"">" & Translate("Administración", idioma) & "</h1>")
                sb.AppendLine("            <a href=""#"" onclick=""window.history.back();"" class=""d-inline-block d-md-none page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a><h1 class=""d-inline-block d-md-none ms-0 font-24"">" & Translate("Sesiones abiertas", idioma) & "</h1>")
                sb.AppendLine("        </div>")
                sb.AppendLine("")
                sb.AppendLine(DevolverMenuAdministracion(username, movil, idioma, "mis_sesiones", False))
                '###################################################################################
                'zona central
                '###################################################################################
                sb.AppendLine("            <div class=""col-12 col-md-8 col-lg-9"">")
                sb.AppendLine("                <div class=""card card-style"">")
                sb.AppendLine("                    <div class=""content mb-0"">")
                sb.AppendLine("")
                sb.AppendLine("                        <div class=""row mb-0"" style=""white-space: nowrap;"">")
                sb.AppendLine("                            <div class=""col-1 col-lg-2"">")
                sb.AppendLine("                                <h4 class=""mb-4 d-none d-lg-block"">" & Translate("Sesiones abiertas", idioma) & "</h4>")
                sb.AppendLine("                            </div>")
                sb.AppendLine("                        </div>")
                sb.AppendLine("")
                sb.AppendLine("                      <div class=""row"">")
                sb.AppendLine("                        <div class=""col-12"">")
                sb.AppendLine("                            <div class=""card card-style"">")
                sb.AppendLine("                                <div class=""content"">")
                ' A user with no entry in the session table still gets the full page with an empty
                ' card. The inner scrolling div and its closing tag are written only inside this
                ' branch.
                If InstanciaCommsServer.sesiones.ContainsKey(username) Then
                    'inicio seccion sesiones
                    sb.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""text-center"" style=""white-space: nowrap;overflow-x: scroll;"">")
                    ' Each session has its own file named by its session key, in a per-user folder
                    ' under the roaming application data directory plus ApplicationDataPath.
                    Dim rutalogs As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\sesions\" & username & "\"
                    'printamos las sesiones
                    For Each sesion_num As String In InstanciaCommsServer.sesiones(username).Keys.ToList
                        'comprobamos si existe el archivo tipo de sesion
                        Dim contenido_archivo_ip As String = ""
                        ' A missing or unreadable file leaves the content empty, and the If below
                        ' then skips that session without any output.
                        Try
                            contenido_archivo_ip = System.IO.File.ReadAllText(rutalogs & sesion_num)
                        Catch ex As Exception
                            Dim exc As Exception = ex
                        End Try
                        ' A file that exists but holds an empty text is skipped the same way as a
                        ' missing one.
                        If contenido_archivo_ip <> "" Then
                            Dim contenido_archivo_ip_temp As String = contenido_archivo_ip
                            ' The part before the first semicolon is taken as the IP. Every
                            ' occurrence of that text is then removed from the whole content,
                            ' along with all semicolons, to form the label. For example, "ab;XabY"
                            ' gives the IP "ab" and the label "XY", which is written as "xy".
                            contenido_archivo_ip = Split(contenido_archivo_ip, ";")(0)
                            contenido_archivo_ip_temp = contenido_archivo_ip_temp.Replace(contenido_archivo_ip, "").Replace(";", "")
                            'parseamos la informacion
                            Dim formatofecha As String = "dd/MM/yyyy HH\:mm\:ss"
                            ' Escaped colons are literal, but "/" in a .NET format string is
                            ' replaced by the current culture's date separator. Language code 5
                            ' puts the year first.
                            If idioma = 5 Then formatofecha = "yyyy/MM/dd HH\:mm\:ss"
                            ' The session key is read as 100-nanosecond ticks after 1970-01-01 UTC
                            ' and printed without converting to local time. For example, key
                            ' 10000000 is one second, giving 01/01/1970 00:00:01. A key that is
                            ' not a whole number makes Int64.Parse throw, and nothing in this
                            ' method catches it.
                            Dim fecha_parseada As String = New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddTicks(Int64.Parse(sesion_num)).ToString(formatofecha)
                            ' Each session is one line: the lowercased label, the formatted date,
                            ' then "IP:" and the IP text, with the file contents inserted as they
                            ' are.
                            sb.AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<h5 class=""ms-3 mt-1 me-3 d-inline-block color-highlight"">" & contenido_archivo_ip_temp.ToLower & "</h5><h5 class=""d-inline-block me-2"">" & fecha_parseada & "</h5><h5 class=""ms-3 mt-1 me-1 d-inline-block color-highlight"">IP:</h5><h5 class=""d-inline-block"">" & contenido_archivo_ip & "</h5><br/>")
                        End If
                    Next
                    'fin seccion sesiones
                    sb.AppendLine("                                </div>")
                End If
                sb.AppendLine("")
                sb.AppendLine("                                </div>")
                sb.AppendLine("                            </div>")
                sb.AppendLine("                        </div>")
                sb.AppendLine("                      </div>")
                sb.AppendLine("")
                sb.AppendLine("                    </div>")
                sb.AppendLine("                </div>")
                sb.AppendLine("            </div>")
                sb.AppendLine("        </div>")
                sb.AppendLine("")
                sb.AppendLine("    </div>")
                sb.AppendLine("")
                sb.AppendLine(DevolverPopupEditarMiPerfil(username, idioma))
                If movil Then sb.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(username, "", idioma))
                sb.AppendLine("</div>")
                sb.AppendLine("")
                sb.AppendLine(DevolverPie())
                sb.AppendLine("</body>")
                sb.AppendLine("</html>")
            End If
        End If

        ' Returns either the full page or an empty string when the user checks above fail.
        Return sb.ToString
    End Function

#End Region

End Module
