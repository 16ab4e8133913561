' Turns one synoptic-diagram object into an HTML fragment for the web view, choosing the markup by
' the object's exact runtime type. objeto_sinoptico_a_html usually wraps everything in an
' absolutely positioned div built from the object's position, size, colour and initial visibility.
' It then adds type-specific inner markup: a level bar, a clickable button, a weekly
' relay-schedule editor, text or value labels, property read-outs, or a fallback image. Strings
' placed inside inline JavaScript handlers pass through cadena_js_en_atributo. The inner elements
' get ids derived from the object's Name, such as _label, _image and _filledzone.
Imports System.Drawing
Imports System.Text
Imports System.Web
Imports System.Globalization
Imports MySqlConnector
Imports System.IO
Imports Newtonsoft.Json

Partial Module ZeusWeb
#Region "DIGITALZEUSPLAN"
    ''' <summary>
    ''' Builds the HTML with a StringBuilder. tiene_algun_tag only matters in the image fallback,
    ''' where it suppresses the colour suffix. When no_encapsular_en_div is True, the outer
    ''' positioned div is omitted. For the four Propiedad types, the inner alignment div is omitted
    ''' as well, so only the bare span or image is returned.
    ''' </summary>
    Public Function objeto_sinoptico_a_html(ByRef objeto_sinoptico As TransPicBox, tiene_algun_tag As Boolean, Optional no_encapsular_en_div As Boolean = False) As String
        Dim salida_html As New StringBuilder
        If Not no_encapsular_en_div Then
            ' The outer div's content width and height subtract the border that the type draws:
            ' 1px left plus 3px right for Boton, and 1px on each side for IndicadorNivel. For
            ' example, a Boton with ancho 100 gets width 96, which with its 1px and 3px borders
            ' occupies 100px. Only Boton gets an onclick handler, carrying its name, command,
            ' target view and URL as JS strings. Rele_programable keeps overflow visible and uses
            ' a fixed light-grey background.
            salida_html.AppendLine("<div" & If(objeto_sinoptico.GetType Is GetType(Boton), " onclick=""ejecutarBoton('" & cadena_js_en_atributo(objeto_sinoptico.Name) & "', '" & cadena_js_en_atributo(CType(objeto_sinoptico, Boton).comando) & "','" & cadena_js_en_atributo(CStr(CType(objeto_sinoptico, Boton).ir_a_vista)) & "','" & cadena_js_en_atributo(CStr(CType(objeto_sinoptico, Boton).ir_a_URL)) & "');""", "") & " id=""" & objeto_sinoptico.Name & """ style=""background-color: " & If(objeto_sinoptico.GetType Is GetType(Rele_programable), "#F0F0F0", Drawing.ColorTranslator.ToHtml(objeto_sinoptico.color_fondo)) & "; position: absolute; top: " & objeto_sinoptico.posicion_y & "px; left: " & objeto_sinoptico.posicion_x & "px; width: " & objeto_sinoptico.ancho - If(objeto_sinoptico.GetType Is GetType(Boton), 4, If(objeto_sinoptico.GetType Is GetType(IndicadorNivel), 2, 0)) & "px; height: " & objeto_sinoptico.alto - If(objeto_sinoptico.GetType Is GetType(Boton), 4, If(objeto_sinoptico.GetType Is GetType(IndicadorNivel), 2, 0)) & "px; " & If(objeto_sinoptico.GetType IsNot GetType(Rele_programable), "overflow-x: hidden; overflow-y: hidden;", "") & " white-space: nowrap;" & If(objeto_sinoptico.GetType Is GetType(Boton), If(objeto_sinoptico.color_fondo <> Color.Transparent, " border-style: solid solid solid solid; border-top-width: 1px; border-right-width: 3px; border-bottom-width: 3px; border-left-width: 1px; border-color: gray;border-radius: 5px;", "") & " cursor: pointer;", "") & If(objeto_sinoptico.GetType Is GetType(Rele_programable), " border: 1px solid #878787;border-radius:5px;", "") & If(objeto_sinoptico.GetType Is GetType(Valor), " border-radius:5px;", "") & If(objeto_sinoptico.GetType Is GetType(IndicadorNivel), " border: 1px solid gray;", "") & " visibility: " & If(objeto_sinoptico.estado__inicial_visible, "visible", "hidden") & ";"">")
        End If
        ' Type checks use GetType Is, an exact match, so a subclass of any listed type falls
        ' through to the image branch at the end.
        If objeto_sinoptico.GetType Is GetType(IndicadorNivel) Then
            ' For a vertical bar, the empty zone sits on top at alto - 1 and the filled zone is
            ' 1px below it, so together they fill alto. The filled zone starts at 1px.
            If CType(objeto_sinoptico, IndicadorNivel).m_orientacion = "vertical" Then
                salida_html.AppendLine("<div id=""" & objeto_sinoptico.Name & "_nonfilledzone"" style=""height: " & objeto_sinoptico.alto - 1 & "px; width: " & objeto_sinoptico.ancho & "px; overflow: hidden;"">&nbsp;</div>")
                ' The colour name "original" maps to blue for the fill and "green" maps to
                ' LimeGreen. Other types map "original" to black instead.
                salida_html.AppendLine("<div id=""" & objeto_sinoptico.Name & "_filledzone"" style=""height: 1px; width: " & objeto_sinoptico.ancho & "px; overflow: hidden; background-color: " & objeto_sinoptico.m_color_estado_inicial.Replace("original", "blue").Replace("green", "LimeGreen") & ";"">&nbsp;</div>")
            Else
                ' For a horizontal bar, both zones float left: a 1px filled zone followed by an
                ' empty zone of ancho - 1. Their widths add up to ancho.
                salida_html.AppendLine("<div id=""" & objeto_sinoptico.Name & "_filledzone"" style=""float:left; height: " & objeto_sinoptico.alto & "px; width: 1px; overflow: hidden; background-color: " & objeto_sinoptico.m_color_estado_inicial.Replace("original", "blue").Replace("green", "LimeGreen") & ";"">&nbsp;</div>")
                salida_html.AppendLine("<div id=""" & objeto_sinoptico.Name & "_nonfilledzone"" style=""float:left; height: " & objeto_sinoptico.alto & "px; width: " & objeto_sinoptico.ancho - 1 & "px; overflow: hidden;"">&nbsp;</div>")
            End If
        ElseIf objeto_sinoptico.GetType Is GetType(Boton) Then
            ' Setting line-height equal to the height, alto - 2, centres the single line of label
            ' text vertically.
            salida_html.AppendLine("<div style=""height: " & objeto_sinoptico.alto - 2 & "px; line-height: " & objeto_sinoptico.alto - 2 & "px; text-align: center;"">")
            ' The button text is HTML-encoded before insertion. A hidden wait-icon container
            ' follows the label so it can be shown beside the text.
            salida_html.AppendLine("<span id=""" & objeto_sinoptico.Name & "_label"" style=""font-size:" & CType(objeto_sinoptico, Boton).m_tamaño_texto & "pt; font-weight: bold; font-family:Arial; color:" & objeto_sinoptico.m_color_estado_inicial.Replace("original", "black").Replace("green", "LimeGreen") & ";"">" & HttpUtility.HtmlEncode(CStr(CType(objeto_sinoptico, Boton).texto)) & "</span><div id=""" & objeto_sinoptico.Name & "_contenedor_imagen_espera"" style=""display:none;"">&nbsp;<img src='images/iconos/espera_comando.gif'/></div>")
            salida_html.AppendLine("</div>")
        ElseIf objeto_sinoptico.GetType Is GetType(Rele_programable) Then
            ' numero_1er_canal is only set in "salidas consecutivas" mode, where it is read from
            ' the object's Tag through Val. Otherwise it stays 0.
            Dim numero_1er_canal As Short = 0
            If CType(objeto_sinoptico, Rele_programable).m_tipo_periodos = Lang.Translate("salidas consecutivas", 2) Then numero_1er_canal = Val(CType(objeto_sinoptico, Rele_programable).Tag)
            ' Emits the header: a 35px title, a "Guardar" button that calls editarReleProgramable
            ' with the name and output, a hidden wait icon, and a hidden "habilitado" checkbox.
            ' That checkbox calls marcarDiaSemana with day index 7, one past the seven weekdays 0
            ' to 6. Its state value is inverted relative to the day boxes: checked sends 0,
            ' unchecked sends 1.
            salida_html.AppendLine("<div id=""" & objeto_sinoptico.Name & "_label"" style=""height: 35px; line-height: 35px; display:block; text-align: center; background-color: " & ColorTranslator.ToHtml(objeto_sinoptico.color_fondo) & "; font-size:" & CType(objeto_sinoptico, Rele_programable).m_tamaño_texto & "pt; font-weight: bold; font-family:Arial; color:" & objeto_sinoptico.m_color_estado_inicial.Replace("original", "black").Replace("green", "LimeGreen") & ";"">" & HttpUtility.HtmlEncode(CStr(CType(objeto_sinoptico, Rele_programable).texto)) & "</div><input id=""" & objeto_sinoptico.Name & "_boton""  type=""submit"" value=""Guardar"" style=""float:right; margin:10px;"" onclick=""editarReleProgramable('" & cadena_js_en_atributo(objeto_sinoptico.Name) & "', " & CType(objeto_sinoptico, Rele_programable).salida & ");"" /><div id=""" & objeto_sinoptico.Name & "_contenedor_imagen_espera"" style=""visibility:hidden; float:right; margin-top:10px;"">&nbsp;<img src='images/iconos/espera_comando.gif'/></div><div id=""" & objeto_sinoptico.Name & "_contenedor_check""  style=""display:none; float:left; margin:10px; font-size:9pt; font-weight: bold; font-family:Arial; color:black;""><input type=""checkbox"" value=""None"" onclick=""marcarDiaSemana('" & CType(objeto_sinoptico, Rele_programable).salida & "', " & If(CType(objeto_sinoptico, Rele_programable).m_tipo_periodos = Lang.Translate("salidas consecutivas", 2), numero_1er_canal, 0) & ", " & 7 & ", (this.checked ? 0 : 1));"" id=""" & objeto_sinoptico.Name & "_check_habilitado"" /><div id=""" & objeto_sinoptico.Name & "_label_habilitado"" style=""display:inline;"">habilitado</div></div>")
            ' Everything below the header goes into a region 78px shorter than the object, which
            ' scrolls vertically when the period rows do not fit.
            salida_html.AppendLine("<div style=""height: " & objeto_sinoptico.alto - 78 & "px; width: " & objeto_sinoptico.ancho & "px; overflow: hidden auto; vertical-align: middle; text-align: center;"">")
            Dim posicion_canal_actual As Integer
            Dim posicion_canal_seleccionado As Integer = 0
            ' Finds the index of this relay's output in the shared list of possible relay
            ' channels, comparing numerically through Val. If nothing matches, the index stays 0.
            For i As Integer = 0 To Rele_programable.lista_canales_posibles_relays.Count - 1
                If Val(Rele_programable.lista_canales_posibles_relays(i)) = Val(CType(objeto_sinoptico, Rele_programable).salida) Then
                    posicion_canal_seleccionado = i
                    Exit For
                End If
            Next
            ' In consecutive mode, the loop starts at -1 to add one extra row for the shared start
            ' time and weekdays, then one row per period. In the other mode, each period from 0
            ' gets its own full row.
            For posicion_canal_actual = If(CType(objeto_sinoptico, Rele_programable).m_tipo_periodos = Lang.Translate("salidas consecutivas", 2), -1, 0) To CType(objeto_sinoptico, Rele_programable).numero_periodos - 1
                ' Consecutive mode uses a 65px row for index -1 and compact 32px table rows for
                ' the channels. Those channel rows are 10px narrower and right-padded. The other
                ' mode uses 80px rows. In every case the rows are grey blocks with 9px side
                ' margins.
                salida_html.AppendLine("<div style=""height: " & If(CType(objeto_sinoptico, Rele_programable).m_tipo_periodos <> Lang.Translate("salidas consecutivas", 2), 80, If(posicion_canal_actual = -1, 65, 32)) & "px; width: " & objeto_sinoptico.ancho - If(CType(objeto_sinoptico, Rele_programable).m_tipo_periodos <> Lang.Translate("salidas consecutivas", 2) OrElse posicion_canal_actual = -1, 18, 28) & "px;" & If(CType(objeto_sinoptico, Rele_programable).m_tipo_periodos <> Lang.Translate("salidas consecutivas", 2) OrElse posicion_canal_actual = -1, " display:block; text-align: center;", " display:table; justify-items: center;align-content: stretch;justify-content: space-evenly;align-items: baseline; text-align: right;") & " margin: 0px 9px 10px 9px;" & If(CType(objeto_sinoptico, Rele_programable).m_tipo_periodos <> Lang.Translate("salidas consecutivas", 2) OrElse posicion_canal_actual = -1, "", " padding-right: 10px;") & " background-color: " & ColorTranslator.ToHtml(Drawing.Color.Gainsboro) & "; font-size:9pt; font-weight: bold; font-family:Arial; color:black;"">")
                If CType(objeto_sinoptico, Rele_programable).m_tipo_periodos = Lang.Translate("salidas consecutivas", 2) Then
                    ' The -1 row holds the hour input, limited to 0–23 by comprobarInputNumero,
                    ' and the minute input, limited to 0–59. Both start at "00" and have ids
                    ' ending in "_-1".
                    If posicion_canal_actual = -1 Then
                        salida_html.AppendLine("  <div id=""" & objeto_sinoptico.Name & "_labelactivaralas_" & posicion_canal_actual & """ style=""display: inline-block; text-align: center; height: 32px; line-height: 32px; font-size:9pt; font-weight: bold; font-family:Arial; color:black;"">Activar a las</div>&nbsp;<input type=""text"" onkeyup=""comprobarInputNumero('" & objeto_sinoptico.Name & "_fecha_hora_" & posicion_canal_actual & "',0,23)"" id=""" & objeto_sinoptico.Name & "_fecha_hora_" & posicion_canal_actual & """ style=""width:18px; text-align:center;"" maxlength=""2"" value=""00"" />&nbsp;:&nbsp;<input type=""text"" onkeyup=""comprobarInputNumero('" & objeto_sinoptico.Name & "_fecha_minuto_" & posicion_canal_actual & "',0,59)"" id=""" & objeto_sinoptico.Name & "_fecha_minuto_" & posicion_canal_actual & """ style=""width:18px; text-align:center;"" maxlength=""2"" value=""00"" />")
                    Else
                        ' Each channel row labels a channel found by stepping forward from the
                        ' selected position in the shared list. For example, with the list
                        ' {"1","2","3","4"} and output 2, the selected index is 1, so rows 0 and 1
                        ' show CHANNEL 2 and CHANNEL 3. Each row has a duration input in minutes,
                        ' limited to 0–999.
                        salida_html.AppendLine("  <div id=""" & objeto_sinoptico.Name & "_labeldurante_" & posicion_canal_actual & """ style=""display: table-cell; padding-left:20px; text-align: left; height: 32px; line-height: 32px; font-size:9pt; font-weight: bold; font-family:Arial; color:black;"">CHANNEL " & Val(Rele_programable.lista_canales_posibles_relays(posicion_canal_seleccionado + posicion_canal_actual)) & " </div>&nbsp;<input type=""text"" onkeyup=""comprobarInputNumero('" & objeto_sinoptico.Name & "_duracion_" & posicion_canal_actual & "',0,999)"" id=""" & objeto_sinoptico.Name & "_duracion_" & posicion_canal_actual & """ style=""width:30px; text-align:center;"" value=""0"" />&nbsp;<div id=""" & objeto_sinoptico.Name & "_labelmin_" & posicion_canal_actual & """ style=""display: inline-block; text-align: center; height: 32px; line-height: 32px; font-size:9pt; font-weight: bold; font-family:Arial; color:black;"">min</div>")
                    End If
                Else
                    ' In the non-consecutive mode, every period row combines its own start hour
                    ' and minute with a duration in minutes. All inputs carry the period index in
                    ' their ids.
                    salida_html.AppendLine("  <div id=""" & objeto_sinoptico.Name & "_labelactivaralas_" & posicion_canal_actual & """ style=""display: inline-block; text-align: center; height: 40px; line-height: 35px; font-size:9pt; font-weight: bold; font-family:Arial; color:black;"">Activar a las</div>&nbsp;<input type=""text"" onkeyup=""comprobarInputNumero('" & objeto_sinoptico.Name & "_fecha_hora_" & posicion_canal_actual & "',0,23)"" id=""" & objeto_sinoptico.Name & "_fecha_hora_" & posicion_canal_actual & """ style=""width:18px; text-align:center;"" maxlength=""2"" value=""00"" />&nbsp;:&nbsp;<input type=""text"" onkeyup=""comprobarInputNumero('" & objeto_sinoptico.Name & "_fecha_minuto_" & posicion_canal_actual & "',0,59)"" id=""" & objeto_sinoptico.Name & "_fecha_minuto_" & posicion_canal_actual & """ style=""width:18px; text-align:center;"" maxlength=""2"" value=""00"" />&nbsp;<div id=""" & objeto_sinoptico.Name & "_labeldurante_" & posicion_canal_actual & """ style=""display: inline-block; text-align: center; height: 40px; line-height: 35px; font-size:9pt; font-weight: bold; font-family:Arial; color:black;"">durante</div>&nbsp;<input type=""text"" onkeyup=""comprobarInputNumero('" & objeto_sinoptico.Name & "_duracion_" & posicion_canal_actual & "',0,999)"" id=""" & objeto_sinoptico.Name & "_duracion_" & posicion_canal_actual & """ style=""width:30px; text-align:center;"" value=""0"" />&nbsp;<div id=""" & objeto_sinoptico.Name & "_labelmin_" & posicion_canal_actual & """ style=""display: inline-block; text-align: center; height: 40px; line-height: 35px; font-size:9pt; font-weight: bold; font-family:Arial; color:black;"">min</div>")
                End If
                ' Weekday checkboxes appear once for the start row in consecutive mode, and on
                ' every row in the other mode.
                If CType(objeto_sinoptico, Rele_programable).m_tipo_periodos <> Lang.Translate("salidas consecutivas", 2) OrElse posicion_canal_actual = -1 Then
                    ' The 240px centred container holds the seven 32px day cells, which take
                    ' 224px, on one line.
                    salida_html.AppendLine("  <div style=""width: 240px; margin: 0 auto;"">")
                    Dim dia_actual As Short = 0
                    ' The day index counts 0 to 6 in the order of this array, Monday first, and is
                    ' what marcarDiaSemana receives.
                    For Each dia_semana In New String() {"Lun", "Ma", "Mie", "Jue", "Vie", "Sab", "Dom"}
                        salida_html.AppendLine("    <div style=""height: 35px; width: 32px; float: left; text-align: center; font-size:9pt; font-weight: bold; font-family:Arial; color:black;"">")
                        ' In the -1 row, the channel argument is numero_1er_canal; in all other
                        ' rows it is the period index. Checked sends 1 and unchecked sends 0. Ids
                        ' follow Name_check + day + _ + row, for example "<name>_checkLun_-1".
                        salida_html.AppendLine("      <input type=""checkbox"" value=""None"" onclick=""marcarDiaSemana('" & CType(objeto_sinoptico, Rele_programable).salida & "', " & If(posicion_canal_actual = -1, numero_1er_canal, posicion_canal_actual) & ", " & dia_actual & ", (this.checked ? 1 : 0));"" id=""" & objeto_sinoptico.Name & "_check" & dia_semana & "_" & posicion_canal_actual & """ />")
                        salida_html.AppendLine("      <div id=""" & objeto_sinoptico.Name & "_label" & dia_semana & "_" & posicion_canal_actual & """ style=""width: 32px;"">" & dia_semana & "</div>")
                        salida_html.AppendLine("    </div>")
                        dia_actual += 1
                    Next
                    salida_html.AppendLine("  </div>")
                End If
                salida_html.AppendLine("</div>")
            Next
            salida_html.AppendLine("</div>")
        ElseIf objeto_sinoptico.GetType Is GetType(Texto) Then
            ' Uses the object's own alignment for text-align and centres vertically with a
            ' line-height equal to alto. The text is HTML-encoded.
            salida_html.AppendLine("<div style=""height: " & objeto_sinoptico.alto & "px; line-height: " & objeto_sinoptico.alto & "px; text-align: " & CType(objeto_sinoptico, Texto).m_alineacion & ";"">")
            salida_html.AppendLine("<span id=""" & objeto_sinoptico.Name & "_label"" style=""font-size:" & CType(objeto_sinoptico, Texto).m_tamaño_texto & "pt; font-weight: bold; font-family:Arial; color:" & objeto_sinoptico.m_color_estado_inicial.Replace("original", "black").Replace("green", "LimeGreen") & ";"">" & HttpUtility.HtmlEncode(CStr(CType(objeto_sinoptico, Texto).texto)) & "</span>")
            salida_html.AppendLine("</div>")
        ElseIf objeto_sinoptico.GetType Is GetType(Valor) Then
            salida_html.AppendLine("<div style=""height: " & objeto_sinoptico.alto & "px; line-height: " & objeto_sinoptico.alto & "px; text-align: " & CType(objeto_sinoptico, Valor).m_alineacion & ";"">")
            ' The value label starts as a non-breaking space. This method only sets its id, size
            ' and colour.
            salida_html.AppendLine("<span id=""" & objeto_sinoptico.Name & "_label"" style=""font-size:" & CType(objeto_sinoptico, Valor).m_tamaño_texto & "pt; font-weight: bold; font-family:Arial; color:" & objeto_sinoptico.m_color_estado_inicial.Replace("original", "black").Replace("green", "LimeGreen") & ";"">&nbsp;</span>")
            salida_html.AppendLine("</div>")
        ElseIf objeto_sinoptico.GetType Is GetType(PropiedadNombreEquipo) Then
            ' Here the inner div depends on the wrapping flag, so an unwrapped call yields just
            ' the span.
            If Not no_encapsular_en_div Then salida_html.AppendLine("<div style=""height: " & objeto_sinoptico.alto & "px; line-height: " & objeto_sinoptico.alto & "px; text-align: " & CType(objeto_sinoptico, PropiedadNombreEquipo).m_alineacion & ";"">")
            salida_html.AppendLine("<span id=""" & objeto_sinoptico.Name & "_label"" style=""font-size:" & CType(objeto_sinoptico, PropiedadNombreEquipo).m_tamaño_texto & "pt; font-weight: bold; font-family:Arial; color:" & objeto_sinoptico.m_color_estado_inicial.Replace("original", "black").Replace("green", "LimeGreen") & ";"">&nbsp;</span>")
            If Not no_encapsular_en_div Then salida_html.AppendLine("</div>")
        ElseIf objeto_sinoptico.GetType Is GetType(PropiedadFechaActualizacion) Then
            If Not no_encapsular_en_div Then salida_html.AppendLine("<div style=""height: " & objeto_sinoptico.alto & "px; line-height: " & objeto_sinoptico.alto & "px; text-align: " & CType(objeto_sinoptico, PropiedadFechaActualizacion).m_alineacion & ";"">")
            ' Unlike the other labels, this one and the supply-voltage label are not bold.
            salida_html.AppendLine("<span id=""" & objeto_sinoptico.Name & "_label"" style=""font-size:" & CType(objeto_sinoptico, PropiedadFechaActualizacion).m_tamaño_texto & "pt; font-family:Arial; color:" & objeto_sinoptico.m_color_estado_inicial.Replace("original", "black").Replace("green", "LimeGreen") & ";"">&nbsp;</span>")
            If Not no_encapsular_en_div Then salida_html.AppendLine("</div>")
        ElseIf objeto_sinoptico.GetType Is GetType(PropiedadTensionAlimentacion) Then
            If Not no_encapsular_en_div Then salida_html.AppendLine("<div style=""height: " & objeto_sinoptico.alto & "px; line-height: " & objeto_sinoptico.alto & "px; text-align: " & CType(objeto_sinoptico, PropiedadTensionAlimentacion).m_alineacion & ";"">")
            ' The supply-voltage read-out always starts with the same fixed 22×11 battery icon,
            ' placed before its empty label.
            salida_html.AppendLine("<img alt=""" & objeto_sinoptico.Name & """ id=""" & objeto_sinoptico.Name & "_image"" src=""maps/imagenes_puntos/vbat_treal.png"" width=""22"" height=""11"" style=""vertical-align:middle; margin: 0px 0px 0px 6px;"" />")
            salida_html.AppendLine("<span id=""" & objeto_sinoptico.Name & "_label"" style=""font-size:" & CType(objeto_sinoptico, PropiedadTensionAlimentacion).m_tamaño_texto & "pt; font-family:Arial; color:" & objeto_sinoptico.m_color_estado_inicial.Replace("original", "black").Replace("green", "LimeGreen") & ";"">&nbsp;</span>")
            If Not no_encapsular_en_div Then salida_html.AppendLine("</div>")
        ElseIf objeto_sinoptico.GetType Is GetType(PropiedadRSSI) Then
            ' Centres the block on its container by placing its corner at 50%/50% and pulling it
            ' back with negative top and left margins.
            If Not no_encapsular_en_div Then salida_html.AppendLine("<div style=""position: absolute; left: 50%; top: 50%; margin: -13px 0px 0px -12px;"">")
            salida_html.AppendLine("<img alt=""" & objeto_sinoptico.Name & """ id=""" & objeto_sinoptico.Name & "_image"" src=""images/iconos/cobertura/5.png"" width=""21"" height=""16"" style=""margin: 0px 0px 0px 4px;"" />")
            ' The signal icon and the "RSSI:32" text are fixed initial content, emitted the same
            ' way for every object of this type.
            salida_html.AppendLine("<br/><span id=""" & objeto_sinoptico.Name & "_label"" style=""font-size:7pt; font-family:Arial; color:" & objeto_sinoptico.m_color_estado_inicial.Replace("original", "black").Replace("green", "LimeGreen") & ";"">RSSI:32</span>")
            If Not no_encapsular_en_div Then salida_html.AppendLine("</div>")
        Else
            ' Builds the image path by inserting suffixes before the Tag's extension. The colour
            ' suffix is skipped when tiene_algun_tag is set or the colour is "original", and
            ' LimeGreen is written back as "green". The rotation suffix uses the invariant
            ' round-trip format. For example, Tag "maps/v.png" with colour "red" and angle 90
            ' gives "maps/v__colorize__red__rotate__90.png".
            salida_html.AppendLine("<img alt=""" & objeto_sinoptico.Name & """ id=""" & objeto_sinoptico.Name & "_image"" src=""" + objeto_sinoptico.Tag.Replace(Path.GetExtension(objeto_sinoptico.Tag), (If(tiene_algun_tag OrElse objeto_sinoptico.m_color_estado_inicial = "original", "", "__colorize__" & objeto_sinoptico.m_color_estado_inicial.Replace("LimeGreen", "green")) & If(objeto_sinoptico.angulo_rotacion <> 0, "__rotate__" & objeto_sinoptico.angulo_rotacion.ToString("R", CultureInfo.InvariantCulture).Replace(",", "."), "") & Path.GetExtension(objeto_sinoptico.Tag))) + """ width=""" + CStr(objeto_sinoptico.ancho) + """ height=""" + CStr(objeto_sinoptico.alto) + """ />")
        End If
        ' Closes the outer div only when it was opened at the start, keeping the fragment balanced
        ' in both modes.
        If Not no_encapsular_en_div Then salida_html.AppendLine("</div>")
        Return salida_html.ToString
    End Function

    ''' <summary>
    ''' Encodes for JavaScript string syntax first and then for the HTML attribute. The order
    ''' matters because the browser decodes the attribute before it parses the script, so each layer
    ''' is undone in turn and quotes or backslashes in the value cannot break out of the quoted
    ''' argument.
    ''' </summary>
    Private Function cadena_js_en_atributo(valor As String) As String
        Return HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(valor))
    End Function
#End Region
End Module
