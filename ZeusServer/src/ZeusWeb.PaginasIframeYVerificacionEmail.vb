Partial Module ZeusWeb


    Public Function DevolverPaginaContenidoIframeUrlExternaOpdfInforme(ByRef parametros_get As Dictionary(Of String, String), ByRef cookies As Dictionary(Of String, String)) As String
        Dim cadena_html As New Text.StringBuilder

        Dim lang_browser As Int16 = Lang.LangSel
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
            lang_browser = Val(cookies("lang"))
        End If

        Dim url_iframe As String = Web.HttpUtility.UrlDecode(parametros_get("u"))
        If url_iframe.Contains("report.pdf") AndAlso url_iframe.IndexOf("id=") >= 0 AndAlso url_iframe.IndexOf("&periodo") > url_iframe.IndexOf("id=") Then
            Dim id_urlencoded As String = Mid(url_iframe, url_iframe.IndexOf("id=") + 4, url_iframe.IndexOf("&periodo") - (url_iframe.IndexOf("id=") + 3))
            url_iframe = url_iframe.Replace(id_urlencoded, Web.HttpUtility.UrlEncode(id_urlencoded, Text.Encoding.UTF8))
        End If

        If url_iframe.Contains("dropbox.com") Then
            If url_iframe.EndsWith(".pdf?dl=0") Then
                url_iframe = url_iframe.Replace("?dl=0", "?raw=1")
            End If
        End If

        If Not url_con_esquema_permitido(url_iframe) Then
            Return ""
        End If

        If cookies.ContainsKey("app") AndAlso ((url_iframe.ToLower.EndsWith(".pdf")) Or (url_iframe.ToLower.EndsWith(".pdf?raw=1")) Or (url_iframe.StartsWith("report.pdf?id="))) Then
            If url_iframe.StartsWith("https://www.dropbox.com/s/") Then
                url_iframe = url_iframe.Replace("?raw=1", "").Replace("https://www.dropbox.com/s/", "https://dl.dropbox.com/s/")
            End If

            cadena_html.AppendLine(DevolverCabecera(lang_browser, "", True))
            cadena_html.AppendLine("<body class=""theme-light"">")
            cadena_html.AppendLine("")
            cadena_html.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
            cadena_html.AppendLine("")
            cadena_html.AppendLine("<div id=""page"">")
            cadena_html.AppendLine("")
            cadena_html.AppendLine("")
            cadena_html.AppendLine("    <div class=""page-content pb-0"" style=""overflow-x: scroll !important;"">")
            cadena_html.AppendLine("")
            cadena_html.AppendLine("        <span class=""d-none contiene-codigo-idioma"">" + lang_browser.ToString + "</span>")
            cadena_html.AppendLine("        <div class=""ms-0 me-0"">")
            cadena_html.AppendLine("            <input type=""hidden"" id=""url_pdf_android"" class=""url_pdf_android"" value=""" + Web.HttpUtility.HtmlAttributeEncode(url_iframe) + """ />")
            cadena_html.AppendLine("            <div style=""margin: 0 auto; display:block; width:300px;"" class=""color-highlight " & If(url_iframe.StartsWith("report.pdf?id="), "mt-5 mb-5", "mt-3 mb-3") & """><a id=""prev"" href=""#"" class=""color-highlight me-2""><i class=""fa fa-arrow-circle-left font-30"" style=""display:inline !important;""></i></a><a id=""next"" href=""#"" class=""color-highlight me-2""><i class=""fa fa-arrow-circle-right font-30"" style=""display:inline !important;""></i></a><a id=""zoomout"" href=""#"" class=""color-highlight me-2""><i class=""fa fa-search-minus font-30"" style=""display:inline !important;""></i></a><a id=""zoomin"" href=""#"" class=""color-highlight me-2""><i class=""fa fa-search-plus font-30"" style=""display:inline !important;""></i></a>&nbsp;&nbsp;<span>" & Lang.Translate("Página", lang_browser) & ": <span id=""page_num""></span> / <span id=""page_count""></span></span></div>")
            cadena_html.AppendLine("            <canvas id=""canvas-lector-pdf"" style=""border: 0px solid black; direction: ltr; margin: 0 auto; transform: scale(0.33); transform-origin: 0 0; display:block;""></canvas>")
            cadena_html.AppendLine("        </div>")
            cadena_html.AppendLine("    </div>")
            cadena_html.AppendLine("</div>")
            cadena_html.AppendLine(DevolverPie())
            cadena_html.AppendLine("</body>")
            cadena_html.AppendLine("</html>")
        Else
            cadena_html.AppendLine("<!DOCTYPE html>")
            cadena_html.AppendLine("<html>")
            cadena_html.AppendLine("<body onload=""funcionRedireccion()"">")
            cadena_html.AppendLine("<script>")
            cadena_html.AppendLine("function funcionRedireccion() {")
            cadena_html.AppendLine("  window.location.href=""" & Web.HttpUtility.JavaScriptStringEncode(url_iframe) & """;")
            cadena_html.AppendLine("}")
            cadena_html.AppendLine("</script>")
            cadena_html.AppendLine("</body>")
            cadena_html.AppendLine("</html>")
        End If

        Return cadena_html.ToString
    End Function

    Public Function DevolverPaginaEmailVerificacionCorrecta(parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As String
        Dim cadena_html As New Text.StringBuilder

        Dim lang_browser As Int16 = Lang.LangSel

        If parametros_get.ContainsKey("l") Then
            lang_browser = parametros_get("l")
        End If

        If Not parametros_get.ContainsKey("i") Then
            Return ""
        End If

        Dim email As String = parametros_get("i")
        If email Is Nothing OrElse email = "" Then
            Return ""
        End If
        email = DecryptStringLegacy(email)

        If email Is Nothing OrElse (email = "" Or (Not email.Contains("@")) Or (Not email.Contains(".")) Or (Not comprobar_dominio_email_no_fake(email)) Or (Not bd.comprobar_texto_esta_libre_de_inyeccion_sql(email, False, "")) Or (Not emails_cuentas_pendientes_verificar_auto_dar_de_alta.ContainsKey(email))) Then
            Return ""
        End If

        comunicaciones_con_ui.guardar_nuevo_usuario_proveniente_de_UI_o_zeusweb(email, emails_cuentas_pendientes_verificar_auto_dar_de_alta(email).nombre_personal, emails_cuentas_pendientes_verificar_auto_dar_de_alta(email).apellidos, email, emails_cuentas_pendientes_verificar_auto_dar_de_alta(email).contraseña)
        comunicaciones_con_ui.anadir_usuario_ui_por_parte_del_server.Enqueue(email)

        Dim propiedades_usuario_verificacion As PropiedadesUsuarios = DatosUsuarios(email)
        propiedades_usuario_verificacion.ModifyGraphs = True
        propiedades_usuario_verificacion.SendCommandsEn = True
        propiedades_usuario_verificacion.AdminStationsEn = True
        propiedades_usuario_verificacion.EditStationsInfoEn = True
        propiedades_usuario_verificacion.EditAlarmsEn = True
        propiedades_usuario_verificacion.sinopticos_en_dashboard = False
        propiedades_usuario_verificacion.RequiresPassVerificationForAdministration = False
        propiedades_usuario_verificacion.mapa_en_vez_dashboard_apps = False
        propiedades_usuario_verificacion.AdminUsersEn = False
        comunicaciones_con_ui.modificar_usuario_proveniente_de_UI_o_zeusweb(propiedades_usuario_verificacion)

        emails_cuentas_pendientes_verificar_auto_dar_de_alta.Remove(email)

        cadena_html.AppendLine(DevolverCabecera(lang_browser, True, False))
        cadena_html.AppendLine("<body class=""theme-light"">")
        cadena_html.AppendLine("")
        cadena_html.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        cadena_html.AppendLine("")
        cadena_html.AppendLine("<div id=""page"">")
        cadena_html.AppendLine("")
        cadena_html.AppendLine("    <div class=""page-content pb-0"">")
        cadena_html.AppendLine("        <div class=""page-title mb-0"">")
        cadena_html.AppendLine("            <h1 class=""font-24"">" & Lang.Translate("Email verificado", lang_browser) & "</h1>")
        cadena_html.AppendLine("        </div>")
        cadena_html.AppendLine("        <div class=""ms-3 me-3 text-center"">")
        cadena_html.AppendLine("            <img align=""center"" border=""0"" src=""https://www.vendor.example/imagenes_emails_zeus/verificacion.png"" alt=""Verificacion email"" title=""Verificacion email"" style=""width: 190px;"" />")
        cadena_html.AppendLine("            <h4 class=""mt-3"">" & Lang.Translate("Ya puede acceder al portal con su email y contraseña.", lang_browser) & "</h4>")
        cadena_html.AppendLine("        </div>")
        cadena_html.AppendLine("    </div>")
        cadena_html.AppendLine("</div>")
        cadena_html.AppendLine("")
        cadena_html.AppendLine(DevolverPie())
        cadena_html.AppendLine("</body>")
        cadena_html.AppendLine("</html>")

        InstanciaCommsServer.EnviarEmailAvisoAdministradorNuevaCuentaAutoCreada(email, DatosUsuarios(email).nombre_personal, DatosUsuarios(email).apellidos)

        Return cadena_html.ToString
    End Function

    Public Function DevolverPaginaEmailVerificacionCuentaEliminada(parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String), ByVal ip_usuario As String) As String
        Dim cadena_html As New Text.StringBuilder

        Dim lang_browser As Int16 = Lang.LangSel

        If parametros_get.ContainsKey("l") Then
            lang_browser = parametros_get("l")
        End If

        If Not parametros_get.ContainsKey("i") Then
            Return ""
        End If

        Dim email As String = parametros_get("i")
        If email Is Nothing OrElse email = "" Then
            Return ""
        End If
        email = DecryptStringLegacy(email)

        If email Is Nothing OrElse (email = "" Or (Not email.Contains("@")) Or (Not email.Contains(".")) Or (Not comprobar_dominio_email_no_fake(email)) Or (Not bd.comprobar_texto_esta_libre_de_inyeccion_sql(email, False, ""))) Then
            Return ""
        End If

        If (Not DatosUsuarios.ContainsKey(email)) Or (Not emailsUsuarios.ContainsKey(email)) Then
            Return ""
        End If

        Dim nombre_personal_borrado As String = DatosUsuarios(email).nombre_personal
        Dim apellidos_borrado As String = DatosUsuarios(email).apellidos

        comunicaciones_con_ui.eliminar_usuario_proveniente_de_UI_o_zeusweb(email)
        comunicaciones_con_ui.eliminar_usuario_ui_por_parte_del_server.Enqueue(email)
        addtoCommandslog("USUARIO AUTO-ELIMINADO: " & email & " Tenía acceso a las estaciones: " & String.Join(" , ", DatosUsuarios(email).estaciones_a_las_que_tiene_acceso) & " desde la IP " & ip_usuario)

        cadena_html.AppendLine(DevolverCabecera(lang_browser, True, False))
        cadena_html.AppendLine("<body class=""theme-light"">")
        cadena_html.AppendLine("")
        cadena_html.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        cadena_html.AppendLine("")
        cadena_html.AppendLine("<div id=""page"">")
        cadena_html.AppendLine("")
        cadena_html.AppendLine("    <div class=""page-content pb-0"">")
        cadena_html.AppendLine("        <div class=""page-title mb-0"">")
        cadena_html.AppendLine("            <h1 class=""font-24"">" & Lang.Translate("Cuenta eliminada", lang_browser) & "</h1>")
        cadena_html.AppendLine("        </div>")
        cadena_html.AppendLine("        <div class=""ms-3 me-3 text-center"">")
        cadena_html.AppendLine("            <h4 class=""mt-3"">" & Lang.Translate("Su cuenta ha sido eliminada.", lang_browser) & "</h4>")
        cadena_html.AppendLine("        </div>")
        cadena_html.AppendLine("    </div>")
        cadena_html.AppendLine("</div>")
        cadena_html.AppendLine("")
        cadena_html.AppendLine(DevolverPie())
        cadena_html.AppendLine("</body>")
        cadena_html.AppendLine("</html>")

        InstanciaCommsServer.EnviarEmailAvisoAdministradorCuentaHaSidoAutoEliminada(email, nombre_personal_borrado, apellidos_borrado)

        Return cadena_html.ToString
    End Function

    Public Function generar_clave_sinoptico_web(ByVal usuario As String, ByVal estacion As String) As String
        Dim datos_a_generar As String = usuario & estacion
        Dim clave_web_jwt As String = Base64Encode("{""alg"":""HS256"",""typ"":""JWT""}") & "." & Base64Encode(datos_a_generar)
        Dim hash As String = HMAC_SHA256(passFirmaTokensWeb, clave_web_jwt)

        Dim hash_codificado As String = Base64Encode("{""alg"":""HS256"",""typ"":""JWT""}") & Base64Encode(datos_a_generar) & Base64Encode(hash)

        'ERROR_EXCLAMATION generamos un lío similar al de la verificación del token al eliminar todo el padding con equals y caracteres conflictivos para las cookies y urls.
        Return hash_codificado.Replace("=", "").Replace("+", "").Replace("&", "").Replace("?", "")
    End Function

    Private Function url_con_esquema_permitido(ByVal url As String) As Boolean
        Dim fin_prefijo As Integer = url.IndexOfAny(New Char() {"/"c, "?"c, "#"c})
        Dim prefijo As String = If(fin_prefijo >= 0, url.Substring(0, fin_prefijo), url)
        If Not prefijo.Contains(":") Then
            Return True
        End If
        Return url.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse url.StartsWith("https://", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function dictionary_to_javascript_array(ByRef diccionario As Dictionary(Of String, String), nombre_array As String) As String
        Dim builder As New Text.StringBuilder
        builder.Append("var " & nombre_array & " = { ")

        Dim resultado As String

        For Each entry In diccionario
            resultado = " '" & entry.Key & "': '" & entry.Value & "',"
            builder.Append(resultado)
        Next

        Return Mid(builder.ToString, 1, builder.Length - 1).Replace(vbCrLf, "") & " };"
    End Function

    Public Function Sha256OfString(ByVal stringToHash As String) As String
        Dim sha256 As Security.Cryptography.SHA256CryptoServiceProvider = New Security.Cryptography.SHA256CryptoServiceProvider()
        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(stringToHash)
        bytes = sha256.ComputeHash(bytes)
        Dim Sha256String As String = ""
        For Each b In bytes
            Sha256String += b.ToString("x2")
        Next
        sha256.Dispose()
        Return Sha256String
    End Function

End Module
