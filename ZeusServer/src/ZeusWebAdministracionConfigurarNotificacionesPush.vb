' Builds the HTML for the push notification profile administration page and returns it as one
' string. The function reads the language and login from cookies, and returns an empty string
' unless the login is a key of Globales.DatosUsuarios and an app cookie is present. Only then does
' it append, in order, the shared header, the main and administration menus, a profile selector
' with add and remove buttons, an options panel, popups and the footer. The options panel holds a
' search box, an empty tree container, checkboxes and a save button. Nothing here fills the
' selector or the tree, so the page opens with a visible loading row and a hidden options row, and
' any script that works with it has to use the element ids written below.
Partial Module ZeusWeb

    ''' <summary>
    ''' Is awaited only once, for DevolverMenu, which is the only call that receives conexion_bd.
    ''' The result is either an empty string for a rejected request or a full document from the
    ''' header down to the closing html tag.
    ''' </summary>
    Public Async Function DevolverPaginaAdministracionConfigurarNotificacionesPush(conexion_bd As Object, parametros_get As Generic.Dictionary(Of String, String), cookies As Generic.Dictionary(Of String, String)) As Task(Of String)

        ' Every fragment is added with AppendLine, so each piece ends on its own line, and the
        ' builder is converted to a string once at the end.
        Dim res As New Text.StringBuilder

        ' Starts from Lang.LangSel and is replaced only when a lang cookie exists. For example,
        ' lang=3 gives 3 and lang=-2 also passes the Math.Abs check and is kept as -2, while a
        ' missing cookie keeps the default.
        Dim idioma As Short = Lang.LangSel
        ' Val reads only leading digits, so "2x" gives 2 and a non-numeric cookie gives 0. A value
        ' outside the Short range is ignored.
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then idioma = Val(cookies("lang"))

        ' Starts empty and is handed to cookiesTryGetLoginValue with the usrzeus cookie name. The
        ' access check below decides on whatever value it holds after that call.
        Dim usuario As String = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", usuario)

        ' Either cookie marks an app request, so a request with only appIOS still gives True. Or
        ' evaluates both ContainsKey calls, which has no side effect here.
        Dim esapp As Boolean = cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS")

        ' The gate returns an empty string rather than an error page when the login is unknown or
        ' the request is not from the app. Because of it, esapp is True on every path past this
        ' line, so each If(esapp, ...) below takes its first branch.
        If Not Globales.DatosUsuarios.ContainsKey(usuario) OrElse Not esapp Then Return ""

        ' The header is built with the selected language, an empty second argument and False, and
        ' it comes before the body tag.
        res.AppendLine(ZeusWeb.DevolverCabecera(idioma, "", False))

        res.AppendLine("<body class=""theme-light"">")
        res.AppendLine("")

        ' The spinner sits outside the #page container, ahead of all page content.
        res.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        res.AppendLine("")

        ' This wrapper stays open until just before the footer, so the menus, the content, the
        ' toast, the profile popup and the bottom menus all end up inside it.
        res.AppendLine("<div id=""page"">")
        res.AppendLine("")

        ' The client kind is chosen from the cookies, and "app" takes precedence when both exist.
        ' For example, app plus appIOS yields "app", and appIOS alone yields "appIOS".
        ' ConfigureAwait(False) lets the remaining appends run without the caller's context. The
        ' page name passed is administracion-comandos.html.
        res.AppendLine(Await ZeusWeb.DevolverMenu(conexion_bd, usuario, "", If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, "administracion-comandos.html").ConfigureAwait(False))
        res.AppendLine("")

        ' With esapp True this writes class="page-content pb-5 mt-3".
        res.AppendLine("    <div class=""page-content pb-5" & If(esapp, " mt-3", "") & """>")
        res.AppendLine("")
        res.AppendLine("        <div class=""page-title mb-0"">")
        res.AppendLine("            ")
        ' On medium and larger screens this shows a link to general.html and the translated
        ' section title. The next line gives the small-screen variant.
        res.AppendLine("            " & If(esapp, "<a href=""general.html"" class=""d-none d-md-block page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a>", "") & "<h1 class=""d-none d-md-block"">" & Lang.Translate("Administración", idioma) & "</h1>")
        ' On small screens the back arrow calls window.history.back() instead of a fixed link, and
        ' the heading shows the page's own title rather than the section title.
        res.AppendLine("            <a href=""#"" onclick=""window.history.back();"" class=""d-inline-block d-md-none page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a><h1 class=""d-inline-block d-md-none ms-0 font-24"">" & Lang.Translate("Gestión de Notificaciones", idioma) & "</h1>")
        res.AppendLine("        </div>")
        res.AppendLine("")

        ' The "push" key is passed as the fourth argument alongside the user, the app flag and the
        ' language, with False as the last argument.
        res.AppendLine(ZeusWeb.DevolverMenuAdministracion(usuario, esapp, idioma, "push", False))

        ' This column and its card, fixed at 680 height, hold all of the page-specific content
        ' that follows.
        res.AppendLine("            <div class=""col-12 col-md-8 col-lg-9"">")
        res.AppendLine("                <div class=""card card-style"" data-card-height=""680"">")
        res.AppendLine("                    <div class=""content mb-0"">")
        res.AppendLine("                        <div class=""row mb-0"">")
        ' The first row splits into a heading column, shown only on large screens, and the
        ' selector column. The widths are 1 plus 11 or 2 plus 10, so they always add up to 12.
        res.AppendLine("                            <div class=""col-1 col-lg-2"">")
        res.AppendLine("                                <p class=""mb-n1 color-highlight font-600 d-none d-lg-block"">" & Lang.Translate("Gestión de", idioma) & "</p>")
        res.AppendLine("                                <h4 class=""mb-4 d-none d-lg-block"">" & Lang.Translate("Notificaciones", idioma) & "</h4>")
        res.AppendLine("                            </div>")
        res.AppendLine("                            <div class=""col-11 col-lg-10 ps-0"">")
        res.AppendLine("                                <div class=""text-center"">")
        ' The max-width calc keeps 115px free on the same line for the two buttons that follow the
        ' selector.
        res.AppendLine("                                    <div class=""input-style has-borders no-icon mb-2 me-2 d-inline-block"" style=""min-width: 150px; max-width: calc(100% - 115px);"">")
        res.AppendLine("                                        <label for=""selectorPerfilNotificacionesPush"" class=""color-highlight"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Perfil", idioma) & "</label>")
        ' The select is written with no options, so its choices have to be added after the page
        ' loads, keyed by its id.
        res.AppendLine("                                        <select id=""selectorPerfilNotificacionesPush"" class=""bg-theme color-theme"" style=""font-size: 14px !important; line-height: 65px !important;"">")
        res.AppendLine("                                        </select>")
        res.AppendLine("                                        <span><i class=""fa fa-chevron-down""></i></span>")
        res.AppendLine("                                    </div>")
        ' The add and remove buttons point to "#" and carry no handler in this markup. Their ids
        ' are the only hooks for attaching behaviour.
        res.AppendLine("                                    <a href=""#"" id=""btn_anadir_perfil_notificaciones_push"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
        res.AppendLine("                                        <i class=""fa fa-plus""></i><span class=""ms-2 d-none d-lg-inline-block"">" & Lang.Translate("Añadir", idioma) & "</span>")
        res.AppendLine("                                    </a>")
        res.AppendLine("                                    <a href=""#"" id=""btn_eliminar_perfil_notificaciones_push"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
        res.AppendLine("                                        <i class=""fa fa-minus""></i><span class=""ms-2 d-none d-lg-inline-block"">" & Lang.Translate("Eliminar", idioma) & "</span>")
        res.AppendLine("                                    </a>")
        res.AppendLine("                                </div>")
        res.AppendLine("                            </div>")
        res.AppendLine("                        </div>")
        res.AppendLine("")
        ' This row shows the translated loading text when the page first renders. It is a separate
        ' element from the options row below, so the two can be swapped by id.
        res.AppendLine("                      <div class=""row mb-0"" id=""contenedor-cargando"">")
        res.AppendLine("                        <div class=""col-12"">")
        res.AppendLine("                            <div class=""content ms-0 me-0 mt-4 text-center"" style=""overflow: scroll; margin-right: 0px;"">")
        res.AppendLine("                                " & Lang.Translate("Cargando", idioma) & "...")
        res.AppendLine("                            </div>")
        res.AppendLine("                        </div>")
        res.AppendLine("                      </div>")

        ' The options row starts with display: none, so none of the search, tree, checkbox or save
        ' controls is visible until the style is changed.
        res.AppendLine("                      <div class=""row mb-0"" id=""contenedor-opciones-notificaciones-push"" style=""display: none;"">")
        res.AppendLine("                        <div class=""col-12"">")
        res.AppendLine("                            <div class=""content ms-0 me-0 mt-0"" style=""overflow: scroll; margin-right: 0px;"">")
        res.AppendLine("<div class=""search-box search-dark shadow-xl border-0 bg-theme rounded-sm bottom-0 mx-auto color-theme mt-0"" style=""line-height: 30px; width: 100%;"">")
        res.AppendLine("    <i class=""fa fa-search"" style=""line-height: 30px; padding: 2px 15px 0px 25px;""></i>")
        ' The placeholder says the search matches by name or zeusid. This input only provides the
        ' text box and runs no filtering itself.
        res.AppendLine("    <input type=""text"" id=""buscador-estaciones-administracion-perfiles-notificaciones-push"" aria-describedby=""search-addon"" class=""border-0"" style=""line-height: 30px;"" placeholder=""" & Lang.Translate("Buscar por nombre o zeusid", idioma) & """>")
        res.AppendLine("</div>")
        res.AppendLine("                                <div class=""color-theme card card-style mb-2 mt-0"" data-card-height=""420"">")
        ' The container is empty, with a minimum height of 315px inside a card of height 420. Both
        ' overflow directions scroll, and touch scrolling is enabled for mobile browsers.
        res.AppendLine("                                    <div id=""contenedor_arbol_estaciones_perfiles_push_jstree"" class=""contenedor_arbol_estaciones_perfiles_push_jstree"" style=""overflow-y:auto; overflow-x:auto; -webkit-overflow-scrolling: touch; min-height: 315px;""></div>")
        res.AppendLine("                                </div>")
        res.AppendLine("                                <div class=""card card-style"">")
        res.AppendLine("                    <div class=""row"">")
        res.AppendLine("                        <div class=""col-12 col-md-6 ps-0 pe-0 text-center"">")
        res.AppendLine("                                    <div class=""content ps-3 mx-auto mb-0"" style=""max-width: 250px;"">")
        res.AppendLine("                                        <div class=""row mb-0"">")
        res.AppendLine("                                            <div class=""form-check icon-check d-inline-block mx-auto"">")
        ' The enabled checkbox starts checked, so a freshly rendered form reads as an enabled
        ' profile.
        res.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-habilitado"" checked>")
        res.AppendLine("                                                <label class=""form-check-label color-theme"" for=""check-habilitado"" style=""padding-left: 30px !important;"">" & Lang.Translate("Perfil habilitado", idioma) & "</label>")
        res.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
        res.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
        res.AppendLine("                                            </div>")
        ' The "always" checkbox is inside a d-none block, so it is never shown, yet it is still
        ' rendered checked and can be read by its id.
        res.AppendLine("                                            <div class=""form-check icon-check d-inline-block ms-n3 d-none"">")
        res.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-siempre"" checked>")
        res.AppendLine("                                                <label class=""form-check-label color-theme"" for=""check-siempre"" style=""padding-left: 30px !important;"">" & Lang.Translate("Siempre", idioma) & "</label>")
        res.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
        res.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
        res.AppendLine("                                            </div>")
        res.AppendLine("                                        </div>")
        res.AppendLine("")
        ' The time row is hidden with d-none. Its defaults of 00:00 to 23:59 span the whole day,
        ' which matches the checked "always" box.
        res.AppendLine("                                        <div class=""row mb-0 d-none"">")
        res.AppendLine("                                            <div class=""col-6 pe-1"">")
        res.AppendLine("                                                <div class=""input-style has-borders no-icon mb-1"">")
        res.AppendLine("                                                    <input type=""time"" class=""bg-theme color-theme"" value=""00:00"" id=""inicio_destinatario"" style=""font-size: 14px !important; line-height: 65px !important; padding-right:0px !important"">")
        res.AppendLine("                                                    <label for=""inicio_destinatario"" class=""color-highlight bg-theme"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Inicio", idioma) & "</label>")
        res.AppendLine("                                                </div>")
        res.AppendLine("                                            </div>")
        res.AppendLine("                                            <div class=""col-6 ps-1"">")
        res.AppendLine("                                                <div class=""input-style has-borders no-icon mb-1"">")
        res.AppendLine("                                                    <input type=""time"" class=""bg-theme color-theme"" value=""23:59"" id=""final_destinatario"" style=""font-size: 14px !important; line-height: 65px !important; padding-right:0px !important"">")
        res.AppendLine("                                                    <label for=""final_destinatario"" class=""color-highlight bg-theme"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Final", idioma) & "</label>")
        res.AppendLine("                                                </div>")
        res.AppendLine("                                            </div>")
        res.AppendLine("                                        </div>")
        res.AppendLine("")
        res.AppendLine("                                    </div>")
        res.AppendLine("")
        ' The weekday block is hidden with d-none, and all seven boxes start checked, Monday
        ' through Sunday. The one-letter labels go through Lang.Translate like every other visible
        ' text.
        res.AppendLine("                                    <div class=""mx-auto d-none"">")
        res.AppendLine("")
        res.AppendLine("                                        <div class=""row mb-1 mx-auto d-inline"" style=""white-space:nowrap !important;"">")
        res.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0 ms-4"">")
        ' Each day uses the same markup pattern: a checkbox with a check-day id, a label tied to
        ' it through for, and two icons for the unchecked and checked looks.
        res.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-lunes"" checked>")
        res.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-lunes"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("L", idioma) & "</label>")
        res.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        res.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        res.AppendLine("                                            </div>")
        res.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0"">")
        res.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-martes"" checked>")
        res.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-martes"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("M", idioma) & "</label>")
        res.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        res.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        res.AppendLine("                                            </div>")
        res.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0"">")
        res.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-miercoles"" checked>")
        res.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-miercoles"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("X", idioma) & "</label>")
        res.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        res.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        res.AppendLine("                                            </div>")
        res.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0"">")
        res.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-jueves"" checked>")
        res.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-jueves"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("J", idioma) & "</label>")
        res.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        res.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        res.AppendLine("                                            </div>")
        res.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0"">")
        res.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-viernes"" checked>")
        res.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-viernes"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("V", idioma) & "</label>")
        res.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        res.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        res.AppendLine("                                            </div>")
        res.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0"">")
        res.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-sabado"" checked>")
        res.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-sabado"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("S", idioma) & "</label>")
        res.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        res.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        res.AppendLine("                                            </div>")
        res.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0 pe-0"">")
        res.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-domingo"" checked>")
        res.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-domingo"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("D", idioma) & "</label>")
        res.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        res.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        res.AppendLine("                                            </div>")
        res.AppendLine("                                        </div>")
        res.AppendLine("                                    </div>")
        res.AppendLine("                        </div>")
        res.AppendLine("                        <div class=""col-12 col-md-6 ps-0 pe-0 mt-auto text-center"">")
        ' The save button sits in the second half-width column. Like the add and remove buttons,
        ' it is an anchor to "#" that is identified only by its id.
        res.AppendLine("                            <a href=""#"" id=""btn_guardar_perfil_notificaciones_push"" class=""mt-2 btn btn-xs font-600 btn-border rounded-m bg-highlight"">")
        res.AppendLine("                                <i class=""fa fa-save me-2""></i>" & Lang.Translate("Guardar cambios", idioma))
        res.AppendLine("                            </a>")
        res.AppendLine("                        </div>")
        res.AppendLine("                    </div>")
        res.AppendLine("                            </div>")
        res.AppendLine("                        </div>")
        res.AppendLine("                      </div>")
        res.AppendLine("")
        res.AppendLine("                    </div>")
        res.AppendLine("                </div>")
        res.AppendLine("            </div>")
        res.AppendLine("        </div>")
        res.AppendLine("")
        res.AppendLine("    </div>")
        res.AppendLine("")

        ' The toast is set to hide on its own one second after it is shown, through the
        ' data-bs-delay and data-bs-autohide attributes. This line only renders it.
        res.AppendLine("<div id=""aviso_cargando"" class=""toast toast-tiny toast-top bg-blue-dark"" data-bs-delay=""1000"" data-bs-autohide=""true""><i class=""fa fa-sync fa-spin me-3""></i>" & Lang.Translate("Cargando", idioma) & "...</div>")
        ' The profile popup markup is built for the current user and language and placed inside
        ' #page.
        res.AppendLine(ZeusWeb.DevolverPopupEditarMiPerfil(usuario, idioma))

        ' The bottom menus are appended only for app requests. Past the access check that is every
        ' request, and the call gets the user, an empty second argument and the language.
        If esapp Then res.AppendLine(ZeusWeb.DevolverMenusDesplegablesInferioresEstacionesInformes(usuario, "", idioma))

        ' This closes the #page wrapper opened before the menus, so everything after it, the
        ' footer included, sits outside it.
        res.AppendLine("</div>")
        res.AppendLine("")

        res.AppendLine(ZeusWeb.DevolverPie())
        res.AppendLine("</body>")
        res.AppendLine("</html>")

        ' Returns the complete document in one string. No part of the page is sent before this
        ' point.
        Return res.ToString

    End Function

End Module
