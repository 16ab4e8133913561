' Builds the whole dashboard page as one HTML string for the user named in the cookies. It picks
' the language and user, then loads alarm and connection state from a per-user cache that is
' refreshed when older than 60 seconds. The counts from that state are worked out before any
' markup, because many CSS classes and visibility choices below depend on them. One
' station/channel dictionary then drives two parts: the synoptic tabs (or a map card) and the
' per-station graph and channel-value rows. Last come the popups, the optional general warning and
' the footer. It reads shared globals such as Nemos, DatosUsuarios, InstanciaCommsServer and
' datos_sinopticos_web, and may add entries to datos_sinopticos_web.
Imports System.Collections.Concurrent
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Web
Imports System.Drawing.Imaging
Imports SpreadsheetLight
Imports System.Threading.Channels

Partial Module ZeusWeb

    ''' <summary>
    ''' Returns the full HTML text; the caller only sends it. parametros_get and ip_usuario are not
    ''' read in this body. Every per-user lookup below is keyed by the user name from the usrzeus
    ''' cookie, including DatosUsuarios(usuario), which is indexed directly with no existence check.
    ''' </summary>
    Public Async Function DevolverPaginaDashboard(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String), ip_usuario As String) As Task(Of String)

        Dim result_builder As New System.Text.StringBuilder
        ' Lang.LangSel is the fallback language whenever the lang cookie is absent or outside the
        ' accepted range.
        Dim idioma As Short = Lang.LangSel

        ' Val reads the leading number of the cookie text, and the value is accepted only when its
        ' absolute value is below Short.MaxValue (32767). For example, "3" gives idioma 3, "99999"
        ' keeps the default, and text with no leading digits gives Val 0, so idioma becomes 0.
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
            idioma = Val(cookies("lang"))
        End If

        Dim usuario As String = ""
        ' usuario starts as an empty string and is filled from the usrzeus cookie by
        ' cookiesTryGetLoginValue. The same string keys the alarm cache, DatosUsuarios and the
        ' general-warning acceptance list further down.
        cookiesTryGetLoginValue(cookies, "usrzeus", usuario)


        ' A request counts as coming from the app when either the app or the appIOS cookie is
        ' present. This flag changes margins, the header button and the bottom menus, and it is
        ' one of the conditions for skipping the graph rows.
        Dim usuario_app As Boolean = cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS")

        Dim lista_alarmas_no_reconocidas As New List(Of String)
        Dim lista_alarmas_reconocidas As New List(Of String)
        Dim hay_alarmas As Integer = 0
        ' Maps a station key to an integer status from the alarm/connection cache. Only the value
        ' -1 is used in this function, and it marks a station with no connection.
        Dim hay_estaciones_en_fallo_conexion As New Dictionary(Of String, Integer)

        ' añadimos lectura en la cache de alarmas: 

        If InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached.ContainsKey(usuario) AndAlso InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuario).fecha_actualizacion > Now.AddSeconds(-60) Then

            hay_estaciones_en_fallo_conexion = InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuario).valor_devuelto_funcion
            hay_alarmas = InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuario).num_total_alarmas
            lista_alarmas_reconocidas = InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuario).lista_alarmas_reconocidas
            lista_alarmas_no_reconocidas = InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuario).lista_alarmas_no_reconocidas

        Else

            ' When debug_alarmas is "2", each cache miss is written to the request log along with
            ' the user name.
            If debug_alarmas = "2" Then
                addToRequestlog("leer numero alarmas no leidas DevolverPaginaDashboard para el usuario " & usuario)
            End If

            ' The refresh call returns the station status dictionary and also stores the full
            ' entry in the cache. That is why the other three values are read back from the cache
            ' entry right after the await, not from the return value.
            hay_estaciones_en_fallo_conexion = Await InstanciaCommsServer.obtener_diccionario_num_alarmas_o_no_conexion_usuario_y_ponerlo_en_cache(conexion_bd, usuario).ConfigureAwait(False)
            hay_alarmas = InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuario).num_total_alarmas
            lista_alarmas_reconocidas = InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuario).lista_alarmas_reconocidas
            lista_alarmas_no_reconocidas = InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuario).lista_alarmas_no_reconocidas

        End If

        Dim num_estaciones_con_alarmas As Short = 0
        Dim num_estaciones_sin_conexion As Short = 0

        ' Counts stations whose status is -1. The result controls the orange "no connection" cards
        ' and the layout classes below. An empty dictionary leaves the count at 0.
        For Each kvp In hay_estaciones_en_fallo_conexion
            If kvp.Value = -1 Then
                num_estaciones_sin_conexion += 1S
            End If
        Next

        ' A HashSet is used so that a station with several alarms is counted once. For example,
        ' alarms from stations X, X and Y add two distinct entries, so the count is 2.
        ' Acknowledged and unacknowledged alarms both go into the same set.
        Dim lista_estaciones_con_alarmas As New HashSet(Of String)

        For Each alarma As String In lista_alarmas_no_reconocidas
            Dim estacion As String = CType(ParseSMS(alarma, "Estacion"), String)
            lista_estaciones_con_alarmas.Add(estacion)
        Next

        For Each alarma As String In lista_alarmas_reconocidas
            Dim estacion As String = CType(ParseSMS(alarma, "Estacion"), String)
            lista_estaciones_con_alarmas.Add(estacion)
        Next

        ' From here on, num_estaciones_con_alarmas holds the number of distinct stations that
        ' appear in any alarm. It does not count stations with connection failures.
        num_estaciones_con_alarmas = lista_estaciones_con_alarmas.Count

        ' Writes the page skeleton: the head from DevolverCabecera, the light-theme body, a
        ' preloader spinner and the page wrapper that the later sections fill in.
        result_builder.AppendLine(DevolverCabecera(idioma, "", False))
        result_builder.AppendLine("<body class=""theme-light"">")
        result_builder.AppendLine("")
        result_builder.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        result_builder.AppendLine("")
        result_builder.AppendLine("<div id=""page"">")
        result_builder.AppendLine("")
        ' The menu is told "app" when the app cookie exists, otherwise "appIOS" when that cookie
        ' exists, otherwise an empty string. So app wins when both cookies are present.
        ' "general.html" is passed as the page name.
        result_builder.AppendLine(Await DevolverMenu(conexion_bd, usuario, "", If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, "general.html").ConfigureAwait(False))
        result_builder.AppendLine("")
        ' App users get an extra top margin (mt-3) on the content block.
        result_builder.AppendLine("    <div class=""page-content pb-5" & If(usuario_app, " mt-3", "") & """>")
        result_builder.AppendLine("")
        result_builder.AppendLine("        <div class=""page-title mb-2"">")
        result_builder.AppendLine("            <h1 class=""d-block d-lg-none"">" & Lang.Translate("Resumen", idioma) & "</h1>")
        ' Many elements carry two kinds of class. One is a long class whose name spells out a
        ' state plus a utility class, such as no-hay-alarmas-ni-estaciones-sin-conexion-me-5. The
        ' other is the plain utility class (me-5), added only when that state holds at render
        ' time. Here, with 0 offline stations and 0 alarm stations, the heading gets " me-5";
        ' otherwise it gets only the long class.
        result_builder.AppendLine("            <h1 class=""d-none d-lg-block no-hay-alarmas-ni-estaciones-sin-conexion-me-5" & If(num_estaciones_sin_conexion = 0 AndAlso num_estaciones_con_alarmas = 0, " me-5", "") & """>" & Lang.Translate("Resumen", idioma) & "</h1>")

        ' The desktop "no alarms" button always has d-none. d-lg-block is appended only when there
        ' are no offline stations and no alarm stations, so it shows on large screens only in that
        ' case.
        result_builder.AppendLine("            <a href=""alarms.html"" class=""d-none no-hay-alarmas-ni-estaciones-sin-conexion-d-lg-block" & If(num_estaciones_sin_conexion = 0 AndAlso num_estaciones_con_alarmas = 0, " d-lg-block", "") & " btn btn-xxl me-auto mt-n2 mb-1 rounded-m font-700 shadow-s gradient-grass"" style=""font-size: 23px !important;padding-left: 24px !important;padding-top:26px !important;padding-right: 24px !important;zoom: 64%;""><span>" & Lang.Translate("No hay alarmas", idioma) & "</span><span class=""icon icon-xxl bg-white color-grass-light float-end mt-n2 ms-3 rounded-m""><i class=""fa fa-check color-grass-light font-36""></i></span></a>")
        ' App users get a button to the administration page in the header. Web users get two map
        ' buttons instead, one per theme, and the dark one adds oscuro=true to the map URL.
        If usuario_app Then
            result_builder.AppendLine("            <a href=""administracion.html"" class=""btn btn-xs rounded-m font-600 bg-highlight mt-1 mb-2 me-3"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-cog me-2""></i>" & Lang.Translate("Administración", idioma) & "</a>")
        Else
            result_builder.AppendLine("            <a href=""map-fullscreen.html"" class=""btn btn-xs rounded-m font-600 bg-highlight mt-1 mb-2 me-3 show-on-theme-light"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-map me-2""></i>" & Lang.Translate("Mapa Estaciones", idioma) & "</a>")

            result_builder.AppendLine("            <a href=""map-fullscreen.html?oscuro=true"" class=""btn btn-xs rounded-m font-600 bg-highlight mt-1 mb-2 me-3 show-on-theme-dark"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-map me-2""></i>" & Lang.Translate("Mapa Estaciones", idioma) & "</a>")
        End If
        result_builder.AppendLine("        </div>")
        result_builder.AppendLine("")

        If cookies.ContainsKey("appIOS") Then
            ' When an appIOS cookie arrives without usrzeus, the token is written empty.
            ' UrlEncode escapes the angle brackets, quotes and ampersands in the value.
            Dim codigo_jwt As String = HttpUtility.UrlEncode(If(cookies.ContainsKey("usrzeus"), cookies("usrzeus"), ""))
            result_builder.AppendLine("                <div id=""jwt"" style=""display:none;"">" & codigo_jwt & "</div>")
        End If

        'resumen de lo que hay 
        result_builder.AppendLine("        <div class=""row mb-0"">")
        ' The summary column collapses to col-lg-0 when there is nothing to report. Otherwise it
        ' takes col-lg-4 col-xl-3, which leaves the rest of the row to the synoptic or map column.
        result_builder.AppendLine("            <div class=""col-12 no-hay-alarmas-ni-estaciones-sin-conexion-col-lg-0 hay-alguna-alarma-o-estacion-sin-conexion-col-lg-4 hay-alguna-alarma-o-estacion-sin-conexion-col-xl-3" & If(num_estaciones_sin_conexion = 0 AndAlso num_estaciones_con_alarmas = 0, " col-lg-0", " col-lg-4 col-xl-3") & """>")
        ' Text for the offline-station count, for example 3 gives "3 " followed by the translated
        ' word for stations. The same text appears in the desktop and mobile cards through the
        ' contiene_texto_estaciones_en_fallo_conexion class, and a similar text fills the popup
        ' title.
        Dim contiene_texto_estaciones_en_fallo_conexion As String = num_estaciones_sin_conexion & " " & Lang.Translate("estaciones", idioma)

        ' Desktop header card for offline stations, visible on large screens only when at least
        ' one station is offline. With no alarm stations it gets rounded top corners, because the
        ' offline list sits under it. With alarm stations it gets mb-3, because the alarm header
        ' follows it.
        result_builder.AppendLine("                <div class=""d-none hay-alguna-estacion-sin-conexion-d-lg-block" & If(num_estaciones_sin_conexion > 0, " d-lg-block", "") & " card card-style bg-orange-light no-hay-ninguna-alarma-border-radius-20-superior hay-alguna-alarma-mb-3" & If(num_estaciones_con_alarmas = 0, " border-radius-20-superior", " mb-3") & """ data-card-height=""70"" data-menu=""popup-estaciones-sin-conexion"" style=""cursor: pointer;"">")
        result_builder.AppendLine("                    <div class=""card-top pt-3 ps-3 ms-2 mt-n1"">")
        result_builder.AppendLine("                        <a href=""#"" data-menu=""popup-estaciones-sin-conexion""><h2 class=""color-white font-21"">" & Lang.Translate("Sin conexión", idioma) & "</h2></a>")
        result_builder.AppendLine("                        <a href=""#"" data-menu=""popup-estaciones-sin-conexion""><h4 class=""color-white opacity-50 mt-n2 contiene_texto_estaciones_en_fallo_conexion"">" & contiene_texto_estaciones_en_fallo_conexion & "</h4></a>")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                    <div class=""card-top"">")
        result_builder.AppendLine("                        <a href=""#"" data-menu=""popup-estaciones-sin-conexion"" class=""icon icon-xl color-white float-end mt-2 me-3 rounded-m""><i class=""fa fa-exclamation-triangle font-32""></i></a>")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                </div>")

        ' Mobile version of the offline card. It is hidden (d-none) when no station is offline and
        ' always hidden on large screens (d-lg-none). Clicking it opens the
        ' popup-estaciones-sin-conexion menu.
        result_builder.AppendLine("                <div class=""no-hay-ninguna-estacion-sin-conexion-d-none" & If(num_estaciones_sin_conexion = 0, " d-none", "") & " d-lg-none card card-style bg-orange-light mb-3"" data-card-height=""70"" data-menu=""popup-estaciones-sin-conexion"" style=""cursor: pointer;"">")
        result_builder.AppendLine("                    <div class=""card-top pt-3 ps-3 ms-2 mt-n1"">")
        result_builder.AppendLine("                        <a href=""#"" data-menu=""popup-estaciones-sin-conexion""><h2 class=""color-white font-21"">" & Lang.Translate("Estaciones sin conexión", idioma) & "</h2></a>")
        result_builder.AppendLine("                        <a href=""#"" data-menu=""popup-estaciones-sin-conexion""><h4 class=""color-white opacity-50 mt-n2 contiene_texto_estaciones_en_fallo_conexion"">" & contiene_texto_estaciones_en_fallo_conexion & "</h4></a>")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                    <div class=""card-top"">")
        result_builder.AppendLine("                        <a href=""#"" data-menu=""popup-estaciones-sin-conexion"" class=""icon icon-xl color-white float-end mt-2 me-3 rounded-m""><i class=""fa fa-exclamation-triangle font-32""></i></a>")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                </div>")

        ' The desktop list of offline stations is shown only when there are no alarm stations and
        ' at least one offline station. When alarms exist, the desktop shows the alarm list
        ' instead, under a shorter offline header.
        result_builder.AppendLine("                <div class=""d-none no-hay-ninguna-alarma-pero-si-estacion-sin-conexion-d-lg-block" & If(num_estaciones_con_alarmas = 0 AndAlso num_estaciones_sin_conexion > 0, " d-lg-block", "") & " card card-style gradient-orange"" data-card-height=""479"" style=""overflow: scroll; cursor: pointer; border-radius:0px 0px 20px 20px !important;"">")
        result_builder.AppendLine("                    <div class=""content mb-0 ms-2 me-0 mt-0"">")
        result_builder.AppendLine("                        <div class=""todo-list list-group list-custom-large contiene-listado-estaciones-sin-conexion"">")
        For Each kvp As KeyValuePair(Of String, Integer) In hay_estaciones_en_fallo_conexion
            ' A station is listed only when its status is -1, its key is non-empty and it exists
            ' in Nemos. This also guards the Nemos(kvp.Key) lookups inside the block.
            If kvp.Value = -1 AndAlso kvp.Key IsNot Nothing AndAlso kvp.Key <> "" AndAlso Nemos.ContainsKey(kvp.Key) Then
                Dim nemo As String = kvp.Key
                ' For a station whose model is VIRTUAL_ALIAS, the elapsed-time text comes from a
                ' real station named in its ZEUSDEFVIEW view. The first entry of the form
                ' "station:channel" whose station exists in Nemos and passes the DateOfValues
                ' check is used. If none matches, the alias key itself is used. The link and the
                ' displayed name still use the alias key.
                If Nemos(kvp.Key).Model = VIRTUAL_ALIAS AndAlso Nemos(kvp.Key).Views.ContainsKey("ZEUSDEFVIEW") AndAlso Nemos(kvp.Key).Views("ZEUSDEFVIEW").Count > 0 Then
                    For Each it As String In Nemos(kvp.Key).Views("ZEUSDEFVIEW").ToList
                        If it.Contains(":") Then
                            Dim nemo_original = Split(it, ":")(0)
                            If nemo_original IsNot Nothing AndAlso nemo_original <> "" AndAlso Nemos.ContainsKey(nemo_original) AndAlso Nemos(nemo_original).Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                                nemo = nemo_original
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' The key is JavaScript-string-escaped and then HTML-attribute-escaped, because it
                ' sits inside a quoted JS string inside an onClick attribute. When clicked, the
                ' script checks for the frame_sinoptico iframe: if it exists it goes to
                ' synoptics.html, otherwise to graph-fullscreen.html. The graph page gets
                ' oscuro=true when the stored theme is dark-mode.
                result_builder.AppendLine("                            <a href=""#"" onClick=""(function(){var pwaName = 'Zeus6';if (document.getElementById('frame_sinoptico')){location.href='synoptics.html?estacion='+encodeURIComponent('" & HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(kvp.Key)) & "');} else {location.href='graph-fullscreen.html?estacion='+encodeURIComponent('" & HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(kvp.Key)) & "')+(localStorage.getItem(pwaName+'-Theme') == 'dark-mode' ? '&oscuro=true' : '');};return false;})();return false;"">")
                result_builder.AppendLine("                                <i class=""fa fa-exclamation bg-red-dark rounded-xl color-red2-dark font-12 font-12""></i>")
                result_builder.AppendLine("                                <span class=""color-black"">" & HttpUtility.HtmlEncode(Nemos(kvp.Key).nombre_alias) & "</span>")
                ' The long "last known data are from" phrase is shortened to the translated "hace"
                ' word, and a trailing space is appended. For idioma 2, that word is removed and "
                ' ago" is added at the end. The Length > 1 test skips that rewrite when
                ' LastValElapsedtime returns an empty string, since the text would then be only
                ' the appended space.
                Dim tiempo_transcurrido = LastValElapsedtime(nemo, idioma).Replace(Lang.Translate("Los ultimos datos conocidos son de hace", idioma), Lang.Translate("hace", idioma)) & " "
                If idioma = 2 AndAlso tiempo_transcurrido.Length > 1 Then
                    tiempo_transcurrido = tiempo_transcurrido.Replace(Lang.Translate("hace", idioma), "") & " ago"
                End If
                result_builder.AppendLine("                                <strong class=""color-white"" style=""white-space: nowrap;"">" & tiempo_transcurrido & "</strong>")
                result_builder.AppendLine("                            </a>")
            End If
        Next
        result_builder.AppendLine("                        </div>  ")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                </div>")
        result_builder.AppendLine("")

        ' Text for the alarm-station count, built the same way as the offline text. For example, 2
        ' distinct stations give "2 " plus the translated word for stations.
        Dim contiene_texto_estaciones_que_revisar_alarma As String = num_estaciones_con_alarmas & " " & Lang.Translate("estaciones", idioma)
        ' Desktop alarm header, shown on large screens only when alarm stations exist. It takes
        ' the rounded top corners here, and the whole card navigates to alarms.html.
        result_builder.AppendLine("                <div class=""d-none hay-alguna-alarma-d-lg-block hay-alguna-alarma-border-radius-20-superior" & If(num_estaciones_con_alarmas > 0, " d-lg-block border-radius-20-superior", "") & " card card-style gradient-red mb-0"" data-card-height=""70"" style=""cursor: pointer;"" onclick=""window.location='alarms.html';"">")
        result_builder.AppendLine("                    <div class=""card-top pt-3 ps-3 ms-2 mt-n1"">")
        result_builder.AppendLine("                        <a href=""alarms.html""><h2 class=""color-white font-21"">" & Lang.Translate("Hay alarmas", idioma) & "</h2></a>")
        result_builder.AppendLine("                        <a href=""alarms.html""><h4 class=""color-white opacity-50 mt-n2 contiene_texto_estaciones_que_revisar_alarma"">" & contiene_texto_estaciones_que_revisar_alarma & "</h4></a>")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                    <div class=""card-top"">")
        result_builder.AppendLine("                        <a href=""alarms.html"" data-bs-toggle=""collapse"" class=""icon icon-m bg-white color-red-dark float-end mt-2 me-3 rounded-m""><i class=""fa fa-exclamation font-24""></i></a>")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                </div>")

        ' Mobile alarm card, hidden when no station has alarms. It is taller (114) than the
        ' desktop header and uses a larger title.
        result_builder.AppendLine("                <div class=""no-hay-ninguna-alarma-d-none" & If(num_estaciones_con_alarmas = 0, " d-none", "") & " d-lg-none card card-style gradient-red"" data-card-height=""114"" style=""cursor: pointer;"" onclick=""window.location='alarms.html';"">")
        result_builder.AppendLine("                    <div class=""card-top pt-3 ps-3 ms-2 mt-2"">")
        result_builder.AppendLine("                        <a href=""alarms.html""><h1 class=""color-white font-26"">" & Lang.Translate("Hay alarmas", idioma) & "</h1></a>")
        result_builder.AppendLine("                        <a href=""alarms.html""><h4 class=""color-white opacity-50 contiene_texto_estaciones_que_revisar_alarma"">" & contiene_texto_estaciones_que_revisar_alarma & "</h4></a>")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                    <div class=""card-top"">")
        result_builder.AppendLine("                        <a href=""alarms.html"" data-bs-toggle=""collapse"" class=""icon icon-xl bg-white color-red-dark float-end mt-4 me-3 rounded-m""><i class=""fa fa-exclamation font-24""></i></a>")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                </div>")

        ' Mobile "no alarms" card, hidden as soon as either count is non-zero. So on small screens
        ' exactly one of the alarm card and this card is visible, while the offline card can
        ' appear alongside either.
        result_builder.AppendLine("                <div class=""hay-alguna-alarma-o-estacion-sin-conexion-d-none" & If(num_estaciones_con_alarmas <> 0 Or num_estaciones_sin_conexion <> 0, " d-none", "") & " d-lg-none card card-style gradient-grass"" data-card-height=""90"" style=""cursor: pointer;"" onclick=""window.location='alarms.html';"">")
        result_builder.AppendLine("                    <div class=""card-top pt-4 ps-3 ms-2"">")
        result_builder.AppendLine("                        <a href=""alarms.html""><h1 class=""color-white font-26"">" & Lang.Translate("No hay alarmas", idioma) & "</h1></a>")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                    <div class=""card-top"">")
        result_builder.AppendLine("                        <a href=""alarms.html"" data-bs-toggle=""collapse"" class=""icon icon-xl bg-white color-grass-light float-end mt-3 me-3 rounded-m""><i class=""fa fa-check font-24""></i></a>")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                </div>")
        result_builder.AppendLine("")

        ' Desktop alarm list. Its height class is height-480 when no station is offline and
        ' height-395 when the offline header above it takes space.
        result_builder.AppendLine("                <div class=""d-none hay-alguna-alarma-d-lg-block" & If(num_estaciones_con_alarmas > 0, " d-lg-block", "") & " card card-style gradient-red no-hay-ninguna-estacion-sin-conexion-height-480 hay-alguna-estacion-sin-conexion-height-395" & If(num_estaciones_sin_conexion = 0, " height-480", " height-395") & """ style=""overflow: scroll; cursor: pointer; border-radius:0px 0px 20px 20px !important;"">")
        result_builder.AppendLine("                    <div class=""content mb-0 ms-2 me-0 mt-0"">")
        result_builder.AppendLine("                        <div class=""todo-list list-group list-custom-large contiene-listado-alarmas-activas"">")
        ' Alarm rows are written only when the user has access to at least one station. With zero
        ' stations the list container is still emitted, but empty.
        If DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Count > 0 Then

            For Each alarma In lista_alarmas_no_reconocidas
                ' idioma 5 uses a year-first date format. For example, 2 March 2024 at 14:05:09 is
                ' shown as 2024/03/02 14:05:09 instead of 02/03/2024 14:05:09. The escaped colons
                ' keep them literal rather than culture-dependent separators.
                Dim formato_fecha = "dd/MM/yyyy HH\:mm\:ss"
                If idioma = 5 Then
                    formato_fecha = "yyyy/MM/dd HH\:mm\:ss"
                End If

                'para aplicarles el timeOffset tenemos que parsear la fecha con "ParseSMS para que la convierta automáticamente 
                Dim estacion As String = CType(ParseSMS(alarma, "Estacion"), String)
                Dim nombre_estacion As String = ""
                If estacion IsNot Nothing AndAlso estacion <> "" AndAlso Nemos.ContainsKey(estacion) Then
                    nombre_estacion = Nemos(estacion).nombre_alias
                End If
                Dim fecha_alarma = CType(ParseSMS(alarma, "Fecha"), Date).ToString(formato_fecha)
                ' The alarm text from AlarmDataToText is cleaned in two steps. The regex removes
                ' runs of Unicode "other" characters (category C, which covers control and format
                ' characters), and then backslashes are removed. The result is HTML-encoded when
                ' written.
                Dim texto_simplificado_alarma = Regex.Replace(Globales.InstanciaCommsServer.AlarmDataToText(alarma, -1), "[\p{C}]+", "").Replace("\", "")

                ' Unacknowledged alarms are drawn with a red exclamation icon. The acknowledged
                ' loop below builds identical rows with a yellow wrench icon, and unacknowledged
                ' rows always come first.
                result_builder.AppendLine("                            <a href=""alarms.html"" data-menu=""menu-cart-item"">")
                result_builder.AppendLine("                                <i class=""fa fa-exclamation bg-red-dark rounded-xl color-red2-dark font-12 font-12""></i>")
                result_builder.AppendLine("                                <span class=""color-black"">" & HttpUtility.HtmlEncode(texto_simplificado_alarma) & "</span>")
                result_builder.AppendLine("                                <strong class=""color-white"" style=""white-space: nowrap;"">" & fecha_alarma & " - <b>" & HttpUtility.HtmlEncode(nombre_estacion) & "</b></strong>")
                result_builder.AppendLine("                            </a>")

            Next
            For Each alarma In lista_alarmas_reconocidas
                Dim formato_fecha = "dd/MM/yyyy HH\:mm\:ss"
                If idioma = 5 Then
                    formato_fecha = "yyyy/MM/dd HH\:mm\:ss"
                End If

                'para aplicarles el timeOffset tenemos que parsear la fecha con "ParseSMS para que la convierta automáticamente 
                Dim estacion As String = CType(ParseSMS(alarma, "Estacion"), String)
                Dim nombre_estacion As String = ""
                If estacion IsNot Nothing AndAlso estacion <> "" AndAlso Nemos.ContainsKey(estacion) Then
                    nombre_estacion = Nemos(estacion).nombre_alias
                End If
                Dim fecha_alarma = CType(ParseSMS(alarma, "Fecha"), Date).ToString(formato_fecha)
                Dim texto_simplificado_alarma = Regex.Replace(Globales.InstanciaCommsServer.AlarmDataToText(alarma, -1), "[\p{C}]+", "").Replace("\", "")

                result_builder.AppendLine("                            <a href=""alarms.html"" data-menu=""menu-cart-item"">")
                result_builder.AppendLine("                                <i class=""fa fa-wrench bg-yellow-dark rounded-xl color-red2-dark font-12 font-12""></i>")
                result_builder.AppendLine("                                <span class=""color-black"">" & HttpUtility.HtmlEncode(texto_simplificado_alarma) & "</span>")
                result_builder.AppendLine("                                <strong class=""color-white"" style=""white-space: nowrap;"">" & fecha_alarma & " - <b>" & HttpUtility.HtmlEncode(nombre_estacion) & "</b></strong>")
                result_builder.AppendLine("                            </a>")

            Next


        End If
        result_builder.AppendLine("                        </div>  ")
        result_builder.AppendLine("                    </div>")
        result_builder.AppendLine("                </div>")
        result_builder.AppendLine("            </div>")

        'grafica de la estacion 
        result_builder.AppendLine("            <div class=""" & If(DatosUsuarios(usuario).sinopticos_en_dashboard AndAlso DatosUsuarios(usuario).RealTEn = True, "", "d-none d-lg-block ") & "no-hay-alarmas-ni-estaciones-sin-conexion-col-lg-12 hay-alguna-alarma-o-estacion-sin-conexion-col-lg-8 hay-alguna-alarma-o-estacion-sin-conexion-col-xl-9" & If(usuario_app = False, " hay-alguna-alarma-o-estacion-sin-conexion-ps-0", "") & If(num_estaciones_sin_conexion = 0 AndAlso num_estaciones_con_alarmas = 0, " col-lg-12", " col-lg-8 col-xl-9" & If(usuario_app = False, " ps-0", "")) & """>")

        Dim estaciones_recepcion_devices As New List(Of String)
        Dim diccionario As Dictionary(Of String, List(Of String))
        ' The returned dictionary maps each dashboard station to its channel entries. The helper
        ' also fills estaciones_recepcion_devices, which the graph rows later index by the same
        ' position as the dictionary's keys. So the helper must add one entry per key, in the same
        ' order.
        diccionario = obtener_diccionario_canales_estaciones_dashboard(usuario, idioma, estaciones_recepcion_devices)

        If DatosUsuarios(usuario).sinopticos_en_dashboard AndAlso DatosUsuarios(usuario).RealTEn = True Then
            Dim i As Integer = 0
            Dim sinoptico_primera_estacion As String
            ' Each station's synoptic name comes from its own configuration, or from the per-model
            ' default when that name is empty. If the synoptic is not yet in datos_sinopticos_web,
            ' devolverSinoptico is called first, because the code below reads that entry's size
            ' and background directly.
            For Each nemo As String In diccionario.Keys()
                sinoptico_primera_estacion = Nemos(nemo).Sinoptic_configuration.Sinoptic
                If sinoptico_primera_estacion = "" Then
                    sinoptico_primera_estacion = sinopticos_por_defecto_modelos(Nemos(nemo).Model)
                End If
                If Not datos_sinopticos_web.ContainsKey(sinoptico_primera_estacion) Then
                    devolverSinoptico(sinoptico_primera_estacion, False)
                End If

                ' Only the first station writes the tab bar, the container, the warning layer, the
                ' unnumbered "current" hidden inputs and the visible iframe. Every station,
                ' including the first, writes the numbered hidden inputs that the tabs read.
                If i = 0 Then
                    'estaciones con sinóptico
                    If diccionario.Keys.Count > 1 Then
                        ' Tabs are drawn only when there is more than one station. Tab n's onClick
                        ' copies the _n hidden inputs into the current inputs and updates the
                        ' iframe's src, width, height and background, the container background and
                        ' the warning layer's display. The n matches the numbered inputs because
                        ' both loops walk diccionario.Keys in the same order.
                        result_builder.AppendLine("                <div class=""tab-controls tabs-small tabs-rounded font-600"" data-highlight=""bg-highlight"" style=""margin-left: 15px;margin-right: 15px;"">")
                        Dim contador As Integer = 0
                        For Each id_nemo As String In diccionario.Keys()
                            result_builder.AppendLine("                    <a onClick=""(function(){document.getElementById('ancho_original_sinoptico').value=document.getElementById('ancho_original_sinoptico_" & (contador + 1) & "').value;document.getElementById('alto_original_sinoptico').value=document.getElementById('alto_original_sinoptico_" & (contador + 1) & "').value;document.getElementById('estacion_seleccionada_sinoptico').value=document.getElementById('estacion_sinoptico_" & (contador + 1) & "').value;document.getElementById('frame_sinoptico').src=document.getElementById('url_frame_sinoptico_" & (contador + 1) & "').value;document.getElementById('frame_sinoptico').width=document.getElementById('ancho_original_sinoptico_" & (contador + 1) & "').value;document.getElementById('frame_sinoptico').height=document.getElementById('alto_original_sinoptico_" & (contador + 1) & "').value;document.getElementById('capa_estacion_antigua').style.display=document.getElementById('avisar_estacion_antigua_" & (contador + 1) & "').value;document.getElementById('frame_sinoptico').parentElement.style.backgroundColor=document.getElementById('fondo_original_sinoptico_" & (contador + 1) & "').value;document.getElementById('contenedor_general_sinoptico').style.backgroundColor=document.getElementById('fondo_original_sinoptico_" & (contador + 1) & "').value;return false;})();return false;"" href=""#""" & If(id_nemo = diccionario.Keys.First(), " data-active", "") & " style=""" & If(id_nemo = diccionario.Keys.First(), "border-bottom-left-radius: 0 !important; ", "") & If(id_nemo = diccionario.Keys.Last(), "border-bottom-right-radius: 0 !important; ", "") & "white-space: nowrap; overflow: hidden; text-overflow: ellipsis;"">" & HttpUtility.HtmlEncode(Nemos(id_nemo).nombre_alias) & "</a>")
                            contador += 1
                        Next
                        result_builder.AppendLine("                </div>")
                    End If
                    ' The container background starts as the first station's synoptic background.
                    ' With tabs, the card is 514 high and its top corners are squared so it joins
                    ' the tab bar; without tabs it is 550 high.
                    result_builder.AppendLine("                <div id=""contenedor_general_sinoptico"" class=""card card-style"" style=""background-color: " & datos_sinopticos_web(sinoptico_primera_estacion).fondo_inicial & " !important; overflow: hidden;" & If(diccionario.Keys.Count > 1, "border-radius:0px 0px 20px 20px !important;", "") & """ data-card-height=""" & If(diccionario.Keys.Count > 1, "514", "550") & """>")
                    Try
                        ' The firmware banner is shown ("inline") for stations that are neither
                        ' VIRTUAL_ALIAS nor Sumas and whose firmware is empty, or longer than one
                        ' character with a dot-less value below 720. For example, "7.15" gives 715
                        ' and shows the banner, "7.20" gives 720 and hides it, and "8" is too
                        ' short and hides it. If anything here throws, the layer is simply not
                        ' written.
                        result_builder.AppendLine("                <div id=""capa_estacion_antigua"" style=""font-size: " & If(usuario_app, "15", "18") & "px; font-weight: bold; line-height: 30px; padding-left: 10px; text-align: center; padding-right: 10px; display: " & If(Nemos(nemo).Model <> VIRTUAL_ALIAS AndAlso Nemos(nemo).Model <> "Sumas" AndAlso (Nemos(nemo).FirmwareVersion Is Nothing OrElse Nemos(nemo).FirmwareVersion = "" OrElse (Nemos(nemo).FirmwareVersion.Length > 1 AndAlso Val(Nemos(nemo).FirmwareVersion.Replace(".", "")) < 720)), "inline", "none") & "; position: absolute; left: 0; right: 0; top: 35px; z-index: 1004; background-color: yellow; color: black;"">" & Lang.Translate("Es necesario actualizar esta estación a firmware superior a 7.20 para seguir conectando a Zeus", idioma) & "</div>")
                    Catch ex As Exception
                    End Try
                    result_builder.AppendLine("                        <input type=""hidden"" id=""ancho_original_sinoptico"" value=""" & datos_sinopticos_web(sinoptico_primera_estacion).ancho & """ />")
                    result_builder.AppendLine("                        <input type=""hidden"" id=""alto_original_sinoptico"" value=""" & datos_sinopticos_web(sinoptico_primera_estacion).alto & """ />")
                    ' The station key is stored URL-encoded, so the Ampliar click handlers can
                    ' append it straight to synoptics.html?estacion=.
                    result_builder.AppendLine("                        <input type=""hidden"" id=""estacion_seleccionada_sinoptico"" value=""" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & """ />")
                End If

                ' The numbered inputs for the second and later stations are appended after the
                ' first station's container has been closed. They still sit inside the column and
                ' are found by id.
                result_builder.AppendLine("                        <input type=""hidden"" id=""ancho_original_sinoptico_" & (i + 1) & """ value=""" & datos_sinopticos_web(sinoptico_primera_estacion).ancho & """ />")
                result_builder.AppendLine("                        <input type=""hidden"" id=""alto_original_sinoptico_" & (i + 1) & """ value=""" & datos_sinopticos_web(sinoptico_primera_estacion).alto & """ />")
                result_builder.AppendLine("                        <input type=""hidden"" id=""fondo_original_sinoptico_" & (i + 1) & """ value=""" & datos_sinopticos_web(sinoptico_primera_estacion).fondo_inicial & """ />")
                result_builder.AppendLine("                        <input type=""hidden"" id=""estacion_sinoptico_" & (i + 1) & """ value=""" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & """ />")
                ' The synoptic URL passes the station (e), its display name (ne), the user (u), a
                ' key from generar_clave_sinoptico_web for this user and station (k), and the
                ' language (l). All values are URL-encoded as UTF-8. The first station's iframe
                ' src below uses the same pattern.
                result_builder.AppendLine("                        <input type=""hidden"" id=""url_frame_sinoptico_" & (i + 1) & """ value=""sinoptico.html?e=" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & "&ne=" & HttpUtility.UrlEncode(Nemos(nemo).nombre_alias, Encoding.UTF8) & "&u=" & HttpUtility.UrlEncode(usuario, Encoding.UTF8) & "&k=" & HttpUtility.UrlEncode(generar_clave_sinoptico_web(usuario, nemo), Encoding.UTF8) & "&l=" & idioma & """ />")
                Try
                    ' The tab script writes this "inline" or "none" value into
                    ' capa_estacion_antigua's style.display when the tab is selected. This check
                    ' excludes "Sumas", like the one used for the first view.
                    result_builder.AppendLine("                        <input type=""hidden"" id=""avisar_estacion_antigua_" & (i + 1) & """ value=""" & If(Nemos(nemo).Model <> VIRTUAL_ALIAS AndAlso Nemos(nemo).Model <> "Sumas" AndAlso (Nemos(nemo).FirmwareVersion Is Nothing OrElse Nemos(nemo).FirmwareVersion = "" OrElse (Nemos(nemo).FirmwareVersion.Length > 1 AndAlso Val(Nemos(nemo).FirmwareVersion.Replace(".", "")) < 720)), "inline", "none") & """ />")
                Catch ex As Exception
                End Try

                'grafica sinóptico
                If i = 0 Then
                    ' Two Ampliar buttons, one per theme, open synoptics.html for whichever
                    ' station is currently stored in estacion_seleccionada_sinoptico. This means
                    ' they follow the tab the user picked, not only the first station.
                    result_builder.AppendLine("                        <div class=""card-top text-end ps-2 pe-3 pt-4 show-on-theme-light"" style=""width:auto; right:0px !important; left: initial;background-color:white; height:30px; cursor: pointer; padding-top:5px !important; border-radius:20px 0px 0px 20px !important;"" onclick=""window.location='synoptics.html?estacion='+document.getElementById('estacion_seleccionada_sinoptico').value;"">")
                    result_builder.AppendLine("                        <a href=""#"" class=""show-on-theme-light""><h4 class=""font-16 color-highlight""><i class=""fa fa-arrow-alt-circle-right pe-2""></i>" & Lang.Translate("Ampliar", idioma) & "</h4></a></div>")

                    result_builder.AppendLine("                        <div class=""card-top text-end ps-2 pe-3 pt-4 show-on-theme-dark"" style=""width:auto; right:0px !important; left: initial;background-color:#0f1117; height:30px; cursor: pointer; padding-top:5px !important; border-radius:20px 0px 0px 20px !important;"" onclick=""window.location='synoptics.html?estacion='+document.getElementById('estacion_seleccionada_sinoptico').value;"">")
                    result_builder.AppendLine("                        <a href=""#"" class=""show-on-theme-dark""><h4 class=""font-16 color-highlight""><i class=""fa fa-arrow-alt-circle-right pe-2""></i>" & Lang.Translate("Ampliar", idioma) & "</h4></a></div>")
                    result_builder.AppendLine("                        <div class=""card-overlay"" style=""line-height:0px;"">")
                    ' The iframe starts hidden with display:none. Its onload handler hides the
                    ' MensajeCargando loading text and shows the frame, so a synoptic that never
                    ' loads leaves the loading text in place.
                    result_builder.AppendLine("                            <div width=""100%"" style=""display:table-cell; text-align:center; vertical-align:middle;""><div width=""100%"" style=""height:100%; background-color: " & datos_sinopticos_web(sinoptico_primera_estacion).fondo_inicial & " !important;""><iframe id=""frame_sinoptico"" scrolling=""no"" width=""" & datos_sinopticos_web(sinoptico_primera_estacion).ancho & """ height=""" & datos_sinopticos_web(sinoptico_primera_estacion).alto & """ src=""sinoptico.html?e=" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & "&ne=" & HttpUtility.UrlEncode(Nemos(nemo).nombre_alias, Encoding.UTF8) & "&u=" & HttpUtility.UrlEncode(usuario, Encoding.UTF8) & "&k=" & HttpUtility.UrlEncode(generar_clave_sinoptico_web(usuario, nemo), Encoding.UTF8) & "&l=" & idioma & """ style=""border: none; -moz-transform-origin: 0 0; -webkit-transform-origin: 0 0; -o-transform-origin: 0 0; -ms-transform-origin: 0 0; display:none;"" onload=""document.getElementById('MensajeCargando').style.display = 'none'; this.style.display = 'block';""></iframe><div id=""MensajeCargando"" style=""width: 100%; z-index: 1000; top: 50px; color:#9f9f9f; font-size:15px; left: 0px; position: absolute; text-align:center;"">" & Lang.Translate("Cargando", idioma) & "...</div></div></div>")
                    result_builder.AppendLine("                        </div>")
                    result_builder.AppendLine("                </div>")
                End If

                i += 1
            Next
        Else
            ' Without synoptics, the column shows a map card. Its iframe has no src here, only a
            ' data-url-mapa attribute. When the summary column is in use, ms-0 is added.
            result_builder.AppendLine("                <div class=""card card-style hay-alguna-alarma-o-estacion-sin-conexion-ms-0" & If(num_estaciones_sin_conexion <> 0 Or num_estaciones_con_alarmas <> 0, " ms-0", "") & """ data-card-height=""550"">")
            result_builder.AppendLine("                    <div class=""card-top text-end ps-2 pe-3 pt-4 show-on-theme-light"" style=""width:auto; right:0px !important; left: initial;background-color:white; height:35px; cursor: pointer; padding-top:5px !important; border-bottom-left-radius:10px !important;"" onclick=""window.location='map-fullscreen.html';"">")
            result_builder.AppendLine("                    <a href=""#"" class=""show-on-theme-light""><h4 class=""font-16 color-highlight""><i class=""fa fa-arrow-alt-circle-right pe-2""></i>" & Lang.Translate("Ampliar", idioma) & "</h4></a></div>")
            result_builder.AppendLine("                    <div class=""card-top text-end ps-2 pe-3 pt-4 show-on-theme-dark"" style=""width:auto; right:0px !important; left: initial;background-color:#0f1117; height:35px; cursor: pointer; padding-top:5px !important; border-bottom-left-radius:10px !important;"" onclick=""window.location='map-fullscreen.html?oscuro=true';"">")
            result_builder.AppendLine("                    <a href=""#"" class=""show-on-theme-dark""><h4 class=""font-16 color-highlight""><i class=""fa fa-arrow-alt-circle-right pe-2""></i>" & Lang.Translate("Ampliar", idioma) & "</h4></a></div>")
            result_builder.AppendLine("                    <div class=""card-overlay"" style=""line-height:0px;"">")
            result_builder.AppendLine("                        <iframe id=""mapa"" class=""bg-theme"" data-url-mapa=""mapa.html"" width=""100%"" height=""100%""></iframe>")
            result_builder.AppendLine("                    </div>")
            result_builder.AppendLine("                </div>")
        End If

        result_builder.AppendLine("            </div>")
        result_builder.AppendLine("        </div>")
        result_builder.AppendLine("")

        'renderizar las graficas disponibles solo si el sinoptico no está marcado o el usuario no es de la app 
        If Not DatosUsuarios(usuario).sinopticos_en_dashboard OrElse DatosUsuarios(usuario).RealTEn = False OrElse usuario_app = False Then
            Dim contador_estacion As Integer = 0

            For Each nemo As String In diccionario.Keys()
                result_builder.AppendLine("        <div class=""row mb-0"">")
                result_builder.AppendLine("            <div class=""col-12 col-lg-9 col-xxl-10"">")
                result_builder.AppendLine("                <div class=""card card-style mb-1"" data-card-height=""300"">")
                result_builder.AppendLine("                    <div class=""ps-2 pe-2 pt-2 mb-n1 bg-theme rounded-sm"">")
                result_builder.AppendLine("                        <div class=""d-flex"">")
                result_builder.AppendLine("                            <div>")
                ' Each station name is written four times, as two sizes by two themes. The
                ' dark-theme links add oscuro=true, and CSS classes choose which copy is visible.
                result_builder.AppendLine("                                <a href=""graph-fullscreen.html?estacion=" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & """ class=""show-on-theme-light""><h4 class=""d-none d-lg-block font-18"">" & HttpUtility.HtmlEncode(Nemos(nemo).nombre_alias) & "</h4></a>")
                result_builder.AppendLine("                                <a href=""graph-fullscreen.html?estacion=" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & "&oscuro=true"" class=""show-on-theme-dark""><h4 class=""d-none d-lg-block font-18"">" & HttpUtility.HtmlEncode(Nemos(nemo).nombre_alias) & "</h4></a>")
                result_builder.AppendLine("                                <a href=""graph-fullscreen.html?estacion=" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & """ class=""show-on-theme-light""><h2 class=""d-block d-lg-none mb-0"" style=""white-space: nowrap; max-width: calc(100vw - 130px); overflow-x: clip;"">" & HttpUtility.HtmlEncode(Nemos(nemo).nombre_alias) & "</h2></a>")
                result_builder.AppendLine("                                <a href=""graph-fullscreen.html?estacion=" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & "&oscuro=true"" class=""show-on-theme-dark""><h2 class=""d-block d-lg-none mb-0"" style=""white-space: nowrap; max-width: calc(100vw - 130px); overflow-x: clip;"">" & HttpUtility.HtmlEncode(Nemos(nemo).nombre_alias) & "</h2></a>")
                result_builder.AppendLine("                            </div>")
                result_builder.AppendLine("                            <div class=""ms-auto bg-theme"" style=""white-space: nowrap;"">")
                result_builder.AppendLine("                                <a href=""graph-fullscreen.html?estacion=" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & """ class=""show-on-theme-light""><h4 class=""font-16 color-highlight""><i class=""fa fa-arrow-alt-circle-right pe-2""></i>" & Lang.Translate("Ampliar", idioma) & "</h4></a>")
                result_builder.AppendLine("                                <a href=""graph-fullscreen.html?estacion=" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & "&oscuro=true"" class=""show-on-theme-dark""><h4 class=""font-16 color-highlight""><i class=""fa fa-arrow-alt-circle-right pe-2""></i>" & Lang.Translate("Ampliar", idioma) & "</h4></a>")
                result_builder.AppendLine("                            </div>")
                result_builder.AppendLine("                        </div>")
                result_builder.AppendLine("                    </div>")
                result_builder.AppendLine("                    <div class=""content mb-0"" style=""margin:0px !important;"">")
                ' The graph iframe is given its URL through data-url-grafica-dashboard, not src.
                ' Its class includes the station id from
                ' Maps_obtener_id_estacion_a_partir_de_nombre_original, and the elapsed-time spans
                ' below use that same id.
                result_builder.AppendLine("                        <iframe class=""contiene-grafica-dashboard contiene_grafica_dashboard_" & Maps_obtener_id_estacion_a_partir_de_nombre_original(nemo) & " bg-theme"" data-url-grafica-dashboard=""grafica.html?estacion=" & HttpUtility.UrlEncode(nemo, Encoding.UTF8) & """ width=""100%"" height=""270px;""></iframe>")
                result_builder.AppendLine("                    </div>")
                result_builder.AppendLine("                </div>")
                result_builder.AppendLine("            </div>")

                ' The elapsed time and UTC date come from the station at the same position in
                ' estaciones_recepcion_devices, not from nemo itself. For idioma 2, "hace "
                ' including its space is removed before " ago" is appended, and no trailing space
                ' was added here, unlike the offline lists.
                Dim tiempo_transcurrido = LastValElapsedtime(estaciones_recepcion_devices(contador_estacion), idioma).Replace(Lang.Translate("Los ultimos datos conocidos son de hace", idioma), Lang.Translate("hace", idioma))
                If idioma = 2 AndAlso tiempo_transcurrido.Length > 1 Then
                    tiempo_transcurrido = tiempo_transcurrido.Replace(Lang.Translate("hace", idioma) & " ", "") & " ago"
                End If
                ' The format copies T and Z as literal characters around DateOfValues. For
                ' example, 5 March 2024 at 08:30:00 becomes 2024-03-05T08:30:00Z. The hidden span
                ' carrying it is repeated in the mobile and desktop headers under the same class.
                Dim fecha_utc As String = Nemos(estaciones_recepcion_devices(contador_estacion)).Channels_last_known_values.DateOfValues.ToString("yyyy-MM-ddTHH\:mm\:ssZ")
                result_builder.AppendLine("          <h4 class=""d-block d-lg-none font-16 float-end color-highlight ms-4 mt-1"" style=""font-weight:600 !important;""><i class=""fa fa-history pe-2""></i><span class=""contiene_valor_valores_son_de_hace_" & Maps_obtener_id_estacion_a_partir_de_nombre_original(nemo) & """>" & tiempo_transcurrido & "</span><span class=""d-none contiene_valor_fecha_UTC_" & Maps_obtener_id_estacion_a_partir_de_nombre_original(nemo) & """>" & fecha_utc & "</span>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</h4>")
                result_builder.AppendLine("          <div class=""col-12 col-lg-3 col-xxl-2"">")
                result_builder.AppendLine("            <div class=""d-block d-lg-none card card-style mb-5"">")
                ' The slider id uses the station position, for example double-slider-0 for the
                ' first station, which keeps ids unique across stations.
                result_builder.AppendLine("                <div class=""d-block d-lg-none splide double-slider visible-slider slider-no-arrows slider-no-dots"" id=""double-slider-" & contador_estacion & """>")
                result_builder.AppendLine("                    <div class=""splide__track"">")
                result_builder.AppendLine("                        <div class=""splide__list"">")

                Dim contador_canales = 0S

                For Each canal As String In diccionario(nemo)
                    ' A channel entry "ABC:3" refers to channel 3 of station ABC, while a plain
                    ' "5" means channel 5 of the current station. Val turns non-numeric text into
                    ' channel 0.
                    Dim nemo_canal As String = If(canal.Contains(":"), Split(canal, ":")(0), nemo)
                    Dim numero_canal As Short = If(canal.Contains(":"), Val(Split(canal, ":")(1)), Val(canal))
                    result_builder.AppendLine("                            <div class=""d-block d-lg-none splide__slide"">")
                    result_builder.AppendLine("                                <div data-card-height=""50"" class=""card rounded-m m-2 shadow-l"">")
                    result_builder.AppendLine("                                    <div class=""card-center mb-2"">")
                    ' Each channel's HTML comes from Dashboard_ObtenerValorCanalHtml. The mobile
                    ' slides pass True as the fourth argument, and the desktop list later passes
                    ' False for the same channels.
                    result_builder.AppendLine(Dashboard_ObtenerValorCanalHtml(nemo_canal, numero_canal, False, True, contador_canales, idioma))
                    result_builder.AppendLine("                                    </div>")
                    result_builder.AppendLine("                                </div>")
                    result_builder.AppendLine("                            </div>")
                Next


                result_builder.AppendLine("                        </div>")
                result_builder.AppendLine("                    </div>")
                result_builder.AppendLine("                </div>")
                result_builder.AppendLine("            </div>")

                result_builder.AppendLine("                <div class=""d-none d-lg-block card card-style ms-0"" data-card-height=""300"">")
                result_builder.AppendLine("                    <div class=""card-top px-3 py-2"">")
                result_builder.AppendLine("                        <h4 class=""font-15 float-end color-highlight"" style=""white-space: nowrap;""><i class=""d-none d-lg-inline-block fa fa-history pe-2""></i><span class=""contiene_valor_valores_son_de_hace_" & Maps_obtener_id_estacion_a_partir_de_nombre_original(nemo) & """>" & tiempo_transcurrido & "</span><span class=""d-none contiene_valor_fecha_UTC_" & Maps_obtener_id_estacion_a_partir_de_nombre_original(nemo) & """>" & fecha_utc & "</span></h4>")
                result_builder.AppendLine("                    </div>")
                result_builder.AppendLine("                    <div class=""content mb-0 mt-2"">")
                result_builder.AppendLine("                        <h4>&nbsp;</h4>")
                result_builder.AppendLine("                    </div>")
                result_builder.AppendLine("                    <div class=""content mb-0"" style=""overflow-y:scroll; margin:0px 0px 0px 8px !important; height:250px !important; padding-right: 10px !important;"">")

                ' contador_canales is set back to 0 before the desktop list. This way, both lists
                ' start from the same value whatever the helper does with it.
                contador_canales = 0
                For Each canal As String In diccionario(nemo)
                    Dim nemo_canal As String = If(canal.Contains(":"), Split(canal, ":")(0), nemo)
                    Dim numero_canal As Short = If(canal.Contains(":"), Val(Split(canal, ":")(1)), Val(canal))
                    result_builder.AppendLine(Dashboard_ObtenerValorCanalHtml(nemo_canal, numero_canal, False, False, contador_canales, idioma))
                Next

                result_builder.AppendLine("                    </div>")
                result_builder.AppendLine("                </div>")


                result_builder.AppendLine("            </div>")

                result_builder.AppendLine("        </div>")

                contador_estacion += 1
            Next

        End If

        result_builder.AppendLine("")
        result_builder.AppendLine("    </div>")
        result_builder.AppendLine("")

        result_builder.AppendLine("    <div id=""popup-estaciones-sin-conexion"" class=""menu menu-box-modal rounded-m bg-orange-light"" data-menu-width=""350"" data-menu-height=""390"">")
        result_builder.AppendLine("        <div class=""menu-title mb-0"">")
        ' The popup title joins the count and the translated phrase and then lowercases the whole
        ' string, for example "4 estaciones sin conexión" in the translated language.
        result_builder.AppendLine("            <h1 class=""font-800 font-18 color-white contiene_texto_estaciones_en_fallo_conexion"" style=""line-height: 17px !important; margin-top: 6px;"">" & (num_estaciones_sin_conexion & " " & Lang.Translate("Estaciones sin conexión", idioma)).ToLower() & "</h1>")
        result_builder.AppendLine("            <a href=""#"" class=""close-menu""><i class=""fa fa-times-circle color-white""></i></a>")
        result_builder.AppendLine("        </div>")

        result_builder.AppendLine("        ")
        result_builder.AppendLine("        <div class=""content mb-0 mt-0"">")
        result_builder.AppendLine("            <div class=""todo-list list-group list-custom-large contiene-listado-estaciones-sin-conexion-popup"" style=""height: 323px; overflow-y: scroll;"">")
        ' The popup list uses the same filter and VIRTUAL_ALIAS substitution as the desktop
        ' offline list, so both show the same stations in the same order, only with different
        ' markup.
        For Each kvp As KeyValuePair(Of String, Integer) In hay_estaciones_en_fallo_conexion
            If kvp.Value = -1 AndAlso kvp.Key IsNot Nothing AndAlso kvp.Key <> "" AndAlso Nemos.ContainsKey(kvp.Key) Then
                Dim nemo As String = kvp.Key
                If Nemos(kvp.Key).Model = VIRTUAL_ALIAS AndAlso Nemos(kvp.Key).Views.ContainsKey("ZEUSDEFVIEW") AndAlso Nemos(kvp.Key).Views("ZEUSDEFVIEW").Count > 0 Then
                    For Each it As String In Nemos(kvp.Key).Views("ZEUSDEFVIEW").ToList
                        If it.Contains(":") Then
                            Dim nemo_original = Split(it, ":")(0)
                            If nemo_original IsNot Nothing AndAlso nemo_original <> "" AndAlso Nemos.ContainsKey(nemo_original) AndAlso Nemos(nemo_original).Channels_last_known_values.DateOfValues > Now.AddDays(-20000) Then
                                nemo = nemo_original
                                Exit For
                            End If
                        End If
                    Next
                End If
                result_builder.AppendLine("                <a href=""#"" onClick=""(function(){var pwaName = 'Zeus6';if (document.getElementById('frame_sinoptico')){location.href='synoptics.html?estacion='+encodeURIComponent('" & HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(kvp.Key)) & "');} else {location.href='graph-fullscreen.html?estacion='+encodeURIComponent('" & HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(kvp.Key)) & "')+(localStorage.getItem(pwaName+'-Theme') == 'dark-mode' ? '&oscuro=true' : '');};return false;})();return false;"">")
                result_builder.AppendLine("                    <strong class=""mt-4"" style=""text-transform: capitalize;""></strong>")
                result_builder.AppendLine("                    <h1 class=""font-14 mt-2 mb-0 color-white pb-0"">" & HttpUtility.HtmlEncode(Nemos(kvp.Key).nombre_alias) & "</h1>")
                Dim tiempo_transcurrido = LastValElapsedtime(nemo, idioma).Replace(Lang.Translate("Los ultimos datos conocidos son de hace", idioma), Lang.Translate("hace", idioma)) & " "
                If idioma = 2 AndAlso tiempo_transcurrido.Length > 1 Then
                    tiempo_transcurrido = tiempo_transcurrido.Replace(Lang.Translate("hace", idioma), "") & " ago"
                End If
                result_builder.AppendLine("                    <h2 class=""font-600 font-14 mt-n2"">" & tiempo_transcurrido & "</h2>")
                result_builder.AppendLine("                </a>")
            End If
        Next
        result_builder.AppendLine("            </div>  ")
        result_builder.AppendLine("        </div>")
        result_builder.AppendLine("    </div>")


        ' An empty popup holding an iframe of width 0%. The close link sets the width back to 0%
        ' whenever the popup is dismissed.
        result_builder.AppendLine("    <div id=""popup-url-externa"" class=""menu menu-box-modal rounded-m"" style=""width:90%; height:80%;"">")
        result_builder.AppendLine("        <div class=""menu-title"">")
        result_builder.AppendLine("            <h1 id=""estacion-url-mas-info"" class=""font-800 font-18"" style=""line-height: 17px !important; margin-top: 6px;"">&nbsp;</h1>")
        result_builder.AppendLine("            <a href=""#"" onclick=""document.getElementById('frame-url-externa').style.width='0%'"" class=""close-menu""><i class=""fa fa-times-circle color-orange-dark""></i></a>")
        result_builder.AppendLine("        </div>")
        result_builder.AppendLine("        <div class=""content mt-0"">")
        result_builder.AppendLine("            <div style=""line-height:0px"">")
        result_builder.AppendLine("                <iframe id=""frame-url-externa"" class=""bg-theme"" width=""0%"" style=""height:calc(70vh);""></iframe>")
        result_builder.AppendLine("            </div>")
        result_builder.AppendLine("        </div>")
        result_builder.AppendLine("    </div>")


        'cajon de popup con el aviso general si es que existe: 

        If Trim(cache_mensaje_aviso_general_zeusweb).Length > 0 AndAlso Not InstanciaCommsServer.lista_usuarios_aceptaron_general_warning.ContainsKey(usuario) Then
            result_builder.AppendLine("    <div id=""popup-general-warning"" class=""menu menu-box-modal rounded-m"">")
            result_builder.AppendLine("        <div class=""menu-title mb-0 text-center"">")
            result_builder.AppendLine("            <h1 class=""font-800"" style=""line-height: 17px !important; margin-top: 6px;"">" & Lang.Translate("Aviso", idioma) & "</h1>")
            result_builder.AppendLine("        </div>")
            result_builder.AppendLine("        ")
            result_builder.AppendLine("        <div class=""content mb-0 mt-0 text-center"">")
            result_builder.AppendLine("            <h1 class=""font-800 font-18 mt-4"" style=""line-height: 17px !important;"">" & cache_mensaje_aviso_general_zeusweb & "</h1>")
            result_builder.AppendLine("            <a href=""#"" id=""btn-aceptar-general-warning"" class=""btn btn-center-l bg-highlight rounded-sm font-600 mt-4 mb-4 border-0 close-menu"">" & Lang.Translate("Aceptar", idioma) & "</a>")
            result_builder.AppendLine("        </div>")
            result_builder.AppendLine("    </div>")
        End If

        'end aviso general 

        If usuario_app Then
            ' Only app users get the bottom dropdown menus for stations and reports.
            result_builder.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(usuario, "", idioma))
        End If

        result_builder.AppendLine("</div>")
        result_builder.AppendLine("")

        ' DevolverPie closes the page with the footer, after the page wrapper div, and then the
        ' body and html tags are closed.
        result_builder.AppendLine(DevolverPie())
        result_builder.AppendLine("</body>")
        result_builder.AppendLine("</html>")


        ' The StringBuilder is converted once at the end, so each AppendLine above only adds to
        ' the buffer.
        Return result_builder.ToString

    End Function


End Module
