' Builds, as one HTML string, the administration page where a user views and edits a single
' station's properties. The station comes from the "estacion" query parameter and the user from
' the login cookie. The language and app mode come from cookies. Markup is added to one
' StringBuilder in page order: header, menus, properties form, view editor, popups, footer.
' Station values come from the shared Nemos dictionary and user rights from DatosUsuarios, both
' read and never written here. When the user or station is unknown, or the user lacks access,
' nothing is added and the caller gets an empty string.
Partial Module ZeusWeb

    ''' <summary>
    ''' The result is either a full page or an empty string; there is no error page. Callers must
    ''' treat an empty result as "not allowed or not found". The await on DevolverMenu uses
    ''' ConfigureAwait(False), so the code after it may resume on another thread. It touches only
    ''' the local builder and read-only lookups.
    ''' </summary>
    Public Async Function DevolverPaginaAdministracionPropiedadesEstacion(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)

        ' Everything is added to this builder. If the access checks below fail, it stays empty and
        ' ToString gives "".
        Dim pagina_html As New Text.StringBuilder

        ' The language starts from Lang.LangSel and is replaced only by a usable "lang" cookie.
        Dim idioma As Short = Lang.LangSel
        ' Val parses the leading number of the cookie text and gives 0 when there is none. For
        ' example, "2" selects 2, "abc" selects 0, and "40000" fails the bound, so LangSel is
        ' kept. The Abs bound stops the implicit narrowing to Short from overflowing. A fractional
        ' value is rounded on conversion, so "2.6" gives 3.
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then idioma = Val(cookies("lang"))

        ' Starts empty so that a missing or unreadable login leaves usr as "", which fails the
        ' first gate below.
        Dim usr As String = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", usr)

        ' TryGetValue sets estacion to Nothing when the key is absent. The comparison with ""
        ' below treats Nothing as equal to "", so both cases are rejected.
        Dim estacion As String = ""
        parametros_get.TryGetValue("estacion", estacion)

        ' Either app cookie switches the page to its app layout. This flag later adds a top
        ' margin, shows a desktop back arrow to general.html, shortens the remarks box and adds
        ' the bottom menus.
        Dim viene_de_app As Boolean = cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS")

        ' First gate: the user must be logged in and known, and the station must be named and
        ' exist in Nemos. The AndAlso chain means the dictionary lookups only run once the strings
        ' are known to be non-empty.
        If usr <> "" AndAlso DatosUsuarios.ContainsKey(usr) AndAlso estacion <> "" AndAlso Nemos.ContainsKey(estacion) Then

            ' Second gate: the station must be in this user's access list. The station key and
            ' user entry are known to exist from this point, so the later Nemos(estacion) and
            ' DatosUsuarios(usr) lookups cannot miss.
            If DatosUsuarios(usr).estaciones_a_las_que_tiene_acceso.Contains(estacion) Then

                pagina_html.AppendLine(DevolverCabecera(idioma, "", False))
                pagina_html.AppendLine("<body class=""theme-light"">")
                pagina_html.AppendLine("")
                pagina_html.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
                pagina_html.AppendLine("")
                pagina_html.AppendLine("<div id=""page"">")
                pagina_html.AppendLine("")
                ' The app mode argument is "app" when that cookie exists, otherwise "appIOS" when
                ' that one exists, otherwise "". When both cookies are present, "app" wins.
                pagina_html.AppendLine(Await DevolverMenu(conexion_bd, usr, "", If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, "administracion-comandos.html").ConfigureAwait(False))
                pagina_html.AppendLine("")
                ' The extra top margin is applied only in app mode.
                pagina_html.AppendLine("    <div class=""page-content pb-5" & If(viene_de_app, " mt-3", "") & """>")
                pagina_html.AppendLine("")
                pagina_html.AppendLine("        <div class=""page-title mb-0"">")

                pagina_html.AppendLine("            ")
                ' Wide-screen title. The back arrow before it is output only in app mode, and both
                ' are hidden below the md breakpoint.
                pagina_html.AppendLine("            " & If(viene_de_app, "<a href=""general.html"" class=""d-none d-md-block page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a>", "") & "<h1 class=""d-none d-md-block"">" & Lang.Translate("Administración", idioma) & "</h1>" & "")
                ' Narrow-screen title, shown below md. It links back to the station list with the
                ' station preselected. The key is URL-encoded for the query string, and the alias
                ' is HTML-encoded, so text such as "&" or "<" cannot break the markup.
                pagina_html.AppendLine("            <a href=""administracion-estaciones.html?estacion=" & Web.HttpUtility.UrlEncode(estacion, System.Text.Encoding.UTF8) & """ class=""d-inline-block d-md-none page-title-icon color-theme font-20""><i class=""fas fa-arrow-left""></i></a><h1 class=""d-inline-block d-md-none ms-0 font-24"">" & Web.HttpUtility.HtmlEncode(Nemos(estacion).nombre_alias) & "</h1>" & "")

                pagina_html.AppendLine("        </div>")
                pagina_html.AppendLine("")

                ' The administration side menu is opened on its "estaciones" section, for the same
                ' user, language and app mode.
                pagina_html.AppendLine(DevolverMenuAdministracion(usr, viene_de_app, idioma, "estaciones", False))

                pagina_html.AppendLine("            <div class=""col-12 col-md-8 col-lg-9"">")

                pagina_html.AppendLine("                <div class=""card card-style"">")
                pagina_html.AppendLine("                    <div class=""content mb-0"">")

                ' These checks repeat the outer gates on the same "estacion" key, so with the
                ' outer checks passed, both hidden divs below are written every time the page is
                ' built.
                If parametros_get.ContainsKey("estacion") AndAlso parametros_get.Item("estacion") <> "" Then
                    If DatosUsuarios(usr).estaciones_a_las_que_tiene_acceso.Contains(parametros_get.Item("estacion")) Then
                        ' A hidden element that carries the station key in the DOM, where it can
                        ' be read by id without being displayed.
                        pagina_html.AppendLine("                    <div id=""id_estacion"" style=""display:none;"">" & Web.HttpUtility.HtmlEncode(estacion) & "</div>")
                        ' The tree node label is the alias, plus " | " and the ZeusID when the two
                        ' differ. For example, alias "Pozo 3" with ZeusID "Z123" gives "Pozo 3 |
                        ' Z123", while an alias equal to its ZeusID gives just the alias.
                        pagina_html.AppendLine("                    <div id=""id_nodo_tree_preseleccionado_administracion"" style=""display:none;"">" & Web.HttpUtility.HtmlEncode(Nemos(estacion).nombre_alias & If(Nemos(estacion).ZeusID = Nemos(estacion).nombre_alias, "", " | " & Nemos(estacion).ZeusID)) & "</div>")
                    End If
                End If

                ' A hidden element with the fixed number 16. The value is a constant here and does
                ' not depend on the station.
                pagina_html.AppendLine("                    <div id=""MAX_CHANNEL_DEF_VIEW"" style=""display:none;"">" & 16 & "</div>")
                pagina_html.AppendLine("                        <div class=""row mb-0"">")
                ' This left column holds a back arrow and headings that show only from the lg
                ' breakpoint up. On smaller screens the narrow title above serves instead.
                pagina_html.AppendLine("                            <div class=""col-0 col-lg-3"">")
                pagina_html.AppendLine("                                <a href=""administracion-estaciones.html?estacion=" & Web.HttpUtility.UrlEncode(estacion, System.Text.Encoding.UTF8) & """ class=""d-none d-lg-block page-title-icon color-theme font-20 me-0""><i class=""fas fa-arrow-left""></i></a>")
                pagina_html.AppendLine("                                <p class=""mb-n1 color-highlight font-600 d-none d-lg-block"">" & Lang.Translate("Propiedades", idioma) & "</p>")
                pagina_html.AppendLine("                                <h4 class=""mb-4 d-none d-lg-block"">" & Web.HttpUtility.HtmlEncode(Nemos(estacion).nombre_alias) & "</h4>")
                pagina_html.AppendLine("                            </div>")

                'CARACTERÍSTICAS
                pagina_html.AppendLine("                            <div class=""col-12 col-lg-9 ps-0 text-end"">")
                pagina_html.AppendLine("                                <div class=""mb-3"">")
                pagina_html.AppendLine("                                    <div class=""input-style has-borders no-icon input-style-active ms-2"">")
                ' The station remarks go inside the textarea HTML-encoded, so any markup in them
                ' is shown as text. The box is 75px tall in app mode and 100px otherwise.
                pagina_html.AppendLine("                                        <textarea id=""observaciones"" name=""observaciones"" style=""height: " & If(viene_de_app, "75px", "100px") & " !important;"">" & Web.HttpUtility.HtmlEncode(Nemos(estacion).Remarks) & "</textarea>")
                pagina_html.AppendLine("                                        <label for=""observaciones"" class=""color-highlight"">" & Lang.Translate("Observaciones", idioma) & "</label>")
                pagina_html.AppendLine("                                    </div>")
                pagina_html.AppendLine("                                </div>")
                pagina_html.AppendLine("                            </div>")
                pagina_html.AppendLine("                        </div>")


                pagina_html.AppendLine("")
                pagina_html.AppendLine("                        <div class=""row mb-0"">")
                pagina_html.AppendLine("                                <div class=""mb-3 text-center"">")
                ' A stored value of 0 means the station has no alarm delay of its own. In that
                ' case the global default read below is used.
                Dim minutos As Integer = Nemos(estacion).minutes_without_connection_alarm
                ' The global default is stored in hours and converted here to minutes. A missing
                ' setting returns "0", which leaves the default at 0. For example, "2" gives 120
                ' minutes.
                Dim tiempo_minutos_no_conexion_alarm_ajustado As Int16 = Val(GetSetting(MANUFACTURER, PNAME, "NoConnectionHoursAlarm", "0")) * 60
                ' A non-zero default under 10 minutes is raised to 10. For example, "0.1" hours
                ' gives 6 minutes, which becomes 10. A default of 0 is left as 0.
                If tiempo_minutos_no_conexion_alarm_ajustado > 0 AndAlso tiempo_minutos_no_conexion_alarm_ajustado < 10 Then tiempo_minutos_no_conexion_alarm_ajustado = 10
                ' The fallback applies only when the station's own value is exactly 0, and it can
                ' itself be 0.
                If minutos = 0 Then minutos = tiempo_minutos_no_conexion_alarm_ajustado
                pagina_html.AppendLine("                                    <div class=""font-600"" style=""display:inline-block;"">" & Lang.Translate("Avisar cuando lleve sin conectarse:", idioma) & " </div>")
                pagina_html.AppendLine("                                    <div class=""no-borders d-inline-block"">")
                ' The minute total is split for display with integer division here and Mod in the
                ' next field. For example, 125 minutes shows as 2 hours and 5 minutes. A total of
                ' 0 or less shows 0 in both boxes.
                pagina_html.AppendLine("                                        <input type=""text"" class=""text-center form-control font-600"" name=""horas_aviso_no_conexion"" id=""horas_aviso_no_conexion"" value=""" & If(minutos > 0, minutos \ 60, 0).ToString & """ style=""width: 40px; height: 20px;"">")
                pagina_html.AppendLine("                                    </div>")
                pagina_html.AppendLine("                                    <div class=""font-600"" style=""display:inline-block;"">" & Lang.Translate("hora(s) y", idioma) & "</div>")
                pagina_html.AppendLine("                                    <div class=""no-borders d-inline-block"">")
                pagina_html.AppendLine("                                        <input type=""text"" class=""text-center form-control font-600"" name=""minutos_aviso_no_conexion"" id=""minutos_aviso_no_conexion"" value=""" & If(minutos > 0, minutos Mod 60, 0).ToString & """ style=""width: 40px; height: 20px;"">")
                pagina_html.AppendLine("                                    </div>")
                pagina_html.AppendLine("                                    <div class=""font-600"" style=""display:inline-block;"">" & Lang.Translate("minutos", idioma) & "</div>")

                pagina_html.AppendLine("                                    <div class=""font-600"" style=""display:inline-block;"">" & Lang.Translate("y reenviar aviso cada", idioma) & " </div>")
                pagina_html.AppendLine("                                    <div class=""no-borders d-inline-block"">")
                ' The resend interval is shown exactly as stored, with no fallback and no split
                ' into hours.
                pagina_html.AppendLine("                                        <input type=""text"" class=""text-center form-control font-600"" name=""minutos_reenvio_aviso_no_conexion"" id=""minutos_reenvio_aviso_no_conexion"" value=""" & Nemos(estacion).minutes_resend_without_connection_alarm.ToString & """ style=""width: 40px; height: 20px;"">")
                pagina_html.AppendLine("                                    </div>")
                pagina_html.AppendLine("                                    <div class=""font-600"" style=""display:inline-block;"">" & Lang.Translate("minutos", idioma) & "</div>")
                pagina_html.AppendLine("                                </div>")

                pagina_html.AppendLine("                                <div class=""text-end"">")
                pagina_html.AppendLine("                                    <div class=""font-600 d-none d-md-inline-block"">" & Lang.Translate("Icono mapa", idioma) & ": </div>")
                pagina_html.AppendLine("                                    <div class=""mb-2 me-2 d-none d-md-inline-block"">")
                pagina_html.AppendLine("                                        <select id=""selectorIcono"" name=""selectorIcono"" class=""selector_imagen_dropdown bg-theme color-theme"" is=""ms-dropdown"">")
                ' The "por_defecto" option is always written first and selected when the station's
                ' map icon is "por_defecto". Its image is the default icon with the same
                ' "__colorize__green.png" name pattern as the others.
                pagina_html.AppendLine("                                        <option data-image=""maps/imagenes_puntos/iconos_estaciones/por_defecto__colorize__green.png"" data-title=""Bulgaria"" value=""por_defecto""" & If(Nemos(estacion).map_icon = "por_defecto", " selected=""selected""", "") & ">" & Lang.Translate("Por defecto", idioma).ToLower & "</option>")
                ' The remaining icon names come from the shared list. Each one builds its image
                ' path from the name plus "__colorize__green.png". If the station's icon matches
                ' no entry, no option is marked selected.
                For Each icon As String In lista_iconos_estaciones_mapa
                    ' "por_defecto" is skipped here because it was already written above;
                    ' otherwise it would appear twice.
                    If icon <> "por_defecto" Then
                        pagina_html.AppendLine("                                        <option data-image=""maps/imagenes_puntos/iconos_estaciones/" & icon & "__colorize__green.png"" value=""" & icon & """" & If(Nemos(estacion).map_icon = icon, " selected=""selected""", "") & ">" & icon & "</option>")
                    End If
                Next
                pagina_html.AppendLine("                                        </select>")
                pagina_html.AppendLine("                                        <span><i class=""fa fa-chevron-down""></i></span>")
                pagina_html.AppendLine("                                    </div>")

                pagina_html.AppendLine("                                    <div class=""input-style text-start no-borders has-icon d-none d-md-inline-block"">")
                pagina_html.AppendLine("                                        <i class=""fa fa-indent""></i>")
                ' The external URL is HTML-encoded into the value attribute, so quotes in it
                ' cannot end the attribute early. Like the icon selector and group field, it is
                ' hidden below the md breakpoint.
                pagina_html.AppendLine("                                        <input type=""text"" class=""form-control font-600"" name=""url_info_externa"" id=""url_info_externa"" placeholder=""" & Lang.Translate("URL info externa", idioma) & """ style=""max-width: 130px; height: 35px;"" value=""" & Web.HttpUtility.HtmlEncode(Nemos(estacion).ExternalURL) & """>")
                pagina_html.AppendLine("                                        <label for=""url_info_externa"" class=""color-highlight"">" & Lang.Translate("URL info externa", idioma) & "</label>")
                pagina_html.AppendLine("                                    </div>")

                pagina_html.AppendLine("                                    <div class=""input-style text-start no-borders has-icon d-none d-md-inline-block ms-3"">")
                pagina_html.AppendLine("                                        <i class=""fa fa-indent""></i>")
                ' The tree group name is filled and encoded the same way as the external URL.
                pagina_html.AppendLine("                                        <input type=""text"" class=""form-control font-600"" name=""grupo"" id=""grupo"" placeholder=""" & Lang.Translate("Grupo en árbol", idioma) & """ style=""max-width: 130px; height: 35px;"" value=""" & Web.HttpUtility.HtmlEncode(Nemos(estacion).Group) & """>")
                pagina_html.AppendLine("                                        <label for=""grupo"" class=""color-highlight"">" & Lang.Translate("Grupo en árbol", idioma) & "</label>")
                pagina_html.AppendLine("                                    </div>")

                pagina_html.AppendLine("                                    <br class=""d-none d-md-block"" />")
                ' The data-menu value must match the id of the references popup written further
                ' down; that popup holds the eight reference fields.
                pagina_html.AppendLine("                                    <a href=""#"" data-menu=""popup-referencias-estacion"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
                pagina_html.AppendLine("                                        <i class=""fa fa-list-ol me-2""></i>" & Lang.Translate("Referencias", idioma) & "" & "")
                pagina_html.AppendLine("                                    </a>")

                ' Only users with AdminUsersEn get the button that opens the list of users with
                ' access to this station.
                If DatosUsuarios(usr).AdminUsersEn Then
                    pagina_html.AppendLine("                                    <a href=""#"" data-menu=""popup-usuarios-acceso-estacion"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
                    pagina_html.AppendLine("                                        <i class=""fa fa-user me-2""></i>" & Lang.Translate("Usuarios con acceso", idioma) & "" & "")
                    pagina_html.AppendLine("                                    </a>")
                End If

                pagina_html.AppendLine("                                </div>")
                pagina_html.AppendLine("                      </div>")

                pagina_html.AppendLine("                      <div class=""row mb-0"">")
                pagina_html.AppendLine("                        <h5>" & Lang.Translate("Vistas", idioma) & "</h5>")
                pagina_html.AppendLine("                        <div>")

                '###################################
                'Entradas analógicas
                '###################################
                For i As Int32 = 0 To 3
                    ' Each channel number gets a hidden div holding its default display name, with
                    ' the id "nombre_por_defecto_canal_" plus the number. The blocks below cover
                    ' every channel from 0 to 236 exactly once. Here, channels 0 to 3 are numbered
                    ' 0 to 3.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Entrada analógica", idioma) & " " & i - 0 & "</div>")
                Next
                '###################################

                '###################################
                'Entradas auxiliares
                '###################################
                For i As Int32 = 85 To 92
                    ' Channels 85 to 92 are numbered from 0 by subtracting 85. For example,
                    ' channel 88 becomes "Entrada auxiliar 3".
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Entrada auxiliar", idioma) & " " & i - 85 & "</div>")
                Next
                '###################################

                '###################################
                'Entradas digitales
                '###################################
                For i As Int32 = 21 To 28
                    ' Channels 21 to 28 are digital inputs 0 to 7.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Entrada digital", idioma) & " " & i - 21 & "</div>")
                Next
                '###################################

                '###################################
                'Entradas digitales pulsos acumulados
                '###################################
                For i As Int32 = 97 To 104
                    ' This second block of digital inputs continues the numbering at 8. For
                    ' example, channel 99 gives 99 - 97 + 8 = 10, so "Entrada digital 10".
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Entrada digital", idioma) & " " & i - 97 + 8 & "</div>")
                Next
                '###################################

                '###################################
                'Salidas digitales
                '###################################
                For i As Int32 = 77 To 84
                    ' Channels 77 to 84 are digital outputs 0 to 7.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Salida digital", idioma) & " " & i - 77 & "</div>")
                Next
                '###################################

                '###################################
                'Flags
                '###################################
                For i As Int32 = 61 To 76
                    ' The "Flag" label is written as is and not passed through Lang.Translate.
                    ' Channels 61 to 76 become Flag 0 to 15.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">Flag " & i - 61 & "</div>")
                Next
                '###################################

                '###################################
                'Totales
                '###################################
                For i As Int32 = 4 To 11
                    ' The label combines two translated words, with the second in lower case. For
                    ' example, channel 6 becomes the translation of "Total" plus "caudal 2".
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Total", idioma) & " " & Lang.Translate("Caudal", idioma).ToLower & " " & i - 4 & "</div>")
                Next
                '###################################

                '###################################
                'Caudales
                '###################################
                For i As Int32 = 12 To 19
                    ' Channels 12 to 19 are numbered 0 to 7.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Caudal", idioma) & " " & i - 12 & "</div>")
                Next
                '###################################

                '##################################################
                'Expansión/Modbus/contadores eje sondas
                '##################################################
                For i As Int32 = 29 To 60
                    ' Channels 29 to 60 are numbered 0 to 31. The later block 117 to 212 continues
                    ' this series from 32.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Expansión/Modbus", idioma) & " " & i - 29 & "</div>")
                Next
                '##################################################

                '##################################################
                'Expansión/Modbus/sondas+contadores/omrons/pulsos/lora
                '##################################################
                For i As Int32 = 117 To 212
                    ' Continues the series above. For example, channel 130 gives 130 - 117 + 32 =
                    ' 45, and the block ends at 212, which is number 127.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Expansión/Modbus", idioma) & " " & i - 117 + 32 & "</div>")
                Next
                '##################################################

                '###########################################
                'Matemáticos contadores eje sondas
                '###########################################
                For i As Int32 = 93 To 96
                    ' Channels 93 to 96 are numbered 0 to 3. The blocks at 113 and 213 continue
                    ' the same series.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Matemático", idioma) & " " & i - 93 & "</div>")
                Next
                '###########################################

                '#########################################################
                'Matemáticos sondas+contadores/omrons/pulsos/lora
                '#########################################################
                For i As Int32 = 113 To 116
                    ' Channels 113 to 116 are numbered 4 to 7. For example, channel 115 gives 115
                    ' - 113 + 4 = 6.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Matemático", idioma) & " " & i - 113 + 4 & "</div>")
                Next
                '#########################################################

                '#########################################################
                'Matemáticos lora+shellys
                '#########################################################
                For i As Int32 = 213 To 236
                    ' Channels 213 to 236 are numbered 8 to 31, which ends the series that started
                    ' at channel 93.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Matemático", idioma) & " " & i - 213 + 8 & "</div>")
                Next
                '#########################################################

                '############################
                'Sondas OneWire
                '############################
                For i As Int32 = 105 To 112
                    ' Channels 105 to 112 are numbered 0 to 7.
                    pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Sonda OneWire", idioma) & " " & i - 105 & "</div>")
                Next
                '############################

                pagina_html.AppendLine("                <div id=""nombre_por_defecto_canal_" & 20 & """ style=""display:none;"">" & Lang.Translate("Sumas", idioma) & "</div>")

                ' The model names whose channel lists are written into the page. "Sumas" is listed
                ' by name, and the rest are constants.
                Dim lista_nombres_modelos As New List(Of String) From {"Sumas", NEMOS_ALIAS, NEMOS_LQ_ALIAS, NEMOS_LP_PLUS_ALIAS, TCR120_ALIAS, TCR200_ALIAS, TCR200_PLUS_ALIAS, TCR210_ALIAS, HERMES_LC2_ALIAS, HERMES_LC2_PLUS_ALIAS, HERMES_LC1_ALIAS, M100_ALIAS, M101_ALIAS, M102_ALIAS, M103_ALIAS, NEMOS_N100_ALIAS, NEMOS_N100_PLUS_ALIAS, NEMOS_N200_ALIAS, NEMOS_N200_PLUS_ALIAS, VIRTUAL_ALIAS}
                For Each modelo As String In lista_nombres_modelos
                    ' For each model, a hidden div holds the numbers from GetChannelsList joined
                    ' with commas. The id is "canales_modelo_" plus the model name, and the name
                    ' is not encoded.
                    pagina_html.AppendLine("                <div id=""canales_modelo_" & modelo & """ style=""display:none;"">" & String.Join(Of Short)(",", GetChannelsList(modelo).ToArray) & "</div>")
                Next

                pagina_html.AppendLine("                            <div class=""input-style has-borders no-icon mb-2 me-2 d-inline-block"" style=""min-width: 150px;"">")
                pagina_html.AppendLine("                                <select id=""selectorVista"" class=""bg-theme color-theme"" style=""font-size: 14px !important; line-height: 18px; height: 35px;"">")
                ' One option is added per view, in the order the station's Views collection
                ' enumerates.
                For Each vista In Nemos(estacion).Views
                    Dim nombre_vista As String = vista.Key

                    ' The stored key "ZEUSDEFVIEW" is exposed to the page as "DEFAULT_VIEW". Any
                    ' view keyed either way is therefore treated as the default below.
                    If nombre_vista = "ZEUSDEFVIEW" Then nombre_vista = "DEFAULT_VIEW"
                    ' Each option carries its channels joined with "$$$$" in data-canales,
                    ' HTML-encoded. The default view is preselected and labelled with the
                    ' translated "Por defecto", while other views show their own name. With no
                    ' views, the selector is empty.
                    pagina_html.AppendLine("                                    <option data-canales=""" & Web.HttpUtility.HtmlEncode(String.Join("$$$$", vista.Value)) & """ value=""" & Web.HttpUtility.HtmlEncode(nombre_vista) & """" & If(nombre_vista = "DEFAULT_VIEW", " selected=""selected""", "") & ">" & Web.HttpUtility.HtmlEncode(If(nombre_vista <> "DEFAULT_VIEW", nombre_vista, Lang.Translate("Por defecto", idioma))) & "</option>")
                Next
                pagina_html.AppendLine("                                </select>")
                pagina_html.AppendLine("                                <span><i class=""fa fa-chevron-down""></i></span>")
                pagina_html.AppendLine("                            </div>")
                pagina_html.AppendLine("                            <a href=""#"" id=""btn_anadir_vista"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
                pagina_html.AppendLine("                                <i class=""fa fa-plus""></i><span class=""ms-2 d-none d-md-inline-block"">" & Lang.Translate("Añadir", idioma) & "</span>")
                pagina_html.AppendLine("                            </a>")
                pagina_html.AppendLine("                            <a href=""#"" id=""btn_eliminar_vista"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
                pagina_html.AppendLine("                                <i class=""fa fa-minus""></i><span class=""ms-2 d-none d-md-inline-block"">" & Lang.Translate("Eliminar", idioma) & "</span>")
                pagina_html.AppendLine("                            </a>")
                pagina_html.AppendLine("                        </div>")

                pagina_html.AppendLine("                        <div class=""col-6 pe-0"">")
                pagina_html.AppendLine("                            <div class=""content ms-0 mt-0 mb-0"" style=""overflow: scroll; margin-right: 0px;"">")
                pagina_html.AppendLine("<div class=""search-box search-dark shadow-xl border-0 bg-theme rounded-sm bottom-0 mx-auto color-theme mt-0"" style=""line-height: 30px; width: 95%;"">")
                pagina_html.AppendLine("    <i class=""fa fa-search"" style=""line-height: 30px; padding: 2px 15px 0px 25px;""></i>")
                ' A search field placed above the tree container.
                pagina_html.AppendLine("    <input type=""text"" id=""buscador-estaciones-administracion-vistas-estacion"" aria-describedby=""search-addon"" class=""border-0"" style=""line-height: 30px;"" placeholder=""" & Lang.Translate("Buscar por nombre o zeusid", idioma) & """>")
                pagina_html.AppendLine("</div>")
                pagina_html.AppendLine("                                <div class=""color-theme card card-style ms-0"" data-card-height=""338"">")
                ' The tree container is written empty; this code puts no nodes in it.
                pagina_html.AppendLine("                                    <div id=""contenedor_arbol_estaciones_vistas_estacion_jstree"" class=""contenedor_arbol_estaciones_vistas_estacion_jstree"" style=""overflow-y:auto; overflow-x:auto; -webkit-overflow-scrolling: touch; min-height: 295px;""></div>")

                pagina_html.AppendLine("                                    <div class=""mt-2"">")
                pagina_html.AppendLine("                                        <div class=""input-style has-borders no-icon d-inline-block"" style=""width: 50%;"">")
                ' The channel selector is written with no options.
                pagina_html.AppendLine("                                            <select id=""selectorCanal"" class=""bg-theme color-theme"" style=""font-size: 14px !important; line-height: 18px; height: 35px;"">")
                pagina_html.AppendLine("                                            </select>")
                pagina_html.AppendLine("                                            <span><i class=""fa fa-chevron-down""></i></span>")
                pagina_html.AppendLine("                                        </div>")
                pagina_html.AppendLine("                                        <a href=""#"" id=""btn_anadir_canal_a_vista"" class=""ms-1 mt-n2 btn btn-xs font-600 rounded-m bg-highlight"">")
                pagina_html.AppendLine("                                            <i class=""fa fa-arrow-right""></i>")
                pagina_html.AppendLine("                                        </a>")
                pagina_html.AppendLine("                                    </div>")

                pagina_html.AppendLine("                                </div>")
                pagina_html.AppendLine("                            </div>")
                pagina_html.AppendLine("                        </div>")

                pagina_html.AppendLine("                        <div class=""col-6 ps-0"">")
                ' The view channel list is also written empty.
                pagina_html.AppendLine("                            <div id=""lista_canales_vista"" class=""list-group list-custom-large"" style=""height: 300px; overflow-y: scroll; border:1px rgba(125, 125, 125, 0.3) solid; padding-left:10px;"">")
                pagina_html.AppendLine("                            </div>")

                ' Users without EditStationsInfoEn get the whole form but no save button.
                If DatosUsuarios(usr).EditStationsInfoEn Then

                    pagina_html.AppendLine("                            <div class=""mt-3 text-end"">")
                    pagina_html.AppendLine("                                <a href=""#"" id=""btn_guardar_propiedades_estacion"" class=""me-2 btn btn-m font-900 btn-border rounded-l bg-highlight"">")
                    pagina_html.AppendLine("                                    <i class=""fa fa-save me-2""></i>" & Lang.Translate("Guardar cambios", idioma))
                    pagina_html.AppendLine("                                </a>")

                    pagina_html.AppendLine("                            </div>")
                End If
                pagina_html.AppendLine("                        </div>")

                pagina_html.AppendLine("                      </div>")

                pagina_html.AppendLine("                      </div>")

                pagina_html.AppendLine("                    </div>")
                pagina_html.AppendLine("                </div>")

                pagina_html.AppendLine("            </div>")
                pagina_html.AppendLine("            </div>")
                'fin columna central

                'Popups
                pagina_html.AppendLine("    <div id=""popup-referencias-estacion"" class=""menu menu-box-modal rounded-m bg-theme"" data-menu-width=""350"" data-menu-height=""440"">")
                pagina_html.AppendLine("        <div class=""menu-title mb-0"">")
                pagina_html.AppendLine("            <h1 class=""font-800 font-18 color-highlight"" style=""line-height: 17px !important; margin-top: 6px;"">" & Lang.Translate("Referencias", idioma) & "</h1>")
                pagina_html.AppendLine("            <a href=""#"" class=""close-menu""><i class=""fa fa-times-circle color-orange-dark""></i></a>")
                pagina_html.AppendLine("        </div>")

                pagina_html.AppendLine("            <div class=""row mb-0 ps-0 pe-0 ms-0 me-0"">")
                pagina_html.AppendLine("                <div class=""col-12 text-center"">")
                pagina_html.AppendLine("                    <div class=""text-center"">")
                pagina_html.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
                pagina_html.AppendLine("                            <i class=""fa fa-list-ol""></i>")
                ' Reference fields 1 to 8 map in order to the station's Reference1 to Reference8.
                ' Each value is HTML-encoded into its input, and each name and id uses
                ' "referencia_" plus the same number.
                pagina_html.AppendLine("                            <input type=""text"" class=""form-control"" name=""referencia_1"" id=""referencia_1"" placeholder=""" & Lang.Translate("Referencia", idioma) & " 1"" value=""" & Web.HttpUtility.HtmlEncode(Nemos(estacion).Reference1) & """>")
                pagina_html.AppendLine("                            <label for=""referencia_1"" class=""color-highlight"">" & Lang.Translate("Referencia", idioma) & " 1</label>")
                pagina_html.AppendLine("                        </div>")
                pagina_html.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
                pagina_html.AppendLine("                            <i class=""fa fa-list-ol""></i>")
                pagina_html.AppendLine("                            <input type=""text"" class=""form-control"" name=""referencia_2"" id=""referencia_2"" placeholder=""" & Lang.Translate("Referencia", idioma) & " 2"" value=""" & Web.HttpUtility.HtmlEncode(Nemos(estacion).Reference2) & """>")
                pagina_html.AppendLine("                            <label for=""referencia_2"" class=""color-highlight"">" & Lang.Translate("Referencia", idioma) & " 2</label>")
                pagina_html.AppendLine("                        </div>")
                pagina_html.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
                pagina_html.AppendLine("                            <i class=""fa fa-list-ol""></i>")
                pagina_html.AppendLine("                            <input type=""text"" class=""form-control"" name=""referencia_3"" id=""referencia_3"" placeholder=""" & Lang.Translate("Referencia", idioma) & " 3"" value=""" & Web.HttpUtility.HtmlEncode(Nemos(estacion).Reference3) & """>")
                pagina_html.AppendLine("                            <label for=""referencia_3"" class=""color-highlight"">" & Lang.Translate("Referencia", idioma) & " 3</label>")
                pagina_html.AppendLine("                        </div>")
                pagina_html.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
                pagina_html.AppendLine("                            <i class=""fa fa-list-ol""></i>")
                pagina_html.AppendLine("                            <input type=""text"" class=""form-control"" name=""referencia_4"" id=""referencia_4"" placeholder=""" & Lang.Translate("Referencia", idioma) & " 4"" value=""" & Web.HttpUtility.HtmlEncode(Nemos(estacion).Reference4) & """>")
                pagina_html.AppendLine("                            <label for=""referencia_4"" class=""color-highlight"">" & Lang.Translate("Referencia", idioma) & " 4</label>")
                pagina_html.AppendLine("                        </div>")
                pagina_html.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
                pagina_html.AppendLine("                            <i class=""fa fa-list-ol""></i>")
                pagina_html.AppendLine("                            <input type=""text"" class=""form-control"" name=""referencia_5"" id=""referencia_5"" placeholder=""" & Lang.Translate("Referencia", idioma) & " 5"" value=""" & Web.HttpUtility.HtmlEncode(Nemos(estacion).Reference5) & """>")
                pagina_html.AppendLine("                            <label for=""referencia_5"" class=""color-highlight"">" & Lang.Translate("Referencia", idioma) & " 5</label>")
                pagina_html.AppendLine("                        </div>")
                pagina_html.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
                pagina_html.AppendLine("                            <i class=""fa fa-list-ol""></i>")
                pagina_html.AppendLine("                            <input type=""text"" class=""form-control"" name=""referencia_6"" id=""referencia_6"" placeholder=""" & Lang.Translate("Referencia", idioma) & " 6"" value=""" & Web.HttpUtility.HtmlEncode(Nemos(estacion).Reference6) & """>")
                pagina_html.AppendLine("                            <label for=""referencia_6"" class=""color-highlight"">" & Lang.Translate("Referencia", idioma) & " 6</label>")
                pagina_html.AppendLine("                        </div>")
                pagina_html.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
                pagina_html.AppendLine("                            <i class=""fa fa-list-ol""></i>")
                pagina_html.AppendLine("                            <input type=""text"" class=""form-control"" name=""referencia_7"" id=""referencia_7"" placeholder=""" & Lang.Translate("Referencia", idioma) & " 7"" value=""" & Web.HttpUtility.HtmlEncode(Nemos(estacion).Reference7) & """>")
                pagina_html.AppendLine("                            <label for=""referencia_7"" class=""color-highlight"">" & Lang.Translate("Referencia", idioma) & " 7</label>")
                pagina_html.AppendLine("                        </div>")
                pagina_html.AppendLine("                        <div class=""input-style text-start no-borders has-icon"">")
                pagina_html.AppendLine("                            <i class=""fa fa-list-ol""></i>")
                pagina_html.AppendLine("                            <input type=""text"" class=""form-control"" name=""referencia_8"" id=""referencia_8"" placeholder=""" & Lang.Translate("Referencia", idioma) & " 8"" value=""" & Web.HttpUtility.HtmlEncode(Nemos(estacion).Reference8) & """>")
                pagina_html.AppendLine("                            <label for=""referencia_8"" class=""color-highlight"">" & Lang.Translate("Referencia", idioma) & " 8</label>")
                pagina_html.AppendLine("                        </div>")
                pagina_html.AppendLine("                    </div>")
                pagina_html.AppendLine("                </div>")
                pagina_html.AppendLine("            </div>")
                pagina_html.AppendLine("    </div>")
                ' The users-with-access popup is always written. Its list is filled only under the
                ' AdminUsersEn check below, so for other users it stays empty.
                pagina_html.AppendLine("    <div id=""popup-usuarios-acceso-estacion"" class=""menu menu-box-modal rounded-m bg-theme"" data-menu-width=""350"" data-menu-height=""390"">")
                pagina_html.AppendLine("        <div class=""menu-title mb-0"">")
                pagina_html.AppendLine("            <h1 class=""font-800 font-18 color-highlight"" style=""line-height: 17px !important; margin-top: 6px;"">" & Lang.Translate("Usuarios con acceso", idioma) & "</h1>")
                pagina_html.AppendLine("            <a href=""#"" class=""close-menu""><i class=""fa fa-times-circle color-orange-dark""></i></a>")
                pagina_html.AppendLine("        </div>")
                pagina_html.AppendLine("        ")
                pagina_html.AppendLine("        <div class=""content mb-0 mt-0"">")
                pagina_html.AppendLine("            <div class=""todo-list list-group"" style=""height: 300px; overflow-y: scroll;"">")

                '####################################
                'Añadimos los usuarios con acceso a esta estación
                '####################################
                Dim usuarios_con_acceso As New List(Of String)
                ' Every user is scanned to find those whose access list holds this station, so the
                ' cost grows with the total number of users on each request. The list is only
                ' written for users with AdminUsersEn.
                If DatosUsuarios(usr).AdminUsersEn Then
                ' The loop reads the shared Globales.DatosUsuarios collection directly.
                For Each dato As KeyValuePair(Of String, Globales.PropiedadesUsuarios) In Globales.DatosUsuarios

                    If dato.Value.estaciones_a_las_que_tiene_acceso.Contains(estacion) Then

                        ' The two fixed entries "OPC UA Data Access" and "OPC UA Historical Data
                        ' Access" are left out, even when their access list holds this station.
                        If dato.Key <> "OPC UA Data Access" AndAlso dato.Key <> "OPC UA Historical Data Access" Then
                            usuarios_con_acceso.Add(dato.Key)

                            pagina_html.AppendLine("                <a href=""#"">")
                            ' User names are HTML-encoded before they are written.
                            pagina_html.AppendLine("                    <h1 class=""font-14"">" & Web.HttpUtility.HtmlEncode(dato.Key) & "</h1>")
                            pagina_html.AppendLine("                </a>")
                        End If

                    End If

                Next
                End If
                '####################################

                pagina_html.AppendLine("            </div>  ")
                pagina_html.AppendLine("        </div>")
                pagina_html.AppendLine("    </div>")

                pagina_html.AppendLine("")

                ' The profile editing popup is added to every page built here.
                pagina_html.AppendLine(DevolverPopupEditarMiPerfil(usr, idioma))

                ' The bottom drop-down menus are added only in app mode, with an empty string as
                ' the second argument.
                If viene_de_app Then pagina_html.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(usr, "", idioma))

                ' Closes the "page" div opened right after the preloader, so the footer from
                ' DevolverPie falls outside it.
                pagina_html.AppendLine("</div>")
                pagina_html.AppendLine("")
                pagina_html.AppendLine(DevolverPie())
                pagina_html.AppendLine("</body>")
                pagina_html.AppendLine("</html>")

            End If

        End If

        'Devolvemos el resultado
        Return pagina_html.ToString

    End Function

End Module
