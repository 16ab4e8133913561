' Builds the terms-of-use HTML page as one string, in the language picked from the "lang" cookie
' or query parameter. The page has one of two layouts: a bare one when ocultar_menu is set, or the
' administration layout with the main menu, admin side menu and profile popup. The body is the
' cached terms text for the chosen language code, plus an optional paragraph on how long history
' and alarm data are kept. The opening and closing tag blocks are chosen by the same flag, so they
' must be changed together.
Imports System.Web
Imports System.Text
Imports System.Linq

Partial Module ZeusWeb

    Public Async Function DevolverPaginaCondicionesUso(ByVal conexion_bd As Object, ByVal parametros_get As Dictionary(Of String, String), ByVal cookies As Dictionary(Of String, String), ByVal ocultar_menu As Boolean) As Task(Of String)
        Dim contenido As New System.Text.StringBuilder
        ' idioma is a 1-based position in Lang.Idiom. The cookie can override the default, and the
        ' query parameter below can then override both.
        Dim idioma As Int16 = Lang.LangSel
        If cookies.ContainsKey("lang") Then
            ' Val yields 0 for non-numeric text, so the range check rejects it. A fractional value
            ' is rounded by CShort: with three languages, "2.7" becomes 3, while "3.4" is
            ' rejected.
            Dim idioma_cookie As Double = Val(cookies("lang"))
            If idioma_cookie >= 1 AndAlso idioma_cookie <= Lang.Idiom.Count Then idioma = CShort(idioma_cookie)
        End If
        If parametros_get.ContainsKey("lang") Then
            Dim i As Integer = 1
            For Each idioma_parser In Lang.Idiom
                ' IndexOf is 0-based and Mid is 1-based, so adding 2 starts just past the colon.
                ' For "name:xx", IndexOf is 4 and Mid from 6 gives "xx". The query value must
                ' equal that suffix exactly.
                If parametros_get("lang") = Mid(idioma_parser, idioma_parser.IndexOf(":") + 2) Then
                    idioma = i
                    Exit For
                End If
                i = i + 1
            Next
        End If
        Dim cookieUsuario As String = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", cookieUsuario)
        ' Any app cookie counts as app mode, which adds a top margin and the bottom menus.
        Dim esapp As Boolean = cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS")
        contenido.AppendLine(DevolverCabecera(idioma, "", ocultar_menu))
        contenido.AppendLine("<body class=""theme-light"">")
        contenido.AppendLine("")
        contenido.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        contenido.AppendLine("")
        contenido.AppendLine("<div id=""page"">")
        contenido.AppendLine("")
        If Not ocultar_menu Then contenido.AppendLine(Await DevolverMenu(conexion_bd, cookieUsuario, "", If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, "administracion-comandos.html").ConfigureAwait(False))
        contenido.AppendLine("")
        ' The extra mt-3 margin is only added in app mode when the menu is shown.
        contenido.AppendLine("    <div class=""page-content pb-5" & If(esapp And Not ocultar_menu, " mt-3", "") & """>")
        contenido.AppendLine("")
        contenido.AppendLine("        <div class=""page-title mb-0"">")
        contenido.AppendLine("            ")
        ' The bare layout shows only a plain heading. The full layout shows a large-screen
        ' heading, with a back link in apps, and a small-screen heading whose arrow goes back in
        ' browser history.
        If ocultar_menu Then
            contenido.AppendLine("            <h1 class=""ms-0 font-24"">" & Lang.Translate("Condiciones uso", idioma) & "</h1>")
        Else
            contenido.AppendLine("            " & If(esapp, "<a href=""general.html"" class=""d-none d-md-block page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a>", "") & "<h1 class=""d-none d-md-block"">" & Lang.Translate("Administración", idioma) & "</h1>")
            contenido.AppendLine("            <a href=""#"" onclick=""window.history.back();"" class=""d-inline-block d-md-none page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a><h1 class=""d-inline-block d-md-none ms-0 font-24"">" & Lang.Translate("Condiciones uso", idioma) & "</h1>")
        End If
        contenido.AppendLine("        </div>")
        contenido.AppendLine("")
        If ocultar_menu Then
            contenido.AppendLine("        <div class=""ms-3 me-3"">")
        Else
            contenido.AppendLine(DevolverMenuAdministracion(cookieUsuario, esapp, idioma, "condiciones", False))
            contenido.AppendLine("            <div class=""col-12 col-md-8 col-lg-9"">")
            contenido.AppendLine("                <div class=""card card-style"">")
            contenido.AppendLine("                    <div class=""content mb-0"">")
            contenido.AppendLine("")
            contenido.AppendLine("                        <div class=""row mb-0"">")
            contenido.AppendLine("                            <div class=""col-1 col-lg-2"">")
            contenido.AppendLine("                                <h4 class=""mb-4 d-none d-lg-block"">" & Lang.Translate("Condiciones uso", idioma) & "</h4>")
            contenido.AppendLine("                            </div>")
            contenido.AppendLine("                        </div>")
            contenido.AppendLine("")
            contenido.AppendLine("                      <div class=""row"">")
            contenido.AppendLine("                        <div class=""col-12"">")
            contenido.AppendLine("                            <div class=""card card-style"">")
            contenido.AppendLine("                                <div class=""content"">")
        End If
        Try
            ' idioma - 1 turns the 1-based language into a 0-based index, and the suffix after the
            ' colon is the cache key. Any exception in this block skips the rest of the terms
            ' text, and the page still renders.
            contenido.AppendLine(cache_terms_use_web_txt(Mid(Lang.Idiom(idioma - 1), Lang.Idiom(idioma - 1).IndexOf(":") + 2)))
            ' The retention paragraph only appears when at least one expiry setting is not "0".
            ' History expiry is forced to "6" months when the HTTP redirection address contains a
            ' particular host name.
            If GetSetting(Globales.MANUFACTURER, Globales.PNAME, "AlarmExpire", "0") <> "0" Or If(Globales.InstanciaCommsServer.redireccion_http.Contains("zeus.raltefen.example"), "6", GetSetting(Globales.MANUFACTURER, Globales.PNAME, "HistExpire", "0")) <> "0" Then
                ' The translated lead-in has its b tags turned into h5 tags. Example: HistExpire
                ' "12" and AlarmExpire "0" give "...históricos tienen una caducidad de 12 meses, y
                ' cada día..."; when both are non-zero, the two clauses are joined by "y las".
                contenido.AppendLine(Lang.Translate("<p><b>DURACIÓN DE LOS DATOS.</b> Los datos de", idioma).Replace("b>", "h5>") & " " & If(If(Globales.InstanciaCommsServer.redireccion_http.Contains("zeus.raltefen.example"), "6", GetSetting(Globales.MANUFACTURER, Globales.PNAME, "HistExpire", "0")) <> "0", Lang.Translate("históricos tienen una caducidad de", idioma) & " " & If(Globales.InstanciaCommsServer.redireccion_http.Contains("zeus.raltefen.example"), "6", GetSetting(Globales.MANUFACTURER, Globales.PNAME, "HistExpire", "0")) & " " & Lang.Translate("meses", idioma), "") & If(GetSetting(Globales.MANUFACTURER, Globales.PNAME, "AlarmExpire", "0") <> "0" AndAlso If(Globales.InstanciaCommsServer.redireccion_http.Contains("zeus.raltefen.example"), "6", GetSetting(Globales.MANUFACTURER, Globales.PNAME, "HistExpire", "0")) <> "0", " " & Lang.Translate("y las", idioma) & " ", "") & If(GetSetting(Globales.MANUFACTURER, Globales.PNAME, "AlarmExpire", "0") <> "0", Lang.Translate("alarmas tienen una caducidad de", idioma) & " " & GetSetting(Globales.MANUFACTURER, Globales.PNAME, "AlarmExpire", "0") & " " & Lang.Translate("meses", idioma), "") & ", " & Lang.Translate("y cada día se eliminarán los datos cuya fecha sea anterior a dichos meses. Puede realizar copias de los datos para conservarlas, mediante la exportación a CSV proporcionada en el apartado Históricos y Alarmas / Mapa.", idioma) & "</p>")
            End If
        Catch ex As Exception
        End Try
        ' The bare layout closes only its margin div, the page-content div and the page div.
        If ocultar_menu Then
            contenido.AppendLine("        </div>")
            contenido.AppendLine("    </div>")
            contenido.AppendLine("</div>")
        Else
            contenido.AppendLine("")
            contenido.AppendLine("                                </div>")
            contenido.AppendLine("                            </div>")
            contenido.AppendLine("                        </div>")
            contenido.AppendLine("                      </div>")
            contenido.AppendLine("")
            contenido.AppendLine("                    </div>")
            contenido.AppendLine("                </div>")
            contenido.AppendLine("            </div>")
            contenido.AppendLine("        </div>")
            contenido.AppendLine("")
            contenido.AppendLine("    </div>")
            contenido.AppendLine("")
            ' The profile popup is added in the full layout only, and the bottom menus are added
            ' only in app mode, both inside the page div.
            contenido.AppendLine(DevolverPopupEditarMiPerfil(cookieUsuario, idioma))
            If esapp Then contenido.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(cookieUsuario, "", idioma))
            contenido.AppendLine("</div>")
        End If
        contenido.AppendLine("")
        ' Both layouts end with the shared footer and the closing body and html tags.
        contenido.AppendLine(DevolverPie())
        contenido.AppendLine("</body>")
        contenido.AppendLine("</html>")
        Return contenido.ToString
    End Function

End Module
