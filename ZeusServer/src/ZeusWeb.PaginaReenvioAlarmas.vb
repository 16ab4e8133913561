' Builds, as one HTML string, the alarm-resend administration page for a signed-in user who has
' the resend-alarms permission. The page has a recipient selector with add and remove buttons, a
' station search box and tree container, and a schedule form: enabled and always checkboxes, a
' start and end time, and one checkbox per weekday. The header, the main menu, the administration
' menu, the profile popup, the app bottom menus and the footer come from helper functions. Their
' output is spliced in at fixed points. The user's language and whether the request comes from the
' app are both read from cookies, and they shape the translated text and part of the layout.
Imports System.Text

Partial Module ZeusWeb

    ''' <summary>
    ''' Returns "" when the login cookie does not name a known user with ResendAlarmsEn set;
    ''' otherwise returns the full page, from the header markup through the closing html tag. The
    ''' database connection is only handed on to DevolverMenu, which is the single awaited step;
    ''' ConfigureAwait(False) lets the rest of the method continue on any thread, since it only
    ''' appends to a local builder. The recipient select and the station tree container are emitted
    ''' empty, so the server puts no recipient options or tree nodes into the markup.
    ''' </summary>
    Public Async Function DevolverPaginaAdministracionReenvioAlarmas(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)
        ' Every fragment is appended in page order with AppendLine, so each piece ends with a line
        ' break. Moving an append moves that markup in the document.
        Dim sHTML As New StringBuilder
        ' Starts from the global language selection, which is kept unless the cookie test below
        ' succeeds.
        Dim langSel As Short = Lang.LangSel
        ' A "lang" cookie overrides the default language. Val returns 0 for non-numeric text, so
        ' such a cookie selects language 0. A number outside the Short range is ignored.
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then langSel = CShort(Val(cookies("lang")))
        ' Starts empty. If the login cookie lookup below does not set it, the permission check
        ' runs against the empty name.
        Dim nombre_usuario = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", nombre_usuario)
        ' Both conditions must hold: the name must be a key of DatosUsuarios, and that user's
        ' ResendAlarmsEn must be true. OrElse stops before the indexer when the key is missing, so
        ' an unknown name cannot throw here. A refused request gets an empty string, not an error
        ' page.
        If Not DatosUsuarios.ContainsKey(nombre_usuario) OrElse Not DatosUsuarios(nombre_usuario).ResendAlarmsEn Then Return ""

        ' True when either app cookie is present. It adds a top margin to the content, adds a back
        ' link beside the desktop title, and appends the bottom menus at the end.
        Dim vieneDeApp = cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS")
        ' The header comes first, so the document opens with whatever DevolverCabecera returns,
        ' built for the selected language. The empty second argument and False are passed as they
        ' stand.
        sHTML.AppendLine(DevolverCabecera(langSel, "", False))
        sHTML.AppendLine("<body class=""theme-light"">")
        sHTML.AppendLine("")
        sHTML.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        sHTML.AppendLine("")
        sHTML.AppendLine("<div id=""page"">")
        sHTML.AppendLine("")
        ' The client kind passed to the menu is "app" when that cookie exists, even if appIOS is
        ' also set; otherwise it is "appIOS" when that cookie exists, and otherwise "". The last
        ' argument is the page name handed to the menu.
        sHTML.AppendLine(Await DevolverMenu(conexion_bd, nombre_usuario, "", If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), langSel, "administracion-comandos.html").ConfigureAwait(False))
        sHTML.AppendLine("")
        ' With vieneDeApp the class string becomes "page-content pb-5 mt-3"; without it, it stays
        ' "page-content pb-5".
        sHTML.AppendLine("    <div class=""page-content pb-5" & If(vieneDeApp, " mt-3", "") & """>")
        sHTML.AppendLine("")
        sHTML.AppendLine("        <div class=""page-title mb-0"">")
        sHTML.AppendLine("            ")
        ' Desktop-only title, since d-none d-md-block hides it on small screens. The arrow link to
        ' general.html is added only for app requests.
        sHTML.AppendLine("            " & If(vieneDeApp, "<a href=""general.html"" class=""d-none d-md-block page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a>", "") & "<h1 class=""d-none d-md-block"">" & Lang.Translate("Administración", langSel) & "</h1>")
        ' Mobile-only title, since d-md-none hides it from medium screens up. Its arrow uses
        ' window.history.back() instead of a fixed link, so it returns to whichever page came
        ' before.
        sHTML.AppendLine("            <a href=""#"" onclick=""window.history.back();"" class=""d-inline-block d-md-none page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a><h1 class=""d-inline-block d-md-none ms-0 font-24"">" & Lang.Translate("Reenvío de Alarmas", langSel) & "</h1>")
        sHTML.AppendLine("        </div>")
        sHTML.AppendLine("")
        ' The administration menu is told that "reenvio" is the current section. The content
        ' column opened next is 8 of 12 grid columns on medium screens and 9 on large ones.
        sHTML.AppendLine(DevolverMenuAdministracion(nombre_usuario, vieneDeApp, langSel, "reenvio", False))
        sHTML.AppendLine("            <div class=""col-12 col-md-8 col-lg-9"">")
        sHTML.AppendLine("                <div class=""card card-style"" data-card-height=""740"">")
        sHTML.AppendLine("                    <div class=""content mb-0"">")
        ' Emits the marker when GsmStatus equals 8, or when the Twilio account SID stored in the
        ' settings decrypts to text longer than one character. For example, a decrypted "A" fails
        ' the length test and "AB" passes. Because Or does not short-circuit, the setting is read
        ' and decrypted even when GsmStatus is 8, and it is decrypted twice. The empty-string test
        ' adds nothing beyond Length > 1.
        If InstanciaCommsServer.Raltefen.GsmStatus = 8 Or (DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", "")) <> "" AndAlso DecryptStringFromRegistry(GetSetting(MANUFACTURER, PNAME, "AccountSidTwilio", "")).Length > 1) Then
            ' Hidden with display:none, so the user never sees it. Its presence in the page, under
            ' the id SMS_available, is all it carries.
            sHTML.AppendLine("                    <div id=""SMS_available"" style=""display:none;"">SMS available</div>")
        End If
        sHTML.AppendLine("                        <div class=""row mb-0"">")
        sHTML.AppendLine("                            <div class=""col-1 col-lg-2"">")
        sHTML.AppendLine("                                <p class=""mb-n1 color-highlight font-600 d-none d-lg-block"">" & Lang.Translate("Reenvío de", langSel) & "</p>")
        sHTML.AppendLine("                                <h4 class=""mb-4 d-none d-lg-block"">" & Lang.Translate("Alarmas", langSel) & "</h4>")
        sHTML.AppendLine("                            </div>")
        sHTML.AppendLine("                            <div class=""col-11 col-lg-10 ps-0"">")
        sHTML.AppendLine("                                <div class=""text-center"">")
        ' The max-width of calc(100% - 115px) leaves horizontal room for the add and remove
        ' buttons that follow on the same line. The min-width of 150px keeps the selector usable
        ' on narrow screens.
        sHTML.AppendLine("                                    <div class=""input-style has-borders no-icon mb-2 me-2 d-inline-block"" style=""min-width: 150px; max-width: calc(100% - 115px);"">")
        sHTML.AppendLine("                                        <label for=""selectorDestinatario"" class=""color-highlight"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Destinatario", langSel) & "</label>")
        ' Emitted with no option elements; the server writes no recipient list into the page.
        sHTML.AppendLine("                                        <select id=""selectorDestinatario"" class=""bg-theme color-theme"" style=""font-size: 14px !important; line-height: 65px !important;"">")
        sHTML.AppendLine("                                        </select>")
        sHTML.AppendLine("                                        <span><i class=""fa fa-chevron-down""></i></span>")
        sHTML.AppendLine("                                    </div>")
        ' The href="#" links act as buttons identified only by their ids. Their text is shown only
        ' on large screens, so smaller screens see just the plus and minus icons.
        sHTML.AppendLine("                                    <a href=""#"" id=""btn_anadir_destinatario"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
        sHTML.AppendLine("                                        <i class=""fa fa-plus""></i><span class=""ms-2 d-none d-lg-inline-block"">" & Lang.Translate("Añadir", langSel) & "</span>")
        sHTML.AppendLine("                                    </a>")
        sHTML.AppendLine("                                    <a href=""#"" id=""btn_eliminar_destinatario"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
        sHTML.AppendLine("                                        <i class=""fa fa-minus""></i><span class=""ms-2 d-none d-lg-inline-block"">" & Lang.Translate("Eliminar", langSel) & "</span>")
        sHTML.AppendLine("                                    </a>")
        sHTML.AppendLine("                                </div>")
        sHTML.AppendLine("                            </div>")
        sHTML.AppendLine("                        </div>")
        sHTML.AppendLine("")
        ' The second row holds the search box, the station tree, and the schedule card for the
        ' selected recipient. Its wrapper scrolls when the content overflows.
        sHTML.AppendLine("                      <div class=""row mb-0"">")
        sHTML.AppendLine("                        <div class=""col-12"">")
        sHTML.AppendLine("                            <div class=""content ms-0 me-0 mt-0"" style=""overflow: scroll; margin-right: 0px;"">")
        sHTML.AppendLine("<div class=""search-box search-dark shadow-xl border-0 bg-theme rounded-sm bottom-0 mx-auto color-theme mt-0"" style=""line-height: 30px; width: 100%;"">")
        sHTML.AppendLine("    <i class=""fa fa-search"" style=""line-height: 30px; padding: 2px 15px 0px 25px;""></i>")
        ' The placeholder is the translated prompt for searching by name or zeusid. The input id
        ' is specific to this page's station search box.
        sHTML.AppendLine("    <input type=""text"" id=""buscador-estaciones-administracion-reenvio-alarmas"" aria-describedby=""search-addon"" class=""border-0"" style=""line-height: 30px;"" placeholder=""" & Lang.Translate("Buscar por nombre o zeusid", langSel) & """>")
        sHTML.AppendLine("</div>")
        sHTML.AppendLine("                                <div class=""color-theme card card-style mb-2 mt-0"" data-card-height=""315"">")
        ' Left empty. Its min-height of 315px matches the data-card-height of 315 on the card
        ' around it, so the card keeps that height with no content.
        sHTML.AppendLine("                                    <div id=""contenedor_arbol_estaciones_reenvio_alarmas_jstree"" class=""contenedor_arbol_estaciones_reenvio_alarmas_jstree"" style=""overflow-y:auto; overflow-x:auto; -webkit-overflow-scrolling: touch; min-height: 315px;""></div>")
        sHTML.AppendLine("                                </div>")
        sHTML.AppendLine("                                <div class=""card card-style"">")
        sHTML.AppendLine("                    <div class=""row"">")
        ' This spam-folder notice is shown to every user of this page, whatever transport is
        ' available, because it is not inside the SMS condition above.
        sHTML.AppendLine("                                    <h3 class=""font-600 mb-0 text-center mt-2 pb-0 font-16 d-inline-block ps-4 pe-4"" style=""line-height:19px;"">" & Lang.Translate("Si no llegan los emails, por favor compruebe su bandeja de spam.", langSel) & "</h3>")
        sHTML.AppendLine("                        <div class=""col-12 col-md-6 ps-0 pe-0 text-center"">")
        sHTML.AppendLine("                                    <div class=""content ps-3 mx-auto mb-0"" style=""max-width: 250px;"">")
        sHTML.AppendLine("                                        <div class=""row mb-0"">")
        sHTML.AppendLine("                                            <div class=""form-check icon-check d-inline-block ms-n3"">")
        ' Every schedule control starts at its widest setting. Enabled and always are checked, the
        ' time range is 00:00 to 23:59, and all seven weekdays are checked. A recipient saved
        ' without edits therefore carries an all-on schedule.
        sHTML.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-habilitado"" checked>")
        sHTML.AppendLine("                                                <label class=""form-check-label color-theme"" for=""check-habilitado"" style=""padding-left: 30px !important;"">" & Lang.Translate("Reenvío habilitado", langSel) & "</label>")
        sHTML.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
        sHTML.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
        sHTML.AppendLine("                                            </div>")
        sHTML.AppendLine("                                            <div class=""form-check icon-check d-inline-block ms-n3"">")
        ' The "always" checkbox is emitted separately from the time fields and the day boxes, and
        ' those controls are not disabled here.
        sHTML.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-siempre"" checked>")
        sHTML.AppendLine("                                                <label class=""form-check-label color-theme"" for=""check-siempre"" style=""padding-left: 30px !important;"">" & Lang.Translate("Siempre", langSel) & "</label>")
        sHTML.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
        sHTML.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
        sHTML.AppendLine("                                            </div>")
        sHTML.AppendLine("                                        </div>")
        sHTML.AppendLine("")
        sHTML.AppendLine("                                        <div class=""row mb-0"">")
        sHTML.AppendLine("                                            <div class=""col-6 pe-1"">")
        sHTML.AppendLine("                                                <div class=""input-style has-borders no-icon mb-1"">")
        ' Native time input with a start default of 00:00. Together with the 23:59 end below it
        ' covers a whole day, apart from the final minute's remainder.
        sHTML.AppendLine("                                                    <input type=""time"" class=""bg-theme color-theme"" value=""00:00"" id=""inicio_destinatario"" style=""font-size: 14px !important; line-height: 65px !important; padding-right:0px !important"">")
        sHTML.AppendLine("                                                    <label for=""inicio_destinatario"" class=""color-highlight bg-theme"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Inicio", langSel) & "</label>")
        sHTML.AppendLine("                                                </div>")
        sHTML.AppendLine("                                            </div>")
        sHTML.AppendLine("                                            <div class=""col-6 ps-1"">")
        sHTML.AppendLine("                                                <div class=""input-style has-borders no-icon mb-1"">")
        ' End default of 23:59, the latest value an HH:MM time input can hold.
        sHTML.AppendLine("                                                    <input type=""time"" class=""bg-theme color-theme"" value=""23:59"" id=""final_destinatario"" style=""font-size: 14px !important; line-height: 65px !important; padding-right:0px !important"">")
        sHTML.AppendLine("                                                    <label for=""final_destinatario"" class=""color-highlight bg-theme"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Final", langSel) & "</label>")
        sHTML.AppendLine("                                                </div>")
        sHTML.AppendLine("                                            </div>")
        sHTML.AppendLine("                                        </div>")
        sHTML.AppendLine("")
        sHTML.AppendLine("                                    </div>")
        sHTML.AppendLine("")
        sHTML.AppendLine("                                    <div class=""mx-auto"">")
        sHTML.AppendLine("")
        ' white-space:nowrap keeps the seven day checkboxes on one line instead of wrapping.
        sHTML.AppendLine("                                        <div class=""row mb-1 mx-auto d-inline"" style=""white-space:nowrap !important;"">")
        sHTML.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0 ms-4"">")
        sHTML.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-lunes"" checked>")
        ' Each day label is a single translated letter. The ids, from check-lunes to
        ' check-domingo, are what identify the days; the letters are display text only.
        sHTML.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-lunes"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("L", langSel) & "</label>")
        sHTML.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                            </div>")
        sHTML.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0"">")
        sHTML.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-martes"" checked>")
        sHTML.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-martes"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("M", langSel) & "</label>")
        sHTML.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                            </div>")
        sHTML.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0"">")
        sHTML.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-miercoles"" checked>")
        sHTML.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-miercoles"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("X", langSel) & "</label>")
        sHTML.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                            </div>")
        sHTML.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0"">")
        sHTML.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-jueves"" checked>")
        sHTML.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-jueves"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("J", langSel) & "</label>")
        sHTML.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                            </div>")
        sHTML.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0"">")
        sHTML.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-viernes"" checked>")
        sHTML.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-viernes"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("V", langSel) & "</label>")
        sHTML.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                            </div>")
        sHTML.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0"">")
        sHTML.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-sabado"" checked>")
        sHTML.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-sabado"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("S", langSel) & "</label>")
        sHTML.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                            </div>")
        ' The last day box adds pe-0 so no right padding follows the final checkbox.
        sHTML.AppendLine("                                            <div class=""form-check icon-check d-inline-block ps-0 pe-0"">")
        sHTML.AppendLine("                                                <input class=""form-check-input"" type=""checkbox"" value="""" id=""check-domingo"" checked>")
        sHTML.AppendLine("                                                <label class=""form-check-label d-inline-block"" for=""check-domingo"" style=""padding: 16px 15px 0px 5px !important;"">" & Lang.Translate("D", langSel) & "</label>")
        sHTML.AppendLine("                                                <i class=""icon-check-1 fa fa-square color-gray-dark font-16"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                                <i class=""icon-check-2 fa fa-check-square font-16 color-highlight"" style=""left:0 !important;""></i>")
        sHTML.AppendLine("                                            </div>")
        sHTML.AppendLine("                                        </div>")
        sHTML.AppendLine("                                    </div>")
        sHTML.AppendLine("                        </div>")
        sHTML.AppendLine("                        <div class=""col-12 col-md-6 ps-0 pe-0 mt-auto text-center"">")
        ' The single save button for the schedule form, identified by btn_guardar_destinatario.
        ' Like the other buttons it is a href="#" link.
        sHTML.AppendLine("                            <a href=""#"" id=""btn_guardar_destinatario"" class=""mt-2 btn btn-xs font-600 btn-border rounded-m bg-highlight"">")
        sHTML.AppendLine("                                <i class=""fa fa-save me-2""></i>" & Lang.Translate("Guardar cambios", langSel))
        sHTML.AppendLine("                            </a>")
        sHTML.AppendLine("                        </div>")
        sHTML.AppendLine("                    </div>")
        sHTML.AppendLine("                            </div>")
        sHTML.AppendLine("                        </div>")
        sHTML.AppendLine("                      </div>")
        sHTML.AppendLine("")
        sHTML.AppendLine("                    </div>")
        sHTML.AppendLine("                </div>")
        sHTML.AppendLine("            </div>")
        sHTML.AppendLine("        </div>")
        sHTML.AppendLine("")
        sHTML.AppendLine("    </div>")
        sHTML.AppendLine("")
        ' A small loading toast that Bootstrap hides after 1000 ms because of data-bs-autohide and
        ' data-bs-delay. It is emitted on every render.
        sHTML.AppendLine("<div id=""aviso_cargando"" class=""toast toast-tiny toast-top bg-blue-dark"" data-bs-delay=""1000"" data-bs-autohide=""true""><i class=""fa fa-sync fa-spin me-3""></i>" & Lang.Translate("Cargando", langSel) & "...</div>")
        ' The profile-editing popup is appended for every allowed user, not only for app requests.
        sHTML.AppendLine(DevolverPopupEditarMiPerfil(nombre_usuario, langSel))
        ' The bottom menus are appended only for app requests. They receive an empty string as
        ' their second argument.
        If vieneDeApp Then sHTML.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(nombre_usuario, "", langSel))
        sHTML.AppendLine("</div>")
        sHTML.AppendLine("")
        ' The footer is appended after the page wrapper and before the closing body tag.
        sHTML.AppendLine(DevolverPie())
        sHTML.AppendLine("</body>")
        sHTML.AppendLine("</html>")

        ' The only other exit is the early empty return, so any non-empty result is the complete
        ' document.
        Return sHTML.ToString
    End Function

End Module
