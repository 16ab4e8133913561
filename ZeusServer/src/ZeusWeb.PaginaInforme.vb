' Builds the HTML page that shows one saved report for the logged-in user, or returns an empty
' string when there is no user, the user may not see reports, or the report id is unknown. Access
' and the report's settings come from the shared DatosUsuarios dictionary, keyed first by user
' name and then by report id. The method first settles the language, user, date range and
' granularity. It then builds the embedded report link, and finally appends the page markup in
' document order: header, menu, desktop filter form, report iframe, export forms, options popup
' and footer. The filter and export forms send back the same query keys that this method reads, so
' each submission comes back in here.
Imports System.Data.SQLite
Imports System.Globalization.CultureInfo
Imports System.Web
Partial Module ZeusWeb

    ''' <summary>
    ''' The three dictionaries come from the HTTP request. Every early exit returns an empty string
    ''' rather than an error page, so the caller cannot tell a missing report from a refused user by
    ''' the result alone.
    ''' </summary>
    Public Async Function DevolverPaginaInforme(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)
        Dim salida As New System.Text.StringBuilder
        ' Starts from the language in Lang.LangSel and switches only when a usable "lang" cookie
        ' is present.
        Dim idioma As Int16 = Lang.LangSel
        ' Val turns the cookie text into a Double, and the Abs check keeps it inside Int16 range
        ' before the implicit narrowing. For example "3" gives 3. Text that does not start with a
        ' number, such as "es", gives 0, which passes the range check, so idioma becomes 0.
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then idioma = Val(cookies("lang"))

        Dim usuario As String = ""
        ' usuario starts as an empty string so the lookups below stay valid when the helper leaves
        ' it unfilled.
        cookiesTryGetLoginValue(cookies, "usrzeus", usuario)

        ' This gate runs before any markup is built, so users without the ReportsEn flag never
        ' receive partial output.
        If DatosUsuarios.ContainsKey(usuario) = False OrElse DatosUsuarios(usuario).ReportsEn = False Then Return ""

        ' Without an "id" query value, the If below is skipped and the empty StringBuilder is
        ' returned as "".
        Dim id_informe As String = ""
        parametros_get.TryGetValue("id", id_informe)

        If usuario <> "" AndAlso id_informe <> "" Then
            ' Only report ids stored under this user's Reports are served, so a user cannot open
            ' another user's report by typing its id.
            If DatosUsuarios.ContainsKey(usuario) = False Or DatosUsuarios(usuario).Reports.ContainsKey(id_informe) = False Then Return ""

            ' Both flags are read because the app layout changes the card size, the scrolling and
            ' the extra bottom menus further down.
            Dim esta_en_app As Boolean = cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS")

            Dim fecha_inicio_seleccionado As String = ""
            Dim fecha_fin_seleccionado As String = ""
            ' Now is read once, so every preset below measures from the same local instant and
            ' cannot straddle midnight between two calls.
            Dim ahora As DateTime = Now
            ' Explicit dates in the query take priority over the report's stored preset. Only the
            ' presence of fecha_inicio is tested here.
            If parametros_get.ContainsKey("fecha_inicio") Then
                fecha_inicio_seleccionado = parametros_get("fecha_inicio")
                fecha_fin_seleccionado = parametros_get("fecha_fin")
            Else
                ' The preset codes come in pairs with the same range: 1/4 is today, 2/5 is the
                ' last seven days and 3/6 is the last month. Any other code leaves both dates
                ' empty, so the inputs render blank and the report link carries empty dates.
                Dim id_periodo_preseleccionado As Integer = DatosUsuarios(usuario).Reports(id_informe).id_periodo_preseleccionado
                Select Case id_periodo_preseleccionado
                    Case 1, 4
                        ' The escaped colons keep the output as literal ":" whatever the culture's
                        ' time separator is, which matches the value format a datetime-local input
                        ' expects. At 15:30 on day D the range is D 00:00:00 to D 23:59:59.
                        fecha_inicio_seleccionado = ahora.Date.ToString("yyyy-MM-ddTHH\:mm\:ss")
                        ' Taking the next midnight and subtracting one second gives the last
                        ' second of today, not a moment relative to the current time.
                        fecha_fin_seleccionado = ahora.AddDays(1).Date.AddSeconds(-1).ToString("yyyy-MM-ddTHH\:mm\:ss")
                    Case 2, 5
                        ' Going back seven days and forward one gives midnight six days ago, so
                        ' the range covers seven calendar days including today.
                        fecha_inicio_seleccionado = ahora.AddDays(-7).AddDays(1).Date.ToString("yyyy-MM-ddTHH\:mm\:ss")
                        fecha_fin_seleccionado = ahora.AddDays(1).Date.AddSeconds(-1).ToString("yyyy-MM-ddTHH\:mm\:ss")
                    Case 3, 6
                        ' AddMonths keeps the day of month and clamps it to the end of a shorter
                        ' month. The added day makes the range start just after the same day last
                        ' month.
                        fecha_inicio_seleccionado = ahora.AddMonths(-1).AddDays(1).Date.ToString("yyyy-MM-ddTHH\:mm\:ss")
                        fecha_fin_seleccionado = ahora.AddDays(1).Date.AddSeconds(-1).ToString("yyyy-MM-ddTHH\:mm\:ss")
                End Select
            End If

            Dim granularidad As String = ""
            ' When the parameter is missing, granularity defaults to "1" (days). A value other
            ' than "1", "2" or "3" is kept as it is, but then no option in either select is marked
            ' as selected.
            If Not parametros_get.TryGetValue("granularidad", granularidad) Then granularidad = "1"

            ' Only the report id is URL-encoded here. The dates and granularity are appended as
            ' received, and the literal token PERIOD is sent unchanged, the same token the export
            ' forms use. The whole string is encoded again when it becomes the iframe's u
            ' parameter.
            Dim enlace_frame As String = "report.pdf?id=" & HttpUtility.UrlEncode(id_informe, System.Text.Encoding.UTF8) & "&periodo=PERIOD&fecha_inicio=" & fecha_inicio_seleccionado & "&fecha_fin=" & fecha_fin_seleccionado & "&granularidad=" & granularidad

            ' The report id is passed as the page title argument, together with the chosen
            ' language.
            salida.AppendLine(DevolverCabecera(idioma, id_informe, True))
            salida.AppendLine("<body class=""theme-light"">")
            salida.AppendLine("")
            salida.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
            salida.AppendLine("")
            salida.AppendLine("<div id=""page"">")
            salida.AppendLine("")

            ' When both app cookies exist, "app" wins over "appIOS". ConfigureAwait(False) is
            ' harmless here because the rest of the method only appends to the local
            ' StringBuilder.
            salida.AppendLine(Await DevolverMenu(conexion_bd, usuario, id_informe, If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, "").ConfigureAwait(False))

            salida.AppendLine("")
            salida.AppendLine("    <div class=""page-content pb-0"">")

            salida.AppendLine("        <div class=""page-title mb-0 d-none d-xl-flex"">")
            salida.AppendLine("            <div class=""d-inline-block"">")
            ' The report id is user data, so it is HTML-encoded wherever it lands in text or in
            ' attribute values.
            salida.AppendLine("            <h2 class=""ms-2 me-2"">" & HttpUtility.HtmlEncode(id_informe) & "</h2>")
            salida.AppendLine("            </div>")
            ' A GET to report.html with the field names id, granularidad, fecha_inicio and
            ' fecha_fin re-enters this method with the new choices. Renaming any field breaks that
            ' round trip.
            salida.AppendLine("                <form name=""formulario_opciones"" id=""formulario_opciones"" method=""get"" class=""d-flex"" action=""report.html"">")
            salida.AppendLine("                <input type=""hidden"" name=""id"" id=""id"" value=""" & HttpUtility.HtmlEncode(id_informe) & """>")
            salida.AppendLine("                <div class=""input-style has-borders no-icon me-2 d-inline-block"">")
            salida.AppendLine("                    <label for=""granularidad"" class=""color-highlight"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Cálculos por", idioma) & "</label>")
            salida.AppendLine("                    <select name=""granularidad"" id=""granularidad"" class=""bg-theme color-theme"" style=""font-size: 14px !important; line-height: 65px !important; min-width: 130px;"">")
            salida.AppendLine("						<option value=""1""" & If(granularidad = "1", " selected=""selected""", "") & ">" & Lang.Translate("Días", idioma) & "</option>")
            salida.AppendLine("						<option value=""2""" & If(granularidad = "2", " selected=""selected""", "") & ">" & Lang.Translate("Semanas", idioma) & "</option>")
            salida.AppendLine("						<option value=""3""" & If(granularidad = "3", " selected=""selected""", "") & ">" & Lang.Translate("Meses", idioma) & "</option>")
            salida.AppendLine("                    </select>")
            salida.AppendLine("                    <span><i class=""fa fa-chevron-down""></i></span>")
            salida.AppendLine("                </div>")

            ' The d-none d-xl-flex classes show the date pickers only on extra-large screens.
            ' Smaller screens use the options popup further down instead.
            salida.AppendLine("                <div class=""ms-2 me-2 d-none d-xl-flex mb-2"">")
            salida.AppendLine("                    <div id=""contenedor_selector_fecha_inicio"" class=""input-style has-borders no-icon me-2"" style=""max-width: 170px;"">")
            ' The encoded value must stay in yyyy-MM-ddTHH:mm:ss form, or the browser shows an
            ' empty picker.
            salida.AppendLine("                        <input type=""datetime-local"" class=""bg-theme color-theme"" value=""" & HttpUtility.HtmlEncode(fecha_inicio_seleccionado) & """ id=""fecha_inicio"" name=""fecha_inicio"" style=""font-size: 14px !important; line-height: 65px !important;"">")
            salida.AppendLine("                        <label for=""fecha_inicio"" class=""color-highlight bg-theme"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Inicio", idioma) & "</label>")
            salida.AppendLine("                    </div>")
            salida.AppendLine("                    <div id=""contenedor_selector_fecha_final"" class=""input-style has-borders no-icon me-2"" style=""max-width: 170px;"">")
            salida.AppendLine("                        <input type=""datetime-local"" class=""bg-theme color-theme"" value=""" & HttpUtility.HtmlEncode(fecha_fin_seleccionado) & """ id=""fecha_fin"" name=""fecha_fin"" style=""font-size: 14px !important; line-height: 65px !important;"">")
            salida.AppendLine("                        <label for=""fecha_fin"" class=""color-highlight bg-theme"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Final", idioma) & "</label>")
            salida.AppendLine("                    </div>")
            salida.AppendLine("                </div>")

            ' A link rather than a submit button carries the action. closest('form') makes the
            ' link submit the form it sits in.
            salida.AppendLine("                <a href=""#"" onclick=""this.closest('form').submit();return false;"" class=""btn btn-xs rounded-xl me-3 mt-2 font-600 bg-highlight d-none d-xl-inline-block"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-angle-right me-2""></i>" & Lang.Translate("Mostrar", idioma) & "</a>")

            salida.AppendLine("             </form>")

            ' Uri.EscapeDataString encodes spaces as %20, while the popup's settings link further
            ' down uses UrlEncode, which produces "+". Both lead to the same editor page.
            salida.AppendLine("            <a href=""editar-informe.html?id=" & Uri.EscapeDataString(id_informe) & """ class=""btn btn-xs rounded-xl me-3 mt-2 mb-3 font-600 btn-border border-highlight color-theme"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-cog me-2""></i>" & Lang.Translate("Ajustes", idioma) & "</a>")
            salida.AppendLine("        </div>")
            salida.AppendLine("")

            ' In the app the card loses its margins, shadow and rounded corners, scrolls on its
            ' own, and subtracts 130px instead of 150px from the viewport height. The same offset
            ' is repeated on the two inner elements, so all three must change together.
            salida.AppendLine("        <div class=""card card-style mb-0" & If(esta_en_app, " ms-0 me-0 mt-0 shadow-none", "") & """ style=""height:calc(100vh" & If(esta_en_app, " - 130px", " - 150px") & "); " & If(esta_en_app, "overflow-y: auto;", "") & If(esta_en_app, " border-radius: 0px !important;", "") & """>")
            salida.AppendLine("             <div width=""100%"" style=""height:calc(100vh" & If(esta_en_app, " - 130px", " - 150px") & "); display:table-cell; text-align:center; vertical-align:middle;"">")
            ' Any "oscuro" query key, whatever its value, gives a dark background and passes
            ' oscuro=true to the report. Encoding the whole inner link makes its & separators
            ' travel as a single u value, so they do not split into separate parameters of
            ' embeber-iframe.html.
            salida.AppendLine("                 <iframe id=""frame_informe"" width=""100%"" style=""height:calc(100vh" & If(esta_en_app, " - 130px", " - 150px") & "); border:none; background-color:" & If(parametros_get.ContainsKey("oscuro"), "#0f1117", "white") & ";"" src=""embeber-iframe.html?u=" & HttpUtility.UrlEncode(enlace_frame & If(parametros_get.ContainsKey("oscuro"), "&oscuro=true", ""), System.Text.Encoding.UTF8) & """></iframe>")
            ' Shown only below the xl breakpoint, this button opens the popup whose id matches its
            ' data-menu value.
            salida.AppendLine("             <div id=""botonConfiguracion"" style=""z-index: 1001; top: 75px; right: 20px; position: absolute; text-align:right;""><a href=""#"" data-menu=""popup-ajustes-informe"" class=""btn btn-m rounded-xl shadow-s bg-highlight d-block d-xl-none"" style=""padding: 9px 11px 8px 11px !important;""><span class=""font-12 me-2 d-none d-lg-inline-block color-white"">" & Lang.Translate("Opciones", idioma) & "</span><i class=""fa fa-cog font-14 color-white""></i></a></div>")
            salida.AppendLine("             </div>")
            salida.AppendLine("        </div>")

            salida.AppendLine("        <div class=""mt-2 me-3 text-end"">")
            salida.AppendLine("            <h5 class=""font-14 font-500 color-gray-dark d-inline-block me-2"">" & Lang.Translate("Exportar", idioma) & ":</h5>")
            ' document.formulario_exportar_xlsx resolves the hidden form through its name
            ' attribute, so each button's name must match the form it submits.
            salida.AppendLine("            <a href=""#"" onclick=""document.formulario_exportar_xlsx.submit();return false;"" class=""ms-2 btn btn-xs rounded-xl mt-2 font-600 bg-mint-dark"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-file-excel me-2""></i>xlsx</a>")
            salida.AppendLine("            <a href=""#"" onclick=""document.formulario_exportar_csv.submit();return false;"" class=""ms-2 btn btn-xs rounded-xl mt-2 font-600 bg-highlight"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-file-alt me-2""></i>csv</a>")
            salida.AppendLine("            <a href=""#"" onclick=""document.formulario_exportar_pdf.submit();return false;"" class=""ms-2 btn btn-xs rounded-xl me-3 mt-2 font-600 bg-orange-dark"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-file-pdf me-2""></i>pdf</a>")
            ' The three export forms carry identical fields and differ only in their action, so
            ' every export uses exactly the range and granularity shown in the iframe.
            salida.AppendLine("             <form name=""formulario_exportar_csv"" id=""formulario_exportar_csv"" method=""get"" action=""exportar_CSV_informe.html"">")
            salida.AppendLine("                  <input type=""hidden"" name=""id"" id=""id"" value=""" & HttpUtility.HtmlEncode(id_informe) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""fecha_inicio"" id=""fecha_inicio"" value=""" & HttpUtility.HtmlEncode(fecha_inicio_seleccionado) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""fecha_fin"" id=""fecha_fin"" value=""" & HttpUtility.HtmlEncode(fecha_fin_seleccionado) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""granularidad"" id=""granularidad"" value=""" & HttpUtility.HtmlEncode(granularidad) & """>")
            ' Each PERIOD field has its own id per format, while the other hidden inputs reuse the
            ' ids of the visible filter fields.
            salida.AppendLine("                  <input type=""hidden"" name=""periodo"" id=""periodo_exportar_csv"" value=""PERIOD"">")
            salida.AppendLine("             </form>")
            salida.AppendLine("             <form name=""formulario_exportar_xlsx"" id=""formulario_exportar_xlsx"" method=""get"" action=""exportar_XLSX_informe.html"">")
            salida.AppendLine("                  <input type=""hidden"" name=""id"" id=""id"" value=""" & HttpUtility.HtmlEncode(id_informe) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""fecha_inicio"" id=""fecha_inicio"" value=""" & HttpUtility.HtmlEncode(fecha_inicio_seleccionado) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""fecha_fin"" id=""fecha_fin"" value=""" & HttpUtility.HtmlEncode(fecha_fin_seleccionado) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""granularidad"" id=""granularidad"" value=""" & HttpUtility.HtmlEncode(granularidad) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""periodo"" id=""periodo_exportar_xlsx"" value=""PERIOD"">")
            salida.AppendLine("             </form>")
            salida.AppendLine("             <form name=""formulario_exportar_pdf"" id=""formulario_exportar_pdf"" method=""get"" action=""exportar_PDF_informe.html"">")
            salida.AppendLine("                  <input type=""hidden"" name=""id"" id=""id"" value=""" & HttpUtility.HtmlEncode(id_informe) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""fecha_inicio"" id=""fecha_inicio"" value=""" & HttpUtility.HtmlEncode(fecha_inicio_seleccionado) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""fecha_fin"" id=""fecha_fin"" value=""" & HttpUtility.HtmlEncode(fecha_fin_seleccionado) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""granularidad"" id=""granularidad"" value=""" & HttpUtility.HtmlEncode(granularidad) & """>")
            salida.AppendLine("                  <input type=""hidden"" name=""periodo"" id=""periodo_exportar_pdf"" value=""PERIOD"">")
            salida.AppendLine("             </form>")
            salida.AppendLine("        </div>")

            salida.AppendLine("    </div>")
            ' The popup's width and height come from its data-menu attributes. It holds the same
            ' filters as the desktop form for screens where that form is hidden.
            salida.AppendLine("    <div id=""popup-ajustes-informe"" class=""menu menu-box-modal rounded-m bg-theme"" data-menu-width=""350"" data-menu-height=""250"">")
            salida.AppendLine("        <div class=""menu-title mb-0"">")
            salida.AppendLine("            <h1 class=""font-800 font-18 color-highlight"" style=""line-height: 17px !important; margin-top: 6px;"">" & Lang.Translate("Opciones", idioma) & "</h1>")
            salida.AppendLine("            <a href=""#"" class=""close-menu""><i class=""fa fa-times-circle color-orange-dark""></i></a>")
            salida.AppendLine("        </div>")
            salida.AppendLine("        ")
            salida.AppendLine("        <div class=""content mb-0 mt-0 ps-1 ms-0 me-0"">")
            ' The inputs here use _apps ids so their labels bind to them, but they keep the same
            ' names, so this form submits the same query keys as the desktop form.
            salida.AppendLine("            <form name=""formulario_opciones_apps"" id=""formulario_opciones_apps"" method=""get"" class=""ms-0 ps-0 me-0 pe-0"" action=""report.html"">")
            salida.AppendLine("            <div class=""row mb-1 ps-0 pe-0 ms-0 me-0"">")
            salida.AppendLine("                <input type=""hidden"" name=""id"" id=""id"" value=""" & HttpUtility.HtmlEncode(id_informe) & """>")
            salida.AppendLine("                <div class=""input-style has-borders no-icon mb-2 ps-0 pe-0"">")
            salida.AppendLine("                    <label for=""granularidad_apps"" class=""color-highlight"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Cálculos por", idioma) & "</label>")
            salida.AppendLine("                    <select name=""granularidad"" id=""granularidad_apps"" class=""bg-theme color-theme"" style=""font-size: 14px !important; line-height: 65px !important; min-width: 130px;"">")
            salida.AppendLine("						<option value=""1""" & If(granularidad = "1", " selected=""selected""", "") & ">" & Lang.Translate("Días", idioma) & "</option>")
            salida.AppendLine("						<option value=""2""" & If(granularidad = "2", " selected=""selected""", "") & ">" & Lang.Translate("Semanas", idioma) & "</option>")
            salida.AppendLine("						<option value=""3""" & If(granularidad = "3", " selected=""selected""", "") & ">" & Lang.Translate("Meses", idioma) & "</option>")
            salida.AppendLine("                    </select>")
            salida.AppendLine("                    <span><i class=""fa fa-chevron-down""></i></span>")
            salida.AppendLine("                </div>")
            salida.AppendLine("            </div>")
            salida.AppendLine("")

            salida.AppendLine("            <div class=""row mb-2 ps-0 pe-0 ms-0 me-0"">")
            salida.AppendLine("                <div class=""col-6 ps-0 pe-1"">")
            salida.AppendLine("                    <div id=""contenedor_selector_fecha_inicio_apps"" class=""input-style has-borders no-icon mb-1"">")
            salida.AppendLine("                        <input type=""datetime-local"" class=""bg-theme color-theme"" value=""" & HttpUtility.HtmlEncode(fecha_inicio_seleccionado) & """ id=""fecha_inicio_apps"" name=""fecha_inicio"" style=""font-size: 14px !important; line-height: 65px !important;"">")
            salida.AppendLine("                        <label for=""fecha_inicio_apps"" class=""color-highlight bg-theme"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Inicio", idioma) & "</label>")
            salida.AppendLine("                    </div>")
            salida.AppendLine("                </div>")
            salida.AppendLine("                <div class=""col-6 ps-0 pe-0"">")
            salida.AppendLine("                    <div id=""contenedor_selector_fecha_final_apps"" class=""input-style has-borders no-icon mb-1"">")
            salida.AppendLine("                        <input type=""datetime-local"" class=""bg-theme color-theme"" value=""" & HttpUtility.HtmlEncode(fecha_fin_seleccionado) & """ id=""fecha_fin_apps"" name=""fecha_fin"" style=""font-size: 14px !important; line-height: 65px !important;"">")
            salida.AppendLine("                        <label for=""fecha_fin_apps"" class=""color-highlight bg-theme"" style=""opacity:1 !important; height:unset !important; font-size:12px !important; background-color:transparent !important; top:-3px !important; transform:translateX(14px) !important;"">" & Lang.Translate("Final", idioma) & "</label>")
            salida.AppendLine("                    </div>")
            salida.AppendLine("                </div>")
            salida.AppendLine("            </div>")

            salida.AppendLine("            <div class=""row mb-0 ps-0 pe-0 ms-0 me-0"">")
            salida.AppendLine("                <div class=""col-6 text-center"">")
            salida.AppendLine("                    <a href=""#"" onclick=""document.formulario_opciones_apps.submit();return false;"" class=""btn btn-l rounded-xl font-600 bg-highlight"" style=""white-space: nowrap;""><i class=""fa fa-angle-right me-2""></i>" & Lang.Translate("Mostrar", idioma) & "</a>")
            salida.AppendLine("                </div>")
            salida.AppendLine("                <div class=""col-6 text-center"">")
            ' This settings link leads to the same editor as the desktop settings link, with the
            ' id encoded through UrlEncode rather than EscapeDataString.
            salida.AppendLine("                    <a href=""editar-informe.html?id=" & HttpUtility.UrlEncode(id_informe, System.Text.Encoding.UTF8) & """ class=""btn btn-l rounded-xl font-600 btn-border border-highlight color-theme"" style=""white-space: nowrap;""><i class=""fa fa-cog me-2""></i>" & Lang.Translate("Ajustes", idioma) & "</a>")
            salida.AppendLine("                </div>")
            salida.AppendLine("            </div>")
            salida.AppendLine("             </form>")
            salida.AppendLine("        </div>")
            salida.AppendLine("    </div>")
            salida.AppendLine("")
            ' The bottom drop-down menus are added only inside the app, after the popup and before
            ' #page is closed.
            If esta_en_app Then salida.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(usuario, id_informe, idioma))

            salida.AppendLine("</div>")
            salida.AppendLine("")
            ' The footer comes after #page is closed and before the body ends.
            salida.AppendLine(DevolverPie())
            salida.AppendLine("</body>")
            salida.AppendLine("</html>")
        End If

        ' When the id check is skipped, the builder is still empty, so this returns "", just like
        ' the early exits.
        Return salida.ToString()
    End Function

End Module
