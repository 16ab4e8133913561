' Builds the HTML shown in a station's map popup, reading station data from the shared
' Globales.Nemos dictionary, which is keyed by station name. Maps_ObtenerValoresHtml lays out the
' station's ZEUSDEFVIEW channels in one or two columns, then adds a battery line, the age of the
' last values and a row of action buttons. Each channel is rendered by Maps_ObtenerValorCanalHtml,
' which in turn calls calcular_ultimo_valor_conocido_estacion_suma for "Sumas" stations. The two
' name/id functions convert station names to and from a form safe for the map using
' conversion_caracteres_a_maps. EscalaIgualAOtra compares a scale against the module-level
' miEscalaAux.
Imports System.Web
Imports System.Web.Http
Imports System.Web.Http.Cors
Imports System.Security.Policy
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text.Encoding
Imports System.Net.Http
Imports System.Net.Http.Formatting
Imports Twilio.Types
Imports Twilio.Rest.Api.V2010.Account
Imports iTextSharp.text
Imports System.Runtime.CompilerServices
Imports Twilio
Imports System.Globalization
Imports System.Reflection

Partial Module ZeusWeb

    ''' <summary>
    ''' Applies every pair of conversion_caracteres_a_maps in enumeration order, replacing each key
    ''' (with backslashes stripped, so a key written as \' matches a bare ') by its value. Later
    ''' pairs see the output of earlier ones, so the order of the pairs matters.
    ''' </summary>
    Function Maps_obtener_id_estacion_a_partir_de_nombre_original(ByVal Nombre_Estacion As String) As String
        'elimino los caracteres conflictivos para maps
        Dim Nombre_Estacion_Para_Maps As String = Nombre_Estacion
        For Each pair As KeyValuePair(Of String, String) In conversion_caracteres_a_maps
            Nombre_Estacion_Para_Maps = Replace(Nombre_Estacion_Para_Maps, pair.Key.Replace("\", ""), pair.Value)
        Next
        Return Nombre_Estacion_Para_Maps
    End Function

    ''' <summary>
    ''' Reverses the substitution by replacing each value back with its backslash-stripped key. The
    ''' result matches the original name only when the name held no text equal to a value and no two
    ''' replacements overlap.
    ''' </summary>
    Function Maps_obtener_nombre_original_a_partir_de_id_estacion(ByVal id_estacion As String) As String
        Dim nombre_estacion_original As String = id_estacion
        For Each pair As KeyValuePair(Of String, String) In conversion_caracteres_a_maps
            nombre_estacion_original = Replace(nombre_estacion_original, pair.Value, pair.Key.Replace("\", ""))
        Next
        Return nombre_estacion_original
    End Function

    ''' <summary>
    ''' Returns the popup HTML for Estacion. The station must exist in Globales.Nemos and have a
    ''' ZEUSDEFVIEW view, or the lookups throw. When ModoZeusWeb is False, diccionario_num_alarmas
    ''' must also contain Estacion.
    ''' </summary>
    Function Maps_ObtenerValoresHtml(ByRef Estacion As String, ByRef diccionario_num_alarmas As Dictionary(Of String, Integer), ByVal ModoZeusWeb As Boolean, ByVal HistorEn As Boolean, ByVal GraphEn As Boolean, ByVal RealTEn As Boolean, ByVal SendSMSEn As Boolean, ByVal idioma As Short, ByVal modo_oscuro As Boolean) As String

        Dim Estacion_id As String = Maps_obtener_id_estacion_a_partir_de_nombre_original(Estacion)

        ' With more than four view entries, a two-column table is built: the left cell is
        ' right-aligned so that it meets the left-aligned right cell. Four or fewer entries give
        ' one centred column.
        Dim tmpHTML As String = "<div style='overflow-x: scroll;'><table style='width:100%;'><tr><td><p align='" & If(Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Count > 4, "right", "center") & "' style='margin-bottom:0;margin-top:0px;'><font face='Verdana'><font size='1'>"

        If Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Count > 4 Then
            ' The left column takes the first Count\2 entries. For example, 7 entries give i =
            ' 0..2 on the left (3 entries) and 3..6 on the right (4 entries).
            For i As Integer = 0 To Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Count \ 2 - 1

                Dim cadena_actual As String
                cadena_actual = Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Item(i)


                Dim nombre_estacion_actual As String
                ' A view entry is either "station:channel", naming another station, or just
                ' "channel", which refers to Estacion itself.
                If cadena_actual.Contains(":") = True Then
                    nombre_estacion_actual = Split(cadena_actual, ":")(0)
                Else
                    nombre_estacion_actual = Estacion
                End If

                Dim id_canal_actual As Short
                If cadena_actual.Contains(":") = True Then
                    ' Val reads the leading number and returns 0 for text that is not numeric, so
                    ' such an entry becomes channel 0.
                    id_canal_actual = Val(Split(cadena_actual, ":")(1))
                Else
                    id_canal_actual = Val(cadena_actual)
                End If

                If Not nombre_estacion_actual Is Nothing Then
                    If Not nombre_estacion_actual = "" Then
                        If Globales.Nemos.ContainsKey(nombre_estacion_actual) Then
                            If Not id_canal_actual < 0 Then
                                ' Only channel indices 0 to 236 are rendered.
                                If Not id_canal_actual > 236 Then
                                    ' An entry is shown only if its station has an entry in the
                                    ' alarm dictionary or is a "Sumas" station. Or evaluates both
                                    ' sides.
                                    If diccionario_num_alarmas.ContainsKey(nombre_estacion_actual) Or Globales.Nemos(nombre_estacion_actual).Model = "Sumas" Then
                                        ' The break is keyed on position i, not on whether
                                        ' anything has already been written to the cell.
                                        tmpHTML = tmpHTML & If(i > 0, "<br>", "") & Maps_ObtenerValorCanalHtml(nombre_estacion_actual, id_canal_actual)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' Closes the left cell, inserts a 15-pixel spacer cell and opens the left-aligned
            ' right cell.
            tmpHTML = tmpHTML & "</font></p></td><td width='15'>&nbsp;</td><td><p align='left' style='margin-bottom:0;margin-top:0px;'><font face='Verdana'><font size='1'>"
            For i As Integer = Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Count \ 2 To Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Count - 1
                Dim cadena_actual As String
                cadena_actual = Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Item(i)

                Dim nombre_estacion_actual As String
                If cadena_actual.Contains(":") = True Then
                    nombre_estacion_actual = Split(cadena_actual, ":")(0)
                Else
                    nombre_estacion_actual = Estacion
                End If

                Dim id_canal_actual As Short
                If cadena_actual.Contains(":") = True Then
                    id_canal_actual = Val(Split(cadena_actual, ":")(1))
                Else
                    id_canal_actual = Val(cadena_actual)
                End If

                If Not nombre_estacion_actual Is Nothing Then
                    If Not nombre_estacion_actual = "" Then
                        If Globales.Nemos.ContainsKey(nombre_estacion_actual) Then
                            If Not id_canal_actual < 0 Then
                                If Not id_canal_actual > 236 Then
                                    If diccionario_num_alarmas.ContainsKey(nombre_estacion_actual) Or Globales.Nemos(nombre_estacion_actual).Model = "Sumas" Then
                                        ' Inside the right cell, every entry except the first of
                                        ' that half is preceded by a break.
                                        tmpHTML = tmpHTML & If(i > Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Count \ 2, "<br>", "") & Maps_ObtenerValorCanalHtml(nombre_estacion_actual, id_canal_actual)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Else
            ' Four or fewer entries are all written into the single centred cell, using the same
            ' filters as above.
            For i As Integer = 0 To Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Count - 1

                Dim cadena_actual As String
                cadena_actual = Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Item(i)

                Dim nombre_estacion_actual As String
                If cadena_actual.Contains(":") = True Then
                    nombre_estacion_actual = Split(cadena_actual, ":")(0)
                Else
                    nombre_estacion_actual = Estacion
                End If

                Dim id_canal_actual As Short
                If cadena_actual.Contains(":") = True Then
                    id_canal_actual = Val(Split(cadena_actual, ":")(1))
                Else
                    id_canal_actual = Val(cadena_actual)
                End If

                If Not nombre_estacion_actual Is Nothing Then
                    If Not nombre_estacion_actual = "" Then
                        If Globales.Nemos.ContainsKey(nombre_estacion_actual) Then
                            If Not id_canal_actual < 0 Then
                                If Not id_canal_actual > 236 Then
                                    If diccionario_num_alarmas.ContainsKey(nombre_estacion_actual) Or Globales.Nemos(nombre_estacion_actual).Model = "Sumas" Then
                                        tmpHTML = tmpHTML & If(i > 0, "<br>", "") & Maps_ObtenerValorCanalHtml(nombre_estacion_actual, id_canal_actual)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' The src attribute is left open; each branch below completes it with the icon file name.
        Dim tmpHTMLbateria As String = "<img style='vertical-align:middle' width='22' height='11' border='0' src='maps/imagenes_puntos/"
        ' For these models, Battery is a voltage. It is printed with the "R" format under es-ES,
        ' so it uses a decimal comma, e.g. 12,6 V.
        If Globales.Nemos(Estacion).Model = Globales.NEMOS_ALIAS Or Globales.Nemos(Estacion).Model = Globales.NEMOS_LQ_ALIAS Or Globales.Nemos(Estacion).Model = Globales.HERMES_LC2_ALIAS Or Globales.Nemos(Estacion).Model = Globales.HERMES_LC2_PLUS_ALIAS Then
            tmpHTMLbateria = tmpHTMLbateria & "vbat_treal.png'>&nbsp;" & Lang.Translate("Tension Bateria", idioma) & ": " & Globales.Nemos(Estacion).Channels_last_known_values.Battery.ToString("R", New System.Globalization.CultureInfo("es-ES")) & " V"
        Else
            If Globales.Nemos(Estacion).Model = Globales.NEMOS_N200_ALIAS Or Globales.Nemos(Estacion).Model = Globales.NEMOS_N200_PLUS_ALIAS Or Globales.Nemos(Estacion).Model = Globales.NEMOS_N100_ALIAS Or Globales.Nemos(Estacion).Model = Globales.NEMOS_N100_PLUS_ALIAS Or Globales.Nemos(Estacion).Model = Globales.NEMOS_LP_PLUS_ALIAS Then
                ' For these models, Battery holds a status code rather than a voltage. Codes 0 to
                ' 3 map to a coloured icon and a translated text, and codes 2 and 3 share the red
                ' icon.
                Select Case Globales.Nemos(Estacion).Channels_last_known_values.Battery
                    Case 0
                        tmpHTMLbateria = tmpHTMLbateria & "vbat_treal_verde.png'>&nbsp;" & Lang.Translate("Batería en buen estado", idioma)
                    Case 1
                        tmpHTMLbateria = tmpHTMLbateria & "vbat_treal_naranja.png'>&nbsp;" & Lang.Translate("Autonomía inferior a 3 meses", idioma)
                    Case 2
                        tmpHTMLbateria = tmpHTMLbateria & "vbat_treal_roja.png'>&nbsp;" & Lang.Translate("Autonomía menor de un mes", idioma)
                    Case 3
                        tmpHTMLbateria = tmpHTMLbateria & "vbat_treal_roja.png'>&nbsp;" & Lang.Translate("Batería agotada", idioma)
                End Select
            Else
                ' Any other model shows Battery as a supply voltage, in the same format as above.
                tmpHTMLbateria = tmpHTMLbateria & "vbat_treal.png'>&nbsp;" & Lang.Translate("Tensión Alimentación", idioma) & ": " & Globales.Nemos(Estacion).Channels_last_known_values.Battery.ToString("R", New System.Globalization.CultureInfo("es-ES")) & " V"
            End If
        End If

        ' Chooses the station whose last-values age is reported. For a virtual station, this is
        ' the first station referenced by a "station:channel" entry of its view that has a
        ' last-values date within the last 20000 days. An unset date such as the DateTime default
        ' fails that test. In every other case, Estacion itself is used.
        Dim nombre_estacion_actual2 As String = Estacion
        If Not Estacion Is Nothing Then
            If Not Estacion = "" Then
                If Globales.Nemos.ContainsKey(Estacion) Then
                    If Globales.Nemos(Estacion).Model = Globales.VIRTUAL_ALIAS Then
                        If Globales.Nemos(Estacion).Views.ContainsKey("ZEUSDEFVIEW") Then
                            If Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").Count > 0 Then
                                ' Iterates a list made by ToList rather than the view itself.
                                For Each vista_aux As String In Globales.Nemos(Estacion).Views("ZEUSDEFVIEW").ToList
                                    If vista_aux.Contains(":") = True Then
                                        Dim nombre_estacion_actual As String
                                        nombre_estacion_actual = Split(vista_aux, ":")(0)
                                        If Not nombre_estacion_actual Is Nothing Then
                                            If Not nombre_estacion_actual = "" Then
                                                If Globales.Nemos.ContainsKey(nombre_estacion_actual) Then
                                                    If Globales.Nemos(nombre_estacion_actual).Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                                                        nombre_estacion_actual2 = nombre_estacion_actual
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Joins the values table, the battery paragraph and the elapsed-time text from
        ' LastValElapsedtime. Line breaks are inserted before the translated "son de hace" and
        ' after the translated "estacion". The literal (fecha_ultimos_valores_en_local) is
        ' appended on its own line when the chosen station's date passes the 20000-day test.
        Maps_ObtenerValoresHtml = tmpHTML & "</font></p></td></tr></table></div><p align='center' style='line-height:25px;margin-bottom:0;margin-top:10px;'><font face='Verdana'><font size='1'>" & tmpHTMLbateria & "</font></p><p align='center' style='margin-top:0;'><font face='Verdana'><font size='1'>" & Globales.LastValElapsedtime(nombre_estacion_actual2, idioma).Replace(Lang.Translate("son de hace", idioma), "<br>" & Lang.Translate("son de hace", idioma)).Replace(Lang.Translate("estacion", idioma), Lang.Translate("estacion", idioma) & "<br>") & If(Globales.Nemos(nombre_estacion_actual2).Channels_last_known_values.DateOfValues > Now.AddDays(-20000), "<br>(fecha_ultimos_valores_en_local)", "") & "</font></p>"

        'si estamos en web o no
        Dim num_uris As Integer = 0
        ' ExternalURL is a space-separated list. Empty items, such as those from double spaces,
        ' are skipped. Each remaining URL becomes a button that passes the URL and the escaped
        ' alias to abrirURLexterna, and num_uris counts these buttons.
        Dim texto_uris As String = ""
        If Not Globales.Nemos(Estacion).ExternalURL = "" Then
            For Each uri_actual As String In Split(Globales.Nemos(Estacion).ExternalURL, " ")
                If Not uri_actual = "" Then
                    texto_uris = texto_uris & "<a href='#' onclick=abrirURLexterna('" & uri_actual & "','" & Uri.EscapeDataString(Globales.Nemos(Estacion).nombre_alias) & "')><img title='" & Lang.Translate("Más info", idioma) & "' style='margin-right:2px; border:0px solid black;' src='maps/imagenes_puntos/URLexterna.png' width='52' height='36'></a>"
                    num_uris = num_uris + 1
                End If
            Next
        End If

        ' Desktop mode. The button box is 230 px wide plus 62 px per external URL, so two URLs
        ' give 354 px. The buttons call boundAsync methods with the map-safe Estacion_id. VB
        ' renders each "\""" as \", so these fragments come out with backslash-escaped quotes.
        If ModoZeusWeb = False Then
            Maps_ObtenerValoresHtml = Maps_ObtenerValoresHtml & "<div style='width: 100%; text-align: center;'><div style='display:block; margin: 0 auto; width:" & 230 + 62 * num_uris & "px;'><p align='center' style='margin-bottom:0;margin-top:0px;'>" _
                & If(GraphEn = True, "<a href=\""#\"" onclick=\""boundAsync.mostrar_grafica_hoy('" & Estacion_id & "')\""><img title='" & Lang.Translate("Históricos", idioma) & "' style='margin-right:2px; border:0px solid black;' src='maps/imagenes_puntos/chart.png' width='52' height='36'></a>", "") _
                & If(RealTEn = True, "<a href=\""#\"" onclick=\""boundAsync.representar_sinoptico('" & Estacion_id & "')\""><img title='" & Lang.Translate("Sinópticos", idioma) & "' style='margin-right:2px; border:0px solid black;' src='maps/imagenes_puntos/sinoptico.png' width='52' height='36'></a>", "") _
                & "<a title=\""" & Lang.Translate("Alarmas", idioma) & "\"" href=\""#\"" onclick=\""boundAsync.mostrar_alarmas('" & Estacion_id & "')\"" class=\""iconGlobe\"">" & If(diccionario_num_alarmas.Item(Estacion) > 0, "<span class='notification-count'>" & diccionario_num_alarmas.Item(Estacion) & "</span>", "") & "</a>" _
                & texto_uris _
                & If(SendSMSEn = True, "<a class='enlaceRecargarMedienteSMS' title='" & Lang.Translate("Actualizar valores via SMS", idioma) & "' href=# onclick=javascript:(function(){if(boundAsync.pedir_valores_nuevos('" & Estacion_id & "')==false){return(false);}})();><img style='display:none' src='maps/imagenes_puntos/reload2.gif'></a>", "") _
                & "<br>&nbsp;</p></div></div>"
        Else
            ' Web mode. The button box is a fixed 230 px, whatever the number of URLs, and no SMS
            ' button is offered. The graph and synoptic pages receive the station name UTF-8
            ' URL-encoded, and the graph link adds oscuro=true when modo_oscuro is set.
            Maps_ObtenerValoresHtml = Maps_ObtenerValoresHtml & "<div style='width: 100%; text-align: center;'><div style='display:block; margin: 0 auto; width:230px;'><p align='center' style='margin-bottom:0;margin-top:0px;'>" _
                & If(GraphEn = True, "<a href='#' onclick=abrirEnlaceSinAjax('" & "graph-fullscreen.html?estacion=" & HttpUtility.UrlEncode(Estacion, UTF8) & If(modo_oscuro = True, "&oscuro=true", "") & "')><img title='" & Lang.Translate("Gráficas", idioma) & "' style='margin-right:2px; border:0px solid black;' src='maps/imagenes_puntos/chart.png' width='52' height='36'></a>", "") _
                & If(RealTEn = True, "<a href='#' onclick=abrirEnlaceSinAjax('" & "synoptics.html?estacion=" & HttpUtility.UrlEncode(Estacion, UTF8) & "')><img title='" & Lang.Translate("Sinópticos", idioma) & "' style='margin-right:2px; border:0px solid black;' src='maps/imagenes_puntos/sinoptico.png' width='52' height='36'></a>", "") _
                & "<a href='#' onclick=abrirAlarmasEstacion('" & Uri.EscapeDataString(Estacion) & "','" & Uri.EscapeDataString(Globales.Nemos(Estacion).nombre_alias) & "" & "')><img title='" & Lang.Translate("Alarmas", idioma) & "' style='margin-right:2px; border:0px solid black;' src='maps/imagenes_puntos/alarms.png' width='52' height='36'></a>" _
                & texto_uris _
                & "<br>&nbsp;</p></div></div>"
        End If

    End Function

    ''' <summary>
    ''' Returns the sum of the station's Sumas terms. Each term is "station:channel:sign", and at
    ''' most 32 terms are read. A sign of "+" adds the channel's last value and any other sign
    ''' subtracts it. es_valido becomes False if any term that is used has an invalid value. A term
    ''' with fewer than three parts makes the Split index throw. Example: "A:3:+", "B:1:-", "" with
    ''' A channel 3 = 10 and B channel 1 = 4 gives 6.
    ''' </summary>
    Private Function calcular_ultimo_valor_conocido_estacion_suma(ByRef estacion As String, ByRef es_valido As Boolean) As Single

        calcular_ultimo_valor_conocido_estacion_suma = 0
        es_valido = True
        For canal_suma_actual As Integer = 0 To 31
            ' The first empty term ends the list.
            If Globales.Nemos(estacion).Sumas(canal_suma_actual) = "" Then
                Exit For
            End If
            Dim nombre_estacion_sumando As String = Split(Globales.Nemos(estacion).Sumas(canal_suma_actual), ":")(0)
            Dim id_canal_sumando As Short = Val(Split(Globales.Nemos(estacion).Sumas(canal_suma_actual), ":")(1))
            Dim suma_resta As String = Split(Globales.Nemos(estacion).Sumas(canal_suma_actual), ":")(2)
            If Not nombre_estacion_sumando Is Nothing Then
                If Not nombre_estacion_sumando = "" Then
                    If Globales.Nemos.ContainsKey(nombre_estacion_sumando) Then
                        If Not id_canal_sumando < 0 Then
                            If Not id_canal_sumando > 236 Then
                                If suma_resta = "+" Then
                                    calcular_ultimo_valor_conocido_estacion_suma = calcular_ultimo_valor_conocido_estacion_suma + Globales.Nemos(nombre_estacion_sumando).Channels_last_known_values.Value(id_canal_sumando)
                                Else
                                    calcular_ultimo_valor_conocido_estacion_suma = calcular_ultimo_valor_conocido_estacion_suma - Globales.Nemos(nombre_estacion_sumando).Channels_last_known_values.Value(id_canal_sumando)
                                End If
                                If Globales.Nemos(nombre_estacion_sumando).Channels_last_known_values.ValueIsValid(id_canal_sumando) = False Then
                                    es_valido = False
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns "label:&amp;nbsp;&lt;b&gt;value&amp;nbsp;unit&lt;/b&gt;" for one channel. A "!"
    ''' after the value marks it as invalid.
    ''' </summary>
    Private Function Maps_ObtenerValorCanalHtml(ByVal estacion_canal As String, ByVal id_canal As Short)
        'HTML
        Dim cadena_resultante As String = ""
        ' Holds either the Single from a sum or a stored channel value. If reading fails, the
        ' value becomes 0, but es_valido keeps whatever it held, which for a sum may already be
        ' False.
        Dim ultimo_valor As Object
        Dim es_valido As Boolean = True
        If Globales.Nemos(estacion_canal).Model = "Sumas" Then
            Try
                ultimo_valor = calcular_ultimo_valor_conocido_estacion_suma(estacion_canal, es_valido)
            Catch ex As Exception
                ultimo_valor = 0
            End Try
        Else
            Try
                ultimo_valor = Globales.Nemos(estacion_canal).Channels_last_known_values.Value(id_canal)
                es_valido = Globales.Nemos(estacion_canal).Channels_last_known_values.ValueIsValid(id_canal)
            Catch ex As Exception
                ultimo_valor = 0
            End Try
        End If


        ' Digital and output channels show On only when the value equals 1 and Off for anything
        ' else.
        If Globales.Nemos(estacion_canal).Channels_configuration(id_canal).type = "Digital" Or Globales.Nemos(estacion_canal).Channels_configuration(id_canal).type = "Output" Then
            If ultimo_valor = 1 Then
                cadena_resultante = "On" & If(es_valido = False, "!", "")
            Else
                cadena_resultante = "Off" & If(es_valido = False, "!", "")
            End If
        Else
            ' Analogue values use at most three decimals with a decimal comma: 12.3456 becomes
            ' "12,346".
            cadena_resultante = CType(ultimo_valor, Single).ToString("0.###", New System.Globalization.CultureInfo("es-ES")) & If(es_valido = False, "!", "")
        End If

        If Globales.Nemos(estacion_canal).Model = "Sumas" Then
            ' A "Sumas" station is labelled with its own alias, while other stations use
            ' Channels_configuration(id_canal)(True). Spaces become &nbsp; so that the label stays
            ' on one line.
            Maps_ObtenerValorCanalHtml = Globales.Nemos(estacion_canal).nombre_alias.Replace(" ", "&nbsp;") & ":&nbsp;<b>" & cadena_resultante & "&nbsp;" & Globales.Nemos(estacion_canal).Channels_configuration(id_canal).unit & "</b>"
        Else
            Maps_ObtenerValorCanalHtml = Globales.Nemos(estacion_canal).Channels_configuration(id_canal)(True).Replace(" ", "&nbsp;") & ":&nbsp;<b>" & cadena_resultante & "&nbsp;" & Globales.Nemos(estacion_canal).Channels_configuration(id_canal).unit & "</b>"
        End If

    End Function

    ''' <summary>
    ''' True only when the minimum and maximum extremes and the side all match miEscalaAux and the
    ''' captions match ignoring case. Any difference gives False.
    ''' </summary>
    Private Function EscalaIgualAOtra(ByVal escala As PropiedadesEscalaGrafica) As Boolean
        If escala.min_extreme = miEscalaAux.min_extreme And escala.max_extreme = miEscalaAux.max_extreme And escala.lado_derecho = miEscalaAux.lado_derecho And escala.caption.ToUpper = miEscalaAux.caption.ToUpper Then
            EscalaIgualAOtra = True
        Else
            EscalaIgualAOtra = False
        End If
    End Function

End Module
