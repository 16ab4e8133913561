' Builds the complete HTML page for administering users and returns it as one string. The login
' cookie must name a user present in Globales.DatosUsuarios with AdminUsersEn set; otherwise an
' empty string is returned and no markup is built. The page is appended in document order: the
' shared header, the main menu, a title bar, the administration side menu, a user selector with
' add and delete buttons, a form with account fields and permission checkboxes, a station search
' box with an empty tree container, a save button, and then the profile popup and footer. The
' "lang" cookie picks the language, and an "app" or "appIOS" cookie switches on app-specific
' layout.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Web
Imports System.Web.Script.Serialization

Partial Module ZeusWeb

  ''' <summary>
  ''' Only the menu call is awaited, which is why the function is Async. conexion_bd is passed on to
  ''' DevolverMenu alone, and every visible text goes through Lang.Translate with the language
  ''' chosen below.
  ''' </summary>
  Async Function DevolverPaginaAdministracionUsuarios(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)

    ' Collects the page line by line. Each AppendLine adds a line break, so the returned HTML
    ' keeps the indentation written in the literals.
    Dim sb As New System.Text.StringBuilder

    ' Starts from the language in Lang.LangSel. The "lang" cookie can replace it, but only when
    ' its absolute value is below Short.MaxValue.
    Dim idioma As Int16 = Lang.LangSel
    ' Val reads the leading number of the cookie and gives 0 when there is none, so "2x" gives 2.
    ' A value outside the Int16 range is ignored.
    If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then idioma = Val(cookies("lang"))

    ' Starts as an empty string so that the lookup on the next lines always has a string key, even
    ' when the login cookie gives no value.
    Dim usuario As String = ""
    ' Any result cookiesTryGetLoginValue returns is ignored. Access depends only on the check that
    ' follows, applied to whatever usuario holds afterwards.
    cookiesTryGetLoginValue(cookies, "usrzeus", usuario)
    ' OrElse makes sure AdminUsersEn is read only for a user already known to the dictionary. The
    ' later permission lookups in this function index Globales.DatosUsuarios(usuario) without
    ' their own check, so they rely on this gate having passed.
    If Not Globales.DatosUsuarios.ContainsKey(usuario) OrElse Not Globales.DatosUsuarios(usuario).AdminUsersEn Then Return ""

    ' True when either app cookie is present. It adds top margin to the content, shows the desktop
    ' back arrow to general.html, and appends the bottom menus near the end of the page.
    Dim bool_app As Boolean = cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS")

    ' The header is built with the chosen language, an empty second argument, and False as the
    ' third argument.
    sb.AppendLine(DevolverCabecera(idioma, "", False))

    ' Opens the body, which is closed after the footer at the end.
    sb.AppendLine("<body class=""theme-light"">")
    sb.AppendLine("")
    ' The spinner element is written before the page content, so it comes first in the document.
    sb.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
    sb.AppendLine("")
    ' This wrapper holds the menu, the content, the loading toast, the profile popup and the
    ' optional bottom menus. It closes just before the footer.
    sb.AppendLine("<div id=""page"">")
    sb.AppendLine("")
    ' The client kind passed to the menu is "app", "appIOS" or "". "app" is checked first, so a
    ' request carrying both cookies passes "app". The page name handed over is
    ' "administracion-comandos.html" as written.
    sb.AppendLine(Await DevolverMenu(conexion_bd, usuario, "", If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, "administracion-comandos.html").ConfigureAwait(False))
    sb.AppendLine("")
    ' With an app cookie the class becomes "page-content pb-5 mt-3"; without one it stays
    ' "page-content pb-5".
    sb.AppendLine("    <div class=""page-content pb-5" & If(bool_app, " mt-3", "") & """>")
    sb.AppendLine("")
    sb.AppendLine("        <div class=""page-title mb-0"">")
    sb.AppendLine("            ")
    ' The title row is shown from the md breakpoint up. The back arrow to general.html is emitted
    ' only in app mode, and the heading reads the translated "Administración".
    sb.AppendLine("            " & If(bool_app, "<a href=""general.html"" class=""d-none d-md-block page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a>", "") & "<h1 class=""d-none d-md-block"">" & Lang.Translate("Administración", idioma) & "</h1>")
    ' Below md the title is replaced by an arrow that calls window.history.back() and a heading
    ' with the translated "Usuarios".
    sb.AppendLine("            <a href=""#"" onclick=""window.history.back();"" class=""d-inline-block d-md-none page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a><h1 class=""d-inline-block d-md-none ms-0 font-24"">" & Lang.Translate("Usuarios", idioma) & "</h1>")
    sb.AppendLine("        </div>")
    sb.AppendLine("")
    ' The administration side menu is marked with "usuarios" as the current section. The column
    ' opened next takes 8 of 12 grid columns at md and 9 at lg beside it.
    sb.AppendLine(DevolverMenuAdministracion(usuario, bool_app, idioma, "usuarios", False))
    sb.AppendLine("            <div class=""col-12 col-md-8 col-lg-9"">")
    ' The outer card has a fixed 600 height, which the inner 430 card and the save row must fit
    ' within.
    sb.AppendLine("                <div class=""card card-style"" data-card-height=""600"">")
    sb.AppendLine("                    <div class=""content mb-0"">")
    sb.AppendLine("")
    sb.AppendLine("                        <div class=""row mb-0"">")
    ' The column is only 1 of 12 wide below lg, and its text is hidden there, so on narrow screens
    ' the selector row takes almost the full width.
    sb.AppendLine("                            <div class=""col-1 col-lg-2"">")
    sb.AppendLine("                                <p class=""mb-n1 color-highlight font-600 d-none d-lg-block"">" & Lang.Translate("Gestión de", idioma) & "</p>")
    sb.AppendLine("                                <h4 class=""mb-4 d-none d-lg-block"">" & Lang.Translate("Usuarios", idioma) & "</h4>")
    sb.AppendLine("                            </div>")
    sb.AppendLine("                            <div class=""col-11 col-lg-10 ps-0"">")
    sb.AppendLine("                                <div class=""mt-2 mb-3 me-3 text-center"">")
    ' The max-width of calc(100% - 115px) keeps room for the two buttons on the same line as the
    ' selector.
    sb.AppendLine("                                    <div class=""input-style has-borders no-icon mb-2 me-2 d-inline-block"" style=""min-width: 150px; max-width: calc(100% - 115px);"">")
    ' The inline !important styles keep this label visible, small and above the select, overriding
    ' the theme's input-style label rules.
    sb.AppendLine("                                        <label for=""selectorUsuario"" class=""color-highlight"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Usuario", idioma) & "</label>")
    ' The select is written with no options, so the user list is not part of the server-rendered
    ' markup and must be filled in the browser.
    sb.AppendLine("                                        <select id=""selectorUsuario"" class=""bg-theme color-theme"" style=""font-size: 14px !important; line-height: 65px !important;"">")
    sb.AppendLine("                                        </select>")
    sb.AppendLine("                                        <span><i class=""fa fa-chevron-down""></i></span>")
    sb.AppendLine("                                    </div>")
    ' Like the delete and save buttons, this button has href="#" and no handler in the markup. It
    ' is found by its id.
    sb.AppendLine("                                    <a href=""#"" id=""btn_anadir_usuario"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
    sb.AppendLine("                                        <i class=""fa fa-plus""></i><span class=""ms-2 d-none d-md-inline-block"">" & Lang.Translate("Añadir", idioma) & "</span>")
    sb.AppendLine("                                    </a>")
    sb.AppendLine("                                    <a href=""#"" id=""btn_eliminar_usuario"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
    sb.AppendLine("                                        <i class=""fa fa-minus""></i><span class=""ms-2 d-none d-md-inline-block"">" & Lang.Translate("Eliminar", idioma) & "</span>")
    sb.AppendLine("                                    </a>")
    sb.AppendLine("                                </div>")
    sb.AppendLine("                            </div>")
    sb.AppendLine("                        </div>")
    sb.AppendLine("")
    sb.AppendLine("                      <div class=""row mb-0"">")
    sb.AppendLine("                        <div class=""col-6 pe-0"">")
    ' The left half holds the account fields and the permissions card, inside a card with a fixed
    ' 430 height.
    sb.AppendLine("                            <div class=""card card-style ms-0 me-0 mb-0"" data-card-height=""430"">")
    sb.AppendLine("                                <div class=""content ms-0 me-0 mt-0"" style=""margin-right: 0px;"">")
    sb.AppendLine("                                    <div class=""row mb-2"">")
    sb.AppendLine("                                        <div class=""col-12 ps-4"">")
    sb.AppendLine("                                            <div class=""text-center"">")
    sb.AppendLine("                                                <div class=""input-style text-start no-borders has-icon d-inline-block"">")
    sb.AppendLine("                                                    <i class=""fa fa-key""></i>")
    ' Each field pairs an input with a label through matching id and for attributes. The input
    ' names and ids are identical, so they can be looked up either way.
    sb.AppendLine("                                                    <input type=""text"" class=""form-control"" name=""pass_usuario"" id=""pass_usuario"" placeholder=""" & Lang.Translate("Contraseña", idioma) & """ style=""max-width: 100%;"">")
    sb.AppendLine("                                                    <label for=""pass_usuario"" class=""color-highlight"">" & Lang.Translate("Contraseña", idioma) & "</label>")
    sb.AppendLine("                                                </div>")
    sb.AppendLine("                                                <div class=""input-style text-start no-borders has-icon d-inline-block"">")
    sb.AppendLine("                                                    <i class=""fa fa-envelope""></i>")
    ' Unlike the other fields, the "Email" placeholder and label are fixed literals and are not
    ' passed through Lang.Translate.
    sb.AppendLine("                                                    <input type=""text"" class=""form-control"" name=""email_usuario"" id=""email_usuario"" placeholder=""Email"" style=""max-width: 100%;"">")
    sb.AppendLine("                                                    <label for=""email_usuario"" class=""color-highlight"">Email</label>")
    sb.AppendLine("                                                </div>")
    sb.AppendLine("                                                <div class=""input-style text-start no-borders has-icon d-inline-block"">")
    sb.AppendLine("                                                    <i class=""fa fa-user""></i>")
    sb.AppendLine("                                                    <input type=""text"" class=""form-control"" name=""nombre_usuario"" id=""nombre_usuario"" placeholder=""" & Lang.Translate("Nombre", idioma) & """ style=""max-width: 100%;"">")
    sb.AppendLine("                                                    <label for=""nombre_usuario"" class=""color-highlight"">" & Lang.Translate("Nombre", idioma) & "</label>")
    sb.AppendLine("                                                </div>")
    sb.AppendLine("                                                <div class=""input-style text-start no-borders has-icon d-inline-block"">")
    sb.AppendLine("                                                    <i class=""fa fa-user""></i>")
    sb.AppendLine("                                                    <input type=""text"" class=""form-control"" name=""apellidos_usuario"" id=""apellidos_usuario"" placeholder=""" & Lang.Translate("Apellidos", idioma) & """ style=""max-width: 100%;"">")
    sb.AppendLine("                                                    <label for=""apellidos_usuario"" class=""color-highlight"">" & Lang.Translate("Apellidos", idioma) & "</label>")
    sb.AppendLine("                                                </div>")
    sb.AppendLine("                                            </div>")
    sb.AppendLine("                                        </div>")
    sb.AppendLine("                                    </div>")
    ' The permissions card groups seven checkboxes. Their ids are the only link between the markup
    ' and whatever reads or sets their state.
    sb.AppendLine("                                <div class=""card card-style"">")
    sb.AppendLine("                                    <div class=""content mt-2"">")
    sb.AppendLine("                                        <div class=""row mb-0"">")
    sb.AppendLine("                                        <div class=""col-12 ps-1"">")
    sb.AppendLine("                                            <h1 class=""font-600 font-16 mb-0"">" & Lang.Translate("Permisos", idioma) & "</h1>")
    ' Every permission entry follows the same pattern. A short label with nowrap shows below lg, a
    ' longer label shows from lg up, and the icon-check-1 and icon-check-2 icons provide the
    ' unchecked and checked visuals.
    sb.AppendLine("                                            <div class=""form-check icon-check ms-n4"">")
    ' The value attribute is empty, so the permission lies in the checkbox's checked state, not in
    ' its value.
    sb.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""checkbox-configurar-graficas"">")
    sb.AppendLine("                                                <label class=""form-check-label d-lg-none"" for=""checkbox-configurar-graficas"" style=""padding-left: 30px !important; white-space: nowrap;"">" & Lang.Translate("Config. gráficas", idioma) & "</label><label class=""form-check-label d-none d-lg-block"" for=""checkbox-configurar-graficas"" style=""padding-left: 30px !important;"">" & Lang.Translate("Configurar gráficas", idioma) & "</label>")
    sb.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
    sb.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
    sb.AppendLine("                                            </div>")
    sb.AppendLine("                                            <div class=""form-check icon-check ms-n4"">")
    sb.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""checkbox-comandos"">")
    sb.AppendLine("                                                <label class=""form-check-label d-lg-none"" for=""checkbox-comandos"" style=""padding-left: 30px !important; white-space: nowrap;"">" & Lang.Translate("Comandos", idioma) & "</label><label class=""form-check-label d-none d-lg-block"" for=""checkbox-comandos"" style=""padding-left: 30px !important;"">" & Lang.Translate("Enviar comandos", idioma) & "</label>")
    sb.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
    sb.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
    sb.AppendLine("                                            </div>")
    ' This entry gets d-none unless the logged-in administrator has AdminStationsEn. For example,
    ' an admin without that flag still receives the checkbox in the HTML, but it is hidden by the
    ' class.
    sb.AppendLine("                                            <div class=""form-check icon-check ms-n4" & If(Not Globales.DatosUsuarios(usuario).AdminStationsEn, " d-none", "") & """>")
    sb.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""checkbox-administrar-estaciones"">")
    sb.AppendLine("                                                <label class=""form-check-label d-lg-none"" for=""checkbox-administrar-estaciones"" style=""padding-left: 30px !important; white-space: nowrap;"">" & Lang.Translate("Config. estaciones", idioma) & "</label><label class=""form-check-label d-none d-lg-block"" for=""checkbox-administrar-estaciones"" style=""padding-left: 30px !important;"">" & Lang.Translate("Configurar estaciones", idioma) & "</label>")
    sb.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
    sb.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
    sb.AppendLine("                                            </div>")
    ' Hidden the same way unless the logged-in administrator has EditStationsInfoEn.
    sb.AppendLine("                                            <div class=""form-check icon-check ms-n4" & If(Not Globales.DatosUsuarios(usuario).EditStationsInfoEn, " d-none", "") & """>")
    sb.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""checkbox-editar-info-estaciones"">")
    sb.AppendLine("                                                <label class=""form-check-label d-lg-none"" for=""checkbox-editar-info-estaciones"" style=""padding-left: 30px !important; white-space: nowrap;"">" & Lang.Translate("Prop. estaciones", idioma) & "</label><label class=""form-check-label d-none d-lg-block"" for=""checkbox-editar-info-estaciones"" style=""padding-left: 30px !important;"">" & Lang.Translate("Editar propiedades estaciones", idioma) & "</label>")
    sb.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
    sb.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
    sb.AppendLine("                                            </div>")
    ' Hidden unless the logged-in administrator has EditAlarmsEn. Both the short and long labels
    ' use the same "Editar alarmas" text.
    sb.AppendLine("                                            <div class=""form-check icon-check ms-n4" & If(Not Globales.DatosUsuarios(usuario).EditAlarmsEn, " d-none", "") & """>")
    sb.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""checkbox-editar-alarmas"">")
    sb.AppendLine("                                                <label class=""form-check-label d-lg-none"" for=""checkbox-editar-alarmas"" style=""padding-left: 30px !important; white-space: nowrap;"">" & Lang.Translate("Editar alarmas", idioma) & "</label><label class=""form-check-label d-none d-lg-block"" for=""checkbox-editar-alarmas"" style=""padding-left: 30px !important;"">" & Lang.Translate("Editar alarmas", idioma) & "</label>")
    sb.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
    sb.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
    sb.AppendLine("                                            </div>")
    ' This entry carries no condition, and neither do the graphics and commands entries above. The
    ' admin's AdminUsersEn right is already guaranteed by the gate at the top.
    sb.AppendLine("                                            <div class=""form-check icon-check ms-n4"">")
    sb.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""checkbox-administrar-usuarios"">")
    sb.AppendLine("                                                <label class=""form-check-label d-lg-none"" for=""checkbox-administrar-usuarios"" style=""padding-left: 30px !important; white-space: nowrap;"">" & Lang.Translate("Usuarios", idioma) & "</label><label class=""form-check-label d-none d-lg-block"" for=""checkbox-administrar-usuarios"" style=""padding-left: 30px !important;"">" & Lang.Translate("Editar usuarios", idioma) & "</label>")
    sb.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
    sb.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
    sb.AppendLine("                                            </div>")
    sb.AppendLine("                                            <div class=""form-check icon-check ms-n4"">")
    ' The last entry is also unconditional. Its labels describe asking for a password before
    ' administering.
    sb.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""checkbox-requiere-verificacion"">")
    sb.AppendLine("                                                <label class=""form-check-label d-lg-none"" for=""checkbox-requiere-verificacion"" style=""padding-left: 30px !important; white-space: nowrap;"">" & Lang.Translate("Contraseña admin.", idioma) & "</label><label class=""form-check-label d-none d-lg-block"" for=""checkbox-requiere-verificacion"" style=""padding-left: 30px !important;"">" & Lang.Translate("Pedir contraseña para administrar", idioma) & "</label>")
    sb.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
    sb.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
    sb.AppendLine("                                            </div>")
    sb.AppendLine("                                        </div>")
    sb.AppendLine("                                        </div>")
    sb.AppendLine("                                    </div>")
    sb.AppendLine("                                    </div>")
    sb.AppendLine("                                </div>")
    sb.AppendLine("                            </div>")
    sb.AppendLine("                        </div>")
    ' The right half holds the station search and tree. The overflow set on the next line lets a
    ' tall or wide tree scroll instead of stretching the 430 row.
    sb.AppendLine("                        <div class=""col-6 ps-0 pe-0"">")
    sb.AppendLine("                            <div class=""content ms-0 me-0 mt-0 mb-0"" style=""overflow: scroll; margin-right: 0px;"">")
    sb.AppendLine("<div class=""search-box search-dark shadow-xl border-0 bg-theme rounded-sm bottom-0 mx-auto color-theme mt-0"" style=""line-height: 30px; width: 93%;"">")
    sb.AppendLine("    <i class=""fa fa-search"" style=""line-height: 30px; padding: 2px 15px 0px 25px; left: initial !important;""></i>")
    ' The search input only carries an id and a translated placeholder about searching by name or
    ' zeusid. No filtering is done on the server here.
    sb.AppendLine("    <input type=""text"" id=""buscador-estaciones-administracion-usuarios"" aria-describedby=""search-addon"" class=""border-0"" style=""line-height: 30px;"" placeholder=""" & Lang.Translate("Buscar por nombre o zeusid", idioma) & """>")
    sb.AppendLine("</div>")
    sb.AppendLine("                                <div class=""color-theme card card-style mb-3 me-0"" data-card-height=""398"">")
    ' The tree container is written empty, with a min-height of 378 so that it nearly fills its
    ' 398-high card before any content arrives.
    sb.AppendLine("                                    <div id=""contenedor_arbol_estaciones_acceso_usuarios_jstree"" style=""overflow-y:auto; overflow-x:auto; -webkit-overflow-scrolling: touch; min-height: 378px;""></div>")
    sb.AppendLine("                                </div>")
    sb.AppendLine("                            </div>")
    sb.AppendLine("                        </div>")
    sb.AppendLine("                      </div>")
    sb.AppendLine("")
    sb.AppendLine("                    <div class=""row me-3"">")
    sb.AppendLine("                        <div class=""col-12 ps-0 pe-0 text-center"">")
    ' The save button sits below both halves, centred in its own row.
    sb.AppendLine("                            <a href=""#"" id=""btn_guardar_usuario"" class=""ms-2 btn btn-xs font-600 btn-border rounded-m bg-highlight"">")
    sb.AppendLine("                                <i class=""fa fa-save me-2""></i>" & Lang.Translate("Guardar cambios", idioma))
    sb.AppendLine("                            </a>")
    sb.AppendLine("                        </div>")
    sb.AppendLine("                    </div>")
    sb.AppendLine("")
    sb.AppendLine("                    </div>")
    sb.AppendLine("                </div>")
    sb.AppendLine("            </div>")
    sb.AppendLine("        </div>")
    sb.AppendLine("")
    sb.AppendLine("    </div>")
    sb.AppendLine("")
    ' This is a Bootstrap toast marked to hide itself 1000 ms after it is shown. It is only
    ' declared here, so it stays hidden until something shows it.
    sb.AppendLine("<div id=""aviso_cargando"" class=""toast toast-tiny toast-top bg-blue-dark"" data-bs-delay=""1000"" data-bs-autohide=""true""><i class=""fa fa-sync fa-spin me-3""></i>" & Lang.Translate("Cargando", idioma) & "...</div>")
    ' The profile popup for the logged-in user is added inside the page wrapper, after the main
    ' content.
    sb.AppendLine(DevolverPopupEditarMiPerfil(usuario, idioma))
    ' The bottom drop-down menus are appended only in app mode, with an empty second argument.
    If bool_app Then sb.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(usuario, "", idioma))
    ' Closes the page wrapper opened before the menu.
    sb.AppendLine("</div>")
    sb.AppendLine("")
    ' The shared footer comes after the page wrapper, and then the body and html elements are
    ' closed.
    sb.AppendLine(DevolverPie())
    sb.AppendLine("</body>")
    sb.AppendLine("</html>")

    ' Returns the finished page. The only other exit is the empty string returned when the access
    ' check fails.
    Return sb.ToString

  End Function

End Module
