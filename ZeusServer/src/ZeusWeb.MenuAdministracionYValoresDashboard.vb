' Builds server-side HTML fragments: the administration side menu, shaped by the user's permission
' flags and by app or web mode, and the per-channel value rows of a dashboard. A dashboard row
' comes from Dashboard_ObtenerValorCanalHtml, which gets the value text from
' calcular_valor_canal_html_dashboard, picks a dot colour and a label from the station's channel
' configuration in Nemos, and wraps them in mobile or desktop markup. Users are looked up in
' DatosUsuarios by name and stations in Nemos by their original name. Channels with no configured
' colour draw from a palette through an index the caller owns and passes by reference, so one
' dashboard should reuse the same counter across all its rows.
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports SpreadsheetLight
Imports System.Web

Partial Module ZeusWeb


    ''' <summary>
    ''' Returns the menu as plain markup built line by line; opcion_seleccionada names the current
    ''' page (for example "usuarios" or "mis_sesiones") and adds color-highlight to that entry only,
    ''' while any unmatched value highlights nothing. With the small-screen flag False the header
    ''' and menu are hidden below the md breakpoint, so they appear only beside content on wider
    ''' screens; True shows the menu full width on phones as a page of its own.
    ''' </summary>
    Private Function DevolverMenuAdministracion(ByVal nombre_usuario As String, ByVal modo_apps As Boolean, ByVal idioma As Short, ByVal opcion_seleccionada As String, Optional ByVal mostrar_exclusivamente_el_menu_si_pantalla_es_pequena As Boolean = False) As String

        Dim s As New StringBuilder

        s.AppendLine("        <div class=""divider mb-4" & If(mostrar_exclusivamente_el_menu_si_pantalla_es_pequena = False, " d-none d-md-block", "") & """></div>")
        s.AppendLine("        <div class=""content mt-0 mb-4" & If(mostrar_exclusivamente_el_menu_si_pantalla_es_pequena = False, " d-none d-md-block", "") & """>")
        ' The user's own name and surname are HTML-encoded because they are user data, unlike the
        ' fixed labels passed through Lang.Translate.
        s.AppendLine("            <h2 class=""ms-2 me-4 float-start"" style=""display: block;"">" & HttpUtility.HtmlEncode(DatosUsuarios(nombre_usuario).nombre_personal) & " " & HttpUtility.HtmlEncode(DatosUsuarios(nombre_usuario).apellidos) & "</h2>")
        s.AppendLine("            <div class=""text-end"" style=""white-space: nowrap;"">")
        s.AppendLine("                <a href=""#"" id=""btn_editar_mi_perfil"" data-menu=""popup-editar-mi-perfil"" class=""btn btn-xs rounded-xl font-600 bg-highlight""><i class=""fa fa-user-edit me-2""></i>" & Lang.Translate("Mi cuenta", idioma) & "</a>")
        s.AppendLine("            </div>")
        s.AppendLine("        </div>")
        s.AppendLine("")
        s.AppendLine("          <div class=""row mb-0"">")
        ' col-12 lets the menu fill a phone screen; the other branch adds d-none so the column
        ' exists only from md upward.
        If mostrar_exclusivamente_el_menu_si_pantalla_es_pequena Then
            s.AppendLine("            <div class=""col-12 col-md-4 col-lg-3"">")
        Else
            s.AppendLine("            <div class=""d-none col-md-4 col-lg-3 d-md-block pe-0"">")
        End If
        s.AppendLine("                <div class=""card card-style"">")
        s.AppendLine("                    <div class=""content mb-1"">")
        s.AppendLine("                        <h2 class=""color-highlight"">" & Lang.Translate("Administración", idioma) & "</h2>")
        s.AppendLine("                        <div class=""list-group list-custom-small list-icon-0"">")

        s.AppendLine("                            <h5 class=""font-600 font-13 opacity-50 mb-n1"">" & Lang.Translate("Dispositivos", idioma) & "</h5>")
        ' The label is written twice: the d-md-none copy never gets the highlight, so on small
        ' screens "estaciones" is not highlighted even when it is the selected option.
        s.AppendLine("                            <a href=""administracion-estaciones.html""><i class=""fa fa-map-marker-alt rounded-sm bg-green-dark""></i><span class=""d-md-none"">" & Lang.Translate("Estaciones", idioma) & "</span><span class=""d-none d-md-inline-block" & If(opcion_seleccionada = "estaciones", " color-highlight", "") & """>" & Lang.Translate("Estaciones", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
        ' Each following link is gated by its own flag on the user record, so a user without that
        ' permission gets no link at all rather than a disabled one.
        If DatosUsuarios(nombre_usuario).SendCommandsEn Then
            s.AppendLine("                            <a href=""administracion-comandos.html""><i class=""fa fa-terminal rounded-sm bg-pink-dark""></i><span" & If(opcion_seleccionada = "comandos", " class=""color-highlight""", "") & ">" & Lang.Translate("Enviar comandos", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
        End If
        s.AppendLine("")
        ' The group heading appears when at least one of its two links will follow, which avoids
        ' an empty heading.
        If DatosUsuarios(nombre_usuario).AdminUsersEn Or DatosUsuarios(nombre_usuario).ResendAlarmsEn Then
            s.AppendLine("                            <h5 class=""font-600 font-13 opacity-50 mt-3 mb-n1"">" & Lang.Translate("Usuarios y roles", idioma) & "</h5>")
        End If
        If DatosUsuarios(nombre_usuario).AdminUsersEn Then
            s.AppendLine("                            <a href=""administracion-usuarios.html""><i class=""fa fa-user rounded-sm bg-blue-dark""></i><span" & If(opcion_seleccionada = "usuarios", " class=""color-highlight""", "") & ">" & Lang.Translate("Gestionar usuarios", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
        End If
        If DatosUsuarios(nombre_usuario).ResendAlarmsEn Then
            s.AppendLine("                            <a href=""administracion-reenvio-alarmas.html""><i class=""fa fa-share rounded-sm bg-mint-light""></i><span" & If(opcion_seleccionada = "reenvio", " class=""color-highlight""", "") & ">" & Lang.Translate("Reenvío de alarmas", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
        End If
        ' The push link depends on app mode rather than on a permission, so in app mode it is
        ' appended even when the heading above was skipped.
        If modo_apps Then
            s.AppendLine("                            <a href=""administracion-configurar-notificaciones-push.html""><i class=""fa fa-bell rounded-sm bg-red-light""></i><span" & If(opcion_seleccionada = "push", " class=""color-highlight""", "") & ">" & Lang.Translate("Notificaciones push", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
        End If
        s.AppendLine("")
        s.AppendLine("                        </div>")
        s.AppendLine("                    </div>")
        s.AppendLine("                </div>")
        s.AppendLine("")
        s.AppendLine("                <div class=""card card-style"">")
        s.AppendLine("                    <div class=""content mb-1"">")
        s.AppendLine("                        <h2 class=""color-highlight"">" & Lang.Translate("Personalización", idioma) & "</h2>")
        s.AppendLine("                        <h5 class=""font-600 font-13 opacity-50"">" & Lang.Translate("Visualización", idioma) & "</h5>")
        ' Both sun and moon icons and both labels are emitted; the show-on-theme-light and
        ' show-on-theme-dark classes leave the client to show the one that matches the active
        ' theme.
        s.AppendLine("                        <a href=""#"" data-toggle-theme>")
        s.AppendLine("                            <div class=""d-flex mb-2"">")
        s.AppendLine("                                <div class=""align-self-center"">")
        s.AppendLine("                                    <i class=""color-icon-gray color-gray-dark font-30 icon-40 text-center fa fa-moon ms-n1 show-on-theme-dark""></i>")
        s.AppendLine("                                    <i class=""color-icon-yellow color-yellow-dark font-30 icon-40 text-center fa fa-sun ms-n1 show-on-theme-light""></i>")
        s.AppendLine("                                </div>")
        s.AppendLine("                                <div class=""align-self-center"">")
        s.AppendLine("                                    <h4 class=""show-on-theme-light ps-1 ms-1 mb-0"">" & Lang.Translate("Claro", idioma) & "</h4>")
        s.AppendLine("                                    <h4 class=""show-on-theme-dark ps-1 ms-1 mb-0"">" & Lang.Translate("Oscuro", idioma) & "</h4>")
        s.AppendLine("                                </div>")
        s.AppendLine("                                <div class=""ms-auto align-self-center mt-n2"">")
        s.AppendLine("                                    <div class=""custom-control small-switch ios-switch me-0 mt-n2"">")
        s.AppendLine("                                        <input data-toggle-theme type=""checkbox"" class=""ios-input"" id=""toggle-dark-home"">")
        s.AppendLine("                                        <label class=""custom-control-label"" for=""toggle-dark-home""></label>")
        s.AppendLine("                                    </div>")
        s.AppendLine("                                </div>")
        s.AppendLine("                            </div>")
        s.AppendLine("                        </a>")
        s.AppendLine("                        <div class=""list-group list-custom-small list-icon-0"">")
        s.AppendLine("                            <h5 class=""font-600 font-13 opacity-50 mb-n1"">" & Lang.Translate("Vista general", idioma) & "</h5>")
        s.AppendLine("                            <a class=""mb-2"" href=""administracion-vista-general.html""><i class=""fa fa-tv rounded-sm bg-dark-dark""></i><span" & If(opcion_seleccionada = "configuracion_vista_general", " class=""color-highlight""", "") & ">" & Lang.Translate("Vista general", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")

        If modo_apps = False Then ' Estas funcionalidades solo están disponibles en la parte web.
            s.AppendLine("                            <h5 class=""font-600 font-13 opacity-50 mb-n1"">" & Lang.Translate("Mapa", idioma) & "</h5>")
            ' Two map links are written and the theme classes show one of them; the dark one also
            ' passes oscuro=true so the map opens in the dark style.
            s.AppendLine("                            <a class=""show-on-theme-light"" href=""map-fullscreen.html?edit=true""><i class=""fa fa-map rounded-sm bg-red-light""></i><span>" & Lang.Translate("Editar mapa", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
            s.AppendLine("                            <a class=""show-on-theme-dark"" href=""map-fullscreen.html?oscuro=true&edit=true""><i class=""fa fa-map rounded-sm bg-red-light""></i><span>" & Lang.Translate("Editar mapa", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
            s.AppendLine("")
        End If

        s.AppendLine("                        </div>")
        s.AppendLine("                    </div>")
        s.AppendLine("                </div>")

        ' The developer card is added only for super users.
        If DatosUsuarios(nombre_usuario).SuperUserEn Then
            s.AppendLine("")
            s.AppendLine("                <div class=""card card-style"">")
            s.AppendLine("                    <div class=""content mb-1"">")
            s.AppendLine("                        <h2 class=""color-highlight"">" & Lang.Translate("Desarrolladores", idioma) & "</h2>")
            s.AppendLine("                        <div class=""list-group list-custom-small list-icon-0"">")
            s.AppendLine("                            <a href=""api_credentials.html""><i class=""fa fa-code rounded-sm bg-teal-dark""></i><span" & If(opcion_seleccionada = "api", " class=""color-highlight""", "") & ">Zeus API</span><i class=""fa fa-angle-right""></i></a>")
            s.AppendLine("                            <a href=""https://www.vendor.example/zeusapi-doc"" target=""_blank"" class=""external-link""><i class=""fa fa-file-code rounded-sm bg-teal-light""></i><span>" & Lang.Translate("Documentación API", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
            s.AppendLine("                        </div>")
            s.AppendLine("                    </div>")
            s.AppendLine("                </div>")
        End If

        s.AppendLine("")
        s.AppendLine("                <div class=""card card-style"">")
        s.AppendLine("                    <div class=""content mb-1 mt-1"">         ")
        s.AppendLine("                        <div class=""list-group list-custom-small list-icon-0"">")
        s.AppendLine("                            <a href=""condiciones-uso.html""><i class=""fa fa-file-alt rounded-sm bg-gray-dark""></i><span" & If(opcion_seleccionada = "condiciones", " class=""color-highlight""", "") & ">" & Lang.Translate("Condiciones uso", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
        s.AppendLine("                        </div>")
        s.AppendLine("                    </div>")
        s.AppendLine("                </div>")

        s.AppendLine("")
        s.AppendLine("                <div class=""card card-style"">")
        s.AppendLine("                    <div class=""content mb-1 mt-1"">         ")
        s.AppendLine("                        <div class=""list-group list-custom-small list-icon-0"">")
        s.AppendLine("                            <a href=""mis-sesiones.html""><i class=""fa fa-users rounded-sm bg-blue-light""></i><span" & If(opcion_seleccionada = "mis_sesiones", " class=""color-highlight""", "") & ">" & Lang.Translate("Sesiones abiertas", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
        s.AppendLine("                        </div>")
        s.AppendLine("                    </div>")
        s.AppendLine("                </div>")

        s.AppendLine("")
        s.AppendLine("                <div class=""card card-style"">")
        s.AppendLine("                    <div class=""content mb-1 mt-1"">         ")
        s.AppendLine("                        <div class=""list-group list-custom-small list-icon-0"">")
        s.AppendLine("                            <a href=""logout.html"" class=""external-link""><i class=""fa fa-sign-out-alt rounded-sm bg-blue-dark""></i><span>" & Lang.Translate("Cerrar sesión", idioma) & "</span><i class=""fa fa-angle-right""></i></a>")
        s.AppendLine("                        </div>")
        s.AppendLine("                    </div>")
        s.AppendLine("                </div>")

        ' Closes the menu column only; the row div opened earlier stays open in the returned
        ' markup, so whatever the caller appends next falls in the same row.
        s.AppendLine("            </div>")

        Return s.ToString
    End Function

    ''' <summary>
    ''' Produces the bare value text for one channel, with no unit or markup: "On"/"Off" for digital
    ''' and output channels, otherwise a number, and a trailing "!" whenever the value is not known
    ''' to be valid.
    ''' </summary>
    Private Function calcular_valor_canal_html_dashboard(ByVal estacion_canal As String, ByVal id_canal As Int16) As String

        Dim texto_valor_canal As String = ""

        Dim valor As Object
        Dim valido As Boolean = True
        ' Stations of model "Sumas" have no stored last value for the channel; theirs is computed
        ' by a separate call.
        If Nemos(estacion_canal).Model = "Sumas" Then
            Try
                ' valido starts True, so it stays True unless this call changes it; an exception
                ' forces 0 and False.
                valor = calcular_ultimo_valor_conocido_estacion_suma(estacion_canal, valido)
            Catch ex As Exception
                valor = 0.0F
                valido = False
            End Try
        Else
            ' If either read throws, the value falls back to 0 and valido is set to False, so a
            ' failed read shows 0 or Off with a "!" mark.
            Try
                valor = Nemos(estacion_canal).Channels_last_known_values.Value(id_canal)
                valido = Nemos(estacion_canal).Channels_last_known_values.ValueIsValid(id_canal)
            Catch ex As Exception
                valor = 0.0F
                valido = False
            End Try
        End If

        ' Both the Sumas and regular paths read the channel type from
        ' Channels_configuration(id_canal), so id_canal must exist in that configuration for
        ' either kind of station.
        If Nemos(estacion_canal).Channels_configuration(id_canal).type = "Digital" Or Nemos(estacion_canal).Channels_configuration(id_canal).type = "Output" Then
            ' Only a value equal to 1 counts as On; 0, any other number or the 0 fallback all give
            ' Off.
            If valor = 1 Then
                texto_valor_canal = "On" & If(valido = False, "!", "")
            Else
                texto_valor_canal = "Off" & If(valido = False, "!", "")
            End If
        Else
            ' DirectCast needs valor boxed as a Single, which the 0.0F fallback meets. The es-ES
            ' culture writes a comma decimal separator and "0.###" keeps at most three decimals
            ' without trailing zeros, so 12.3456 becomes "12,346" and 5.0 becomes "5".
            texto_valor_canal = DirectCast(valor, Single).ToString("0.###", New CultureInfo("es-ES")) & If(valido = False, "!", "")
        End If

        Return texto_valor_canal

    End Function

    ''' <summary>
    ''' Returns one channel row as an HTML string: a coloured dot, the channel label, and the value
    ''' with its unit. indice_color_por_defecto is read and advanced here so that consecutive
    ''' uncoloured channels get different palette colours; CodigoIdioma selects the language of the
    ''' channel name.
    ''' </summary>
    Private Function Dashboard_ObtenerValorCanalHtml(ByVal estacion_canal As String, ByVal id_canal As Int16, ByVal modo_oscuro As Boolean, ByVal modo_movil As Boolean, ByRef indice_color_por_defecto As Int16, ByRef CodigoIdioma As Int16)

        Dim texto_valor_canal = calcular_valor_canal_html_dashboard(estacion_canal, id_canal)

        Dim color As String = ""

        ' A Sumas station takes its colour from channel 20's configuration whatever id_canal is,
        ' falls back to red, and never advances the palette index.
        If Nemos(estacion_canal).Model = "Sumas" Then
            Dim color_calculado As String = ""
            If Nemos(estacion_canal).Channels_configuration(20).GraphCOLOR <> "" Then
                color_calculado = Nemos(estacion_canal).Channels_configuration(20).GraphCOLOR
                ' Pure yellow is hard to read on a light background, so it is swapped for #FFC800;
                ' only the all-upper and all-lower spellings match, so a mixed-case "#FfFf00" is
                ' left as is.
                If modo_oscuro = False Then color_calculado = color_calculado.Replace("#FFFF00", "#FFC800").Replace("#ffff00", "#FFC800")
            Else
                color_calculado = "#FF0000"
            End If
            color = color_calculado
        Else
            ' The fourth entry follows the same rule, bright yellow in dark mode and #FFC800 in
            ' light mode; the palette holds 16 colours.
            Dim colores_por_defecto As String() = New String() {"#FF0000", "#32CD32", "#FF8C00", If(modo_oscuro, "#FFFF00", "#FFC800"), "#3088EA", "#FF40FF", "#BFCFE1", "#0FFFBE", "#8878EB", "#009492", "#FF404B", "#70B3EF", "#FF3D78", "#FFA04D", "#5BF87E", "#E3D848"}
            If Nemos(estacion_canal).Channels_configuration(id_canal).GraphCOLOR <> "" Then
                color = Nemos(estacion_canal).Channels_configuration(id_canal).GraphCOLOR
                If modo_oscuro = False Then color = color.Replace("#FFFF00", "#FFC800").Replace("#ffff00", "#FFC800")
            Else
                ' Mod wraps the index around the palette: with index 17, 17 Mod 16 = 1 selects
                ' "#32CD32", and the caller's counter becomes 18 for the next uncoloured channel.
                color = colores_por_defecto(indice_color_por_defecto Mod colores_por_defecto.Length)
                indice_color_por_defecto = indice_color_por_defecto + 1
            End If
        End If

        Dim descripcion_canal = ""
        ' A Sumas row is labelled with the station's alias instead of a channel name.
        If Nemos(estacion_canal).Model = "Sumas" Then
            descripcion_canal = Nemos(estacion_canal).nombre_alias
        Else
            ' The replacement runs before the 32-character cut, so a name starting
            ' "MODBUS_EXPANSION" keeps nine more characters of its text.
            descripcion_canal = Left(Nemos(estacion_canal).Channels_configuration(id_canal).Name(True, CodigoIdioma).Replace("MODBUS_EXPANSION", "MB_EXPN"), 32)
        End If

        ' The mobile row is a link to the station's synoptics page, with the station name
        ' URL-encoded in UTF-8 for the query string.
        If modo_movil = True Then
            ' Spaces become &nbsp; only after HTML encoding, so the entities are not encoded
            ' again. The value span class joins the station id and channel number with four
            ' underscores; anything that locates these spans must build the same pattern.
            Return "<a href=""synoptics.html?estacion=" & HttpUtility.UrlEncode(estacion_canal, Encoding.UTF8) & """><h5 class=""font-15 px-1"" style=""white-space: nowrap;""><i class=""fa fa-circle me-2"" style=""color: " & HttpUtility.HtmlAttributeEncode(color) & "; transform:translateY(14px) !important;""></i> <span style=""font-weight:400 !important;white-space: nowrap;width: 77%;text-overflow: ellipsis;overflow: hidden;display: inline-block;line-height: 1.2;"">" & HttpUtility.HtmlEncode(descripcion_canal).Replace(" ", "&nbsp;") & "</span><br/><span style=""margin-left:26px;"" class=""contiene_valor_canal_" & Maps_obtener_id_estacion_a_partir_de_nombre_original(estacion_canal) & "____" & id_canal & """>" & texto_valor_canal & "</span>&nbsp;<span>" & HttpUtility.HtmlEncode(Nemos(estacion_canal).Channels_configuration(id_canal).unit) & "</span></h5></a>"
        Else
            ' The desktop row is a flex line with the dot, the label and the value pushed to the
            ' right by ms-auto. The value span carries the same class as in the mobile branch, so
            ' it can be found by the same name in either layout.
            Return "                        <div class=""d-flex mb-1"">
                            <div class=""align-self-center"">
                                <i class=""fa fa-circle me-2"" style=""color: " & HttpUtility.HtmlAttributeEncode(color) & ";""></i>
                            </div>
                            <div class=""align-self-center"">
                                <h2 class=""font-15 line-height-s mt-1 mb-1"">" & HttpUtility.HtmlEncode(descripcion_canal).Replace(" ", "&nbsp;") & "</h2>
                            </div>
                            <div class=""ms-auto ps-3 align-self-center text-center"">
                                <h2 class=""font-15 mb-0""><span class=""contiene_valor_canal_" & Maps_obtener_id_estacion_a_partir_de_nombre_original(estacion_canal) & "____" & id_canal & """>" & texto_valor_canal & "</span>&nbsp;" & HttpUtility.HtmlEncode(Nemos(estacion_canal).Channels_configuration(id_canal).unit) & "</h2>
                            </div>
                        </div>
"
        End If


    End Function

End Module
