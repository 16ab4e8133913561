' Builds the complete HTML of the login page as one string, choosing the language, logo, error
' banner and visible controls from the GET parameters and cookies of the request. The language
' index and the logo name are worked out first, because every block that follows reads them: the
' header, the translated texts, the selector and the terms popup. The page is then appended top to
' bottom: header, logo and language selector, error banner, login form, account links, store
' badges, then three modal popups (terms of use, password recovery, account creation), and finally
' the shared footer. The only server state it reads is module-level settings, the registry values
' used for data expiry, and the terms-of-use cache.
Imports System.Text
Imports MySqlConnector
Imports System.Math

Partial Module ZeusWeb

    ''' <summary>
    ''' Both dictionaries are read only, except that lookups through TryGetValue can leave the
    ''' locals set to Nothing. The result is a full document from the header to the closing html
    ''' tag, so callers send it as is. Precedence for the language is a GET "lang" code, then a
    ''' numeric "lang" cookie, then the LangSel default. For the logo it is GET "s", then the
    ''' "logo_personalizado" cookie, then the default image.
    ''' </summary>
    Public Function DevolverPaginaLogin(ByRef parametros_get As Generic.Dictionary(Of String, String), ByRef cookies As Generic.Dictionary(Of String, String)) As String

        Dim mensaje_web As New StringBuilder

        ' lang_sel is a 1-based position in Idiom, which is why the terms popup later indexes
        ' Idiom(lang_sel - 1).
        Dim lang_sel As Short = LangSel
        ' The cookie holds the numeric index, not the code. Val reads the leading number, and the
        ' rounded value is range-checked so that CType to Short cannot overflow. For example, a
        ' cookie of "3" gives 3, while a non-numeric cookie gives 0 from Val.
        If cookies.ContainsKey("lang") AndAlso Round(Val(cookies("lang"))) >= Short.MinValue AndAlso Round(Val(cookies("lang"))) <= Short.MaxValue Then lang_sel = CType(Val(cookies("lang")), Short)
        ' A GET "lang" code overrides the cookie. Each Idiom entry is "Name:code", and Mid from
        ' IndexOf(":") + 2 takes the text after the colon. For "English:en", IndexOf is 7, so
        ' Mid(s, 9) gives "en". If no entry matches, the value from the cookie or the default
        ' stays.
        If parametros_get.ContainsKey("lang") Then
            Dim i As Integer = 1
            For Each s In Idiom
                ' Matching is exact and case-sensitive. The counter i tracks the 1-based position,
                ' so the first entry yields 1.
                If parametros_get.Item("lang") = Mid(s, s.IndexOf(":") + 2) Then
                    lang_sel = CType(i, Short)
                    Exit For
                End If
                i += 1
            Next
        End If

        ' TryGetValue writes Nothing into error_login when "error" is absent. VB's string "=" and
        ' "<>" treat Nothing like "", so the comparisons below need no null check.
        Dim error_login As String = ""
        parametros_get.TryGetValue("error", error_login)

        Dim logo_personalizado_resolucion As String = ""
        parametros_get.TryGetValue("s", logo_personalizado_resolucion)
        If logo_personalizado_resolucion = "" Then
            If cookies.ContainsKey("logo_personalizado") Then logo_personalizado_resolucion = cookies.Item("logo_personalizado")
        End If
        If logo_personalizado_resolucion IsNot Nothing AndAlso logo_personalizado_resolucion <> "" Then
            logo_personalizado_resolucion = logo_personalizado_resolucion.Replace("/", "")
            If Not bd.comprobar_texto_esta_libre_de_inyeccion_sql(logo_personalizado_resolucion, False, "") Then
                logo_personalizado_resolucion = ""
            End If
        End If

        ' The key only has to be present in either the cookies or the query string, for either
        ' "app" or "appIOS"; its value is ignored. usa_app hides the language selector and the
        ' store badges, and adds the hidden platform marker divs below.
        Dim usa_app As Boolean = False
        If cookies.ContainsKey("app") Or parametros_get.ContainsKey("app") Or cookies.ContainsKey("appIOS") Or parametros_get.ContainsKey("appIOS") Then usa_app = True

        ' The header receives lang_sel, so the language chosen above must be settled before this
        ' call.
        mensaje_web.AppendLine(ZeusWeb.DevolverCabecera(lang_sel, "", False))
        mensaje_web.AppendLine("<body class=""theme-light"">")
        mensaje_web.AppendLine("")
        mensaje_web.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        mensaje_web.AppendLine("")
        mensaje_web.AppendLine("<div id=""page"">")
        mensaje_web.AppendLine("    <div class=""page-content pb-0"">")
        mensaje_web.AppendLine("")
        mensaje_web.AppendLine("        <div class=""card rounded-0 mb-0 bg-highlight"" data-card-height=""cover-full"">")
        mensaje_web.AppendLine("            <div class=""card-center"">")
        mensaje_web.AppendLine("                <div class=""text-center mb-4"">")
        ' The logo name is HTML-encoded before going into the src attribute. If that file does not
        ' exist, the onerror handler swaps in the default image once, then clears itself so that a
        ' missing default cannot loop.
        mensaje_web.AppendLine("                    <div style=""text-align:center""><img alt=""logo"" style=""width: 216px;"" onerror=""this.onerror=null; this.src='images/login/zeus6.png'"" src=""images/login/" & If(logo_personalizado_resolucion <> "", System.Net.WebUtility.HtmlEncode(logo_personalizado_resolucion), "zeus6") & ".png"" id=""logo_login"" /></div>")
        If Not usa_app Then
            mensaje_web.AppendLine("                    <div class=""input-style no-borders no-icon d-inline-block"" style=""width: 80px !important; margin-left: 300px !important;"">")
            mensaje_web.AppendLine("                        <select class=""font-800"" name=""selector_idioma"" id=""selector_idioma"" onchange=""window.location.replace('index.html?zeus6=true&lang=' + document.getElementById('selector_idioma').value)"" style=""border-bottom:0 !important; background-color: transparent !important; padding-left:5px !important;"">")
            Dim i As Integer = 1
            ' A SortedDictionary keyed by the whole "Name:code" string lists the options
            ' alphabetically by display name. Each value keeps the entry's original 1-based
            ' position, so the selected flag can still be compared with lang_sel. If Idiom held
            ' the same entry twice, Add would throw.
            Dim idiomas As New SortedDictionary(Of String, Integer)
            For Each s In Idiom
                idiomas.Add(s, i)
                i += 1
            Next
            For Each kvp In idiomas
                ' The option value is the code after the colon and the visible text is the name
                ' before it. Mid(key, 1, IndexOf(":")) gives "English" for "English:en".
                mensaje_web.AppendLine("                            <option value=""" & Mid(kvp.Key, kvp.Key.IndexOf(":") + 2) & """" & If(lang_sel = kvp.Value, " selected=""selected""", "") & ">" & Mid(kvp.Key, 1, kvp.Key.IndexOf(":")) & "</option>")
            Next
            mensaje_web.AppendLine("                        </select>")
            mensaje_web.AppendLine("                        <span><i class=""fa fa-chevron-down""></i></span>")
            mensaje_web.AppendLine("                        <em></em>")
            mensaje_web.AppendLine("                    </div>")
        End If
        ' Error "1" shows the invalid-credentials banner and keeps the login form.
        If error_login = "1" Then mensaje_web.AppendLine("                    <br/><h5 class=""mt-4 bg-orange-light color-white d-inline-block ps-5 pe-5 rounded-xs"">" & Translate("Usuario o contraseña erróneo", lang_sel) & "</h5>")
        ' Error "3" reuses the "try again in 30 min" translation and replaces the text "30" with
        ' "60" in the translated string. The login form is not rendered in this case, although the
        ' account links can still appear.
        If error_login = "3" Then mensaje_web.AppendLine("                    <br/><h5 class=""mt-4 bg-orange-light color-white d-inline-block ps-5 pe-5 rounded-xs"">" & Translate("Demasiados intentos fallidos.", lang_sel) & " " & Translate("Por favor, inténtelo en 30 min.", lang_sel).Replace("30", "60") & "</h5>")
        If error_login = "2" Then mensaje_web.AppendLine("                    <h5 class=""mt-4 color-white"">" & Translate("Mantenimiento programado.", lang_sel) & " " & Translate("Por favor, inténtelo en 30 min.", lang_sel) & " " & Translate("Disculpe las molestias.", lang_sel) & "</h5>")

        mensaje_web.AppendLine("                </div>")
        mensaje_web.AppendLine("")

        If usa_app Then
            ' Both markers can be emitted if both the Android and the iOS keys are present. They
            ' are hidden with display:none and carry no form controls.
            If cookies.ContainsKey("app") Or parametros_get.ContainsKey("app") Then mensaje_web.AppendLine("                <div id=""android_login_screen"" style=""display:none;"">Android Login Screen</div>")

            If cookies.ContainsKey("appIOS") Or parametros_get.ContainsKey("appIOS") Then mensaje_web.AppendLine("                <div id=""ios_login_screen"" style=""display:none;"">IOS Login Screen</div>")
        End If

        ' Only error codes "2" and "3" change what is rendered here; any other value, including
        ' none, shows the full form.
        If error_login <> "2" Then
            If error_login <> "3" Then
                mensaje_web.AppendLine("				<form name=""formulario_login"" id=""formulario_login"" method=""post"" data-ajax=""false"" autoComplete=""off"">")
                mensaje_web.AppendLine("                <div class=""ms-3 me-4 mb-n3 ps-3 pe-3"" style=""max-width:395px !important; margin-left:auto !important; margin-right:auto !important;"">")
                mensaje_web.AppendLine("                    <div class=""input-style no-borders has-icon mb-4 search-color"">")
                mensaje_web.AppendLine("                        <i class=""fa fa-user""></i>")
                mensaje_web.AppendLine("                        <input type=""text"" class=""form-control bg-transparent color-white"" name=""usrzeus"" id=""usrzeus"" placeholder=""" & Translate("Usuario", lang_sel) & """ AUTOCOMPLETE=""off"" autocorrect=""off"" autocapitalize=""off"" style=""font-size: 20px !important;"">")
                mensaje_web.AppendLine("                        <label for=""usrzeus"" class=""color-white"" style=""background-color: #009DE0 !important;"">" & Translate("Usuario", lang_sel) & "</label>")
                mensaje_web.AppendLine("                    </div>")
                mensaje_web.AppendLine("                    <div class=""input-style no-borders has-icon mb-1 search-color"">")
                mensaje_web.AppendLine("                        <i class=""fa fa-lock""></i>")
                mensaje_web.AppendLine("                        <input type=""password"" class=""form-control bg-transparent color-white"" name=""p"" id=""p"" placeholder=""" & Translate("Contraseña", lang_sel) & """ AUTOCOMPLETE=""off"" autocorrect=""off"" autocapitalize=""off""  style=""font-size: 20px !important;"">")
                mensaje_web.AppendLine("                        <label for=""p"" class=""color-white"" style=""background-color: #009DE0 !important;"">" & Translate("Contraseña", lang_sel) & "</label>")
                mensaje_web.AppendLine("                        <i class=""fa fa-eye font-16"" id=""togglePassword"" style=""right: 0; cursor: pointer;top: 50%; position: absolute; width: 30px; height:40px; margin-top: -8px;""></i>")
                mensaje_web.AppendLine("                    </div>")
                ' A new CSRF token is generated and embedded on each render, so every page load
                ' posts its own token with the form.
                mensaje_web.AppendLine("                    <input type=""hidden"" name=""csrf-token"" value=""" & ZeusWeb.generarCSRFTokenFormulario() & """ />")
                mensaje_web.AppendLine("                    <div class=""clearfix""></div>")
                ' The numeric language index is placed in a hidden span so that page scripts can
                ' read it without parsing cookies.
                mensaje_web.AppendLine("                <span class=""d-none contiene-codigo-idioma"">" & lang_sel & "</span>")
                mensaje_web.AppendLine("                    <div class=""clearfix""></div>")
                mensaje_web.AppendLine("                </div>")
                mensaje_web.AppendLine("				</form>")
                mensaje_web.AppendLine("")
                ' The form has no action until this link is clicked. The handler then sets the
                ' action to chklogin.html and adds ?mobile=true for user agents containing
                ' "Mobile" but not "iPad". It trims the user and password fields before
                ' submitting, and returns false so that the "#" link does not navigate.
                mensaje_web.AppendLine("                <a href=""#"" onclick=""(function(){document.formulario_login.action = 'chklogin.html' + ( ((/Mobile/i.test(navigator.userAgent)) && (/iPad/i.test(navigator.userAgent) == false)) ? '?mobile=true' : ''); document.getElementById('usrzeus').value=document.getElementById('usrzeus').value.trim(); document.getElementById('p').value=document.getElementById('p').value.trim(); document.formulario_login.submit();return false;})();return false;"" id=""btn-login"" class=""btn btn-center-l bg-white color-highlight rounded-sm font-14 font-600 mt-5 border-0"" style=""padding: 12px 26px !important;"">" & Translate("Iniciar sesión", lang_sel) & "</a>")
            End If
            ' The data-menu attributes open the account-creation and password-recovery popups
            ' defined further down, which are always rendered whether or not these links appear.
            If permitir_crear_cuentas_online Then
                mensaje_web.AppendLine("                <a href=""#"" data-menu=""popup-crear-cuenta"" class=""btn btn-center-l border-white color-white rounded-sm font-14 font-600 mt-3"" style=""padding: 12px 26px !important;"">" & Translate("Crear una cuenta", lang_sel) & "</a>")
                mensaje_web.AppendLine("                <p class=""mt-4 font-600 font-14 text-center""><a href=""#"" data-menu=""popup-recuperar-contrasena"" class=""color-white"">" & Translate("Recuperar contraseña", lang_sel) & "</a></p>")
            Else
                ' When online accounts are disabled, invisible placeholders with the same classes
                ' are rendered. Bootstrap's invisible class keeps their space, so the login card
                ' keeps its height.
                mensaje_web.AppendLine("                <a href=""#"" class=""btn btn-center-l border-white color-white rounded-sm font-14 font-600 mt-3 invisible"" style=""padding: 12px 26px !important;"">&nbsp;</a>")
                mensaje_web.AppendLine("                <p class=""mt-4 font-600 font-14 text-center invisible""><a href=""#"" class=""color-white"">&nbsp;</a></p>")
            End If
        End If
        mensaje_web.AppendLine("            </div>")
        mensaje_web.AppendLine("        </div>")
        mensaje_web.AppendLine("    </div>")
        If Not usa_app AndAlso mostrar_copyright AndAlso Not logo_zeus_web_personalizado Then
            mensaje_web.AppendLine("                <div id=""aviso_zeus_mobile"" style=""text-align:center; position:fixed; right:0px; bottom:0px; width:100%; height:75px; background: transparent;""><a href='https://play.google.com/store/apps/details?id=com.raltefen.zeusweb&hl=en&pcampaignid=pcampaignidMKT-Other-global-all-co-prtnr-py-PartBadge-Mar2515-1'><img alt='Get it on Google Play' style='height: 55px;' src='https://play.google.com/intl/en_us/badges/static/images/badges/en_badge_web_generic.png'/></a><a class='me-3' href='https://apps.apple.com/us/app/zeusmobile/id890793003?itsct=apps_box_badge&amp;itscg=30200'><img src='https://tools.applemediaservices.com/api/badges/download-on-the-app-store/black/en-us?size=250x83&amp;releaseDate=1404000000&h=753e397fb718e7a22f851435da37fd15' alt='Download on the App Store' style='border-radius: 13px; height: 39px;'></a></div>")
        End If

        mensaje_web.AppendLine("    <div id=""popup-condiciones-uso"" class=""menu menu-box-modal rounded-m bg-theme"" data-menu-height=""500"">")
        mensaje_web.AppendLine("        <div class=""menu-title mb-0"">")
        mensaje_web.AppendLine("            <h1 class=""font-800 font-18 color-highlight"" style=""line-height: 17px !important; margin-top: 6px;"">" & Translate("Condiciones uso", lang_sel) & "</h1>")
        mensaje_web.AppendLine("            <a href=""#"" class=""close-menu""><i class=""fa fa-times-circle color-highlight""></i></a>")
        mensaje_web.AppendLine("        </div>")
        mensaje_web.AppendLine("            <div class=""row mb-0 ps-0 pe-0 ms-0 me-0"">")
        mensaje_web.AppendLine("                <div class=""col-12"">")
        ' Everything that builds the terms body sits in this Try, and any exception is swallowed.
        ' The popup then keeps whatever was appended before the failure, possibly just its empty
        ' container.
        Try
            mensaje_web.AppendLine(cache_terms_use_web_txt(Mid(Idiom(lang_sel - 1), Idiom(lang_sel - 1).IndexOf(":") + 2)))

            ' The history expiry comes from the HistExpire setting, except that it is forced to
            ' "6" when redireccion_http contains one particular host. The data-duration paragraph
            ' is added only when at least one of the two expiry values is not "0".
            If GetSetting(MANUFACTURER, PNAME, "AlarmExpire", "0") <> "0" Or If(InstanciaCommsServer.redireccion_http.Contains("zeus.raltefen.es"), "6", GetSetting(MANUFACTURER, PNAME, "HistExpire", "0")) <> "0" Then
                ' The sentence is assembled from optional parts. With a history value of 6 and an
                ' AlarmExpire of 12, it reads "...históricos tienen una caducidad de 6 meses y las
                ' alarmas tienen una caducidad de 12 meses, y cada día...". If only one value is
                ' non-zero, the "y las" joiner is left out and only that clause appears. Each
                ' fragment is translated separately.
                mensaje_web.AppendLine(Translate("<p><b>DURACIÓN DE LOS DATOS.</b> Los datos de", lang_sel) & " " & If(If(InstanciaCommsServer.redireccion_http.Contains("zeus.raltefen.es"), "6", GetSetting(MANUFACTURER, PNAME, "HistExpire", "0")) <> "0", Translate("históricos tienen una caducidad de", lang_sel) & " " & If(InstanciaCommsServer.redireccion_http.Contains("zeus.raltefen.es"), "6", GetSetting(MANUFACTURER, PNAME, "HistExpire", "0")) & " " & Translate("meses", lang_sel), "") & If(GetSetting(MANUFACTURER, PNAME, "AlarmExpire", "0") <> "0" AndAlso If(InstanciaCommsServer.redireccion_http.Contains("zeus.raltefen.es"), "6", GetSetting(MANUFACTURER, PNAME, "HistExpire", "0")) <> "0", " " & Translate("y las", lang_sel) & " ", "") & If(GetSetting(MANUFACTURER, PNAME, "AlarmExpire", "0") <> "0", Translate("alarmas tienen una caducidad de", lang_sel) & " " & GetSetting(MANUFACTURER, PNAME, "AlarmExpire", "0") & " " & Translate("meses", lang_sel), "") & ", " & Translate("y cada día se eliminarán los datos cuya fecha sea anterior a dichos meses. Puede realizar copias de los datos para conservarlas, mediante la exportación a CSV proporcionada en el apartado Históricos y Alarmas / Mapa.", lang_sel) & "</p>")
            End If

        Catch ex As Exception

        End Try
        mensaje_web.AppendLine("                </div>")
        mensaje_web.AppendLine("            </div>")
        mensaje_web.AppendLine("    </div>")

        ' The recovery popup holds two containers. The request form is visible first, and the
        ' "email sent" container starts hidden through d-none, with an empty placeholder for the
        ' address.
        mensaje_web.AppendLine("    <div id=""popup-recuperar-contrasena"" class=""menu menu-box-modal rounded-m bg-theme"" data-menu-width=""350"" data-menu-height=""260"">")
        mensaje_web.AppendLine("        <div class=""menu-title mb-0"">")
        mensaje_web.AppendLine("            <h1 class=""font-800 font-18 color-highlight"" style=""line-height: 17px !important; margin-top: 6px;"">" & Translate("Recuperar contraseña", lang_sel) & "</h1>")
        mensaje_web.AppendLine("            <a href=""#"" class=""close-menu""><i class=""fa fa-times-circle color-highlight""></i></a>")
        mensaje_web.AppendLine("        </div>")
        mensaje_web.AppendLine("            <div class=""row mb-0 ps-0 pe-0 ms-0 me-0"">")
        mensaje_web.AppendLine("                <div class=""col-12 text-center"">")
        mensaje_web.AppendLine("                    <div class=""text-center"" id=""contenedor_recuperar_contrasena"">")
        mensaje_web.AppendLine("                        <h5 class=""font-14"">" & Translate("Su email se utilizará únicamente para enviarle su contraseña.", lang_sel) & "</h5>")
        mensaje_web.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
        mensaje_web.AppendLine("                            <i class=""fa fa-envelope""></i>")
        mensaje_web.AppendLine("                            <input type=""text"" class=""form-control"" name=""email_usuario_recuperar"" id=""email_usuario_recuperar"" autocorrect=""off"" autocapitalize=""off"" placeholder=""Email"">")
        mensaje_web.AppendLine("                            <label for=""email_usuario_recuperar"" class=""color-highlight"">Email</label>")
        mensaje_web.AppendLine("                        </div>")
        mensaje_web.AppendLine("                        <a href=""#"" id=""btn_recuperar_pass"" class=""mt-5 btn btn-xs font-600 btn-border rounded-m bg-highlight"">")
        mensaje_web.AppendLine("                            <i class=""fa fa-check me-2""></i>" & Translate("Recuperar", lang_sel))
        mensaje_web.AppendLine("                        </a>")
        mensaje_web.AppendLine("                    </div>")
        mensaje_web.AppendLine("                    <div class=""text-center d-none"" id=""contenedor_recuperar_contrasena_email_enviado"">")
        mensaje_web.AppendLine("                        <h3 class=""font-14 d-inline"">" & Translate("Compruebe que ha llegado el email de recuperación de contraseña a:", lang_sel) & "</h3>")
        mensaje_web.AppendLine("                        <h3 id=""contenedor_email_al_que_enviar_recuperacion"" class=""d-inline font-14"">&nbsp;</h3>")
        ' The spam advice and the resend link are shared word for word with the account-creation
        ' popup, so their translation keys must stay identical in both places.
        mensaje_web.AppendLine("                        <span class=""font-12 d-block mt-2"">" & Translate("¿NO LO HA RECIBIDO?", lang_sel) & "</span><span class=""font-12"">" & Translate("Compruebe su bandeja de spam, y si le ha llegado ahí, por favor márquelo como no spam, para que le puedan llegar avisos futuros relativos a sus equipos. Si no le ha llegado tampoco a la bandeja spam, pruebe a", lang_sel) & "</span> <a href=""#"" id=""enlace_reenviar_email_recuperacion_pass"">" & Translate("REENVIAR EMAIL", lang_sel) & "</a>")
        mensaje_web.AppendLine("                    </div>")
        mensaje_web.AppendLine("                </div>")
        mensaje_web.AppendLine("            </div>")
        mensaje_web.AppendLine("    </div>")

        ' The account form asks for the email twice and requires an "agree" checkbox. Only the
        ' markup is built here; submission is left to the btn_autoalta_nueva_cuenta button.
        mensaje_web.AppendLine("    <div id=""popup-crear-cuenta"" class=""menu menu-box-modal rounded-m bg-theme"" data-menu-width=""350"" data-menu-height=""450"">")
        mensaje_web.AppendLine("        <div class=""menu-title mb-0"">")
        mensaje_web.AppendLine("            <h1 class=""font-800 font-18 color-highlight"" style=""line-height: 17px !important; margin-top: 6px;"">" & Translate("Crear cuenta", lang_sel) & "</h1>")
        mensaje_web.AppendLine("            <a href=""#"" class=""close-menu""><i class=""fa fa-times-circle color-highlight""></i></a>")
        mensaje_web.AppendLine("        </div>")
        mensaje_web.AppendLine("            <div class=""row mb-0 ps-0 pe-0 ms-0 me-0"">")
        mensaje_web.AppendLine("                <div class=""col-12 text-center"">")
        mensaje_web.AppendLine("                    <div class=""text-center"" id=""contenedor_crear_cuenta"">")
        mensaje_web.AppendLine("                        <h5 class=""font-14"">" & Translate("Su email se utilizará únicamente para enviarle alarmas de fallo de conexión o de batería.", lang_sel) & "</h5>")
        mensaje_web.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
        mensaje_web.AppendLine("                            <i class=""fa fa-user""></i>")
        mensaje_web.AppendLine("                            <input type=""text"" class=""form-control"" name=""nom_usuario"" id=""nom_usuario"" placeholder=""" & Translate("Nombre", lang_sel) & """>")
        mensaje_web.AppendLine("                            <label for=""nom_usuario"" class=""color-highlight"">" & Translate("Nombre", lang_sel) & "</label>")
        mensaje_web.AppendLine("                        </div>")
        mensaje_web.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
        mensaje_web.AppendLine("                            <i class=""fa fa-user""></i>")
        mensaje_web.AppendLine("                            <input type=""text"" class=""form-control"" name=""ape_usuario"" id=""ape_usuario"" placeholder=""" & Translate("Apellidos", lang_sel) & """>")
        mensaje_web.AppendLine("                            <label for=""ape_usuario"" class=""color-highlight"">" & Translate("Apellidos", lang_sel) & "</label>")
        mensaje_web.AppendLine("                        </div>")
        mensaje_web.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
        mensaje_web.AppendLine("                            <i class=""fa fa-envelope""></i>")
        mensaje_web.AppendLine("                            <input type=""text"" class=""form-control"" name=""email_usuario"" id=""email_usuario"" placeholder=""Email"" autocorrect=""off"" autocapitalize=""off"" >")
        mensaje_web.AppendLine("                            <label for=""email_usuario"" class=""color-highlight"">Email</label>")
        mensaje_web.AppendLine("                        </div>")
        mensaje_web.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
        mensaje_web.AppendLine("                            <i class=""fa fa-envelope""></i>")
        mensaje_web.AppendLine("                            <input type=""text"" class=""form-control"" name=""confirm_email_usuario"" id=""confirm_email_usuario"" autocorrect=""off"" autocapitalize=""off"" placeholder=""" & Translate("Confirmar email", lang_sel) & """>")
        mensaje_web.AppendLine("                            <label for=""confirm_email_usuario"" class=""color-highlight"">" & Translate("Confirmar email", lang_sel) & "</label>")
        mensaje_web.AppendLine("                        </div>")
        mensaje_web.AppendLine("                        <div class=""input-style text-start no-borders has-icon mb-4"">")
        mensaje_web.AppendLine("                            <i class=""fa fa-key""></i>")
        mensaje_web.AppendLine("                            <input type=""password"" class=""form-control"" name=""pass_usuario"" id=""pass_usuario"" placeholder=""" & Translate("Contraseña", lang_sel) & """>")
        mensaje_web.AppendLine("                            <label for=""pass_usuario"" class=""color-highlight"">" & Translate("Contraseña", lang_sel) & "</label>")
        mensaje_web.AppendLine("                        </div>")
        mensaje_web.AppendLine("                        <span class=""me-2"">" & Translate("He leido las", lang_sel) & " <a href=""condiciones_uso.html"" class=""external-link"" target=""_blank"">" & Translate("condiciones de uso", lang_sel) & "</a> " & Translate("y", lang_sel) & "</span>")
        mensaje_web.AppendLine("                        <div class=""form-check icon-check d-inline-block"">")
        mensaje_web.AppendLine("                            <input class=""form-check-input"" type=""checkbox"" value="""" name=""agree"" id=""agree"">")
        mensaje_web.AppendLine("                            <label class=""form-check-label"" for=""agree"">" & Translate("acepto", lang_sel) & "</label>")
        mensaje_web.AppendLine("                            <i class=""icon-check-1 fa fa-square color-gray-dark font-16""></i>")
        mensaje_web.AppendLine("                            <i class=""icon-check-2 fa fa-check-square font-16 color-highlight""></i>")
        mensaje_web.AppendLine("                        </div>")
        ' The server's minimum and maximum password lengths are written into hidden divs, so the
        ' page can check the new password against the same limits the server defines.
        mensaje_web.AppendLine("                            <div id=""min_pass_len"" style=""display:none;"">" & InstanciaCommsServer.LONGITUD_MINIMA_CONTRASENAS & "</div>")
        mensaje_web.AppendLine("                            <div id=""max_pass_len"" style=""display:none;"">" & InstanciaCommsServer.LONGITUD_MAXIMA_CONTRASENAS & "</div>")
        mensaje_web.AppendLine("                            <a href=""#"" id=""btn_autoalta_nueva_cuenta"" class=""mt-3 btn btn-xs font-600 btn-border rounded-m bg-highlight"">")
        mensaje_web.AppendLine("                                <i class=""fa fa-check me-2""></i>" & Translate("Registrarse", lang_sel))
        mensaje_web.AppendLine("                            </a>")
        mensaje_web.AppendLine("                    </div>")
        ' As in the recovery popup, the confirmation container starts hidden, and its address
        ' placeholder is left empty.
        mensaje_web.AppendLine("                    <div class=""text-center d-none"" id=""contenedor_cuenta_creada"">")
        mensaje_web.AppendLine("                        <h3 class=""font-14 d-inline"">" & Translate("Compruebe que ha llegado y lea el email de verificación que se acaba de enviar a:", lang_sel) & "</h3>")
        mensaje_web.AppendLine("                        <h3 id=""contenedor_email_al_que_enviar_verificacion"" class=""d-inline font-14"">&nbsp;</h3>")
        mensaje_web.AppendLine("                        <span class=""font-12 d-block mt-2"">" & Translate("¿NO LO HA RECIBIDO?", lang_sel) & "</span><span class=""font-12"">" & Translate("Compruebe su bandeja de spam, y si le ha llegado ahí, por favor márquelo como no spam, para que le puedan llegar avisos futuros relativos a sus equipos. Si no le ha llegado tampoco a la bandeja spam, pruebe a", lang_sel) & "</span> <a href=""#"" id=""enlace_reenviar_email_autoalta_nueva_cuenta"">" & Translate("REENVIAR EMAIL", lang_sel) & "</a>")
        mensaje_web.AppendLine("                    </div>")
        mensaje_web.AppendLine("                </div>")
        mensaje_web.AppendLine("            </div>")
        mensaje_web.AppendLine("    </div>")

        mensaje_web.AppendLine("")
        mensaje_web.AppendLine("</div>")
        mensaje_web.AppendLine("")
        ' The shared footer is appended before the closing body and html tags, which this function
        ' writes itself.
        mensaje_web.AppendLine(ZeusWeb.DevolverPie())
        mensaje_web.AppendLine("</body>")
        mensaje_web.AppendLine("</html>")

        ' StringBuilder is used because the page is built from over a hundred appends; the text is
        ' materialised only once, here.
        Return mensaje_web.ToString
    End Function

End Module
