Imports System.Drawing
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web
Imports Newtonsoft.Json
Imports System.Net.Sockets
Imports SpreadsheetLight.SLHorizontalAlignValues
Imports SpreadsheetLight
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ZeusServer.ZeusWebSinoptic

Partial Module ZeusWeb

    Public Async Function DevolverPaginaSinoptico(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)

        Dim sb As New StringBuilder

        Dim langsel = Lang.LangSel
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
            langsel = Val(cookies("lang"))
        End If

        Dim usuarioZeus = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", usuarioZeus)

        If usuarioZeus <> "" Then

            Dim estacion_elegida As String = ""

            parametros_get.TryGetValue("estacion", estacion_elegida)

            ' Seleccionamos la primera estación por defecto (si tuviera).
            If estacion_elegida = "" Then
                If DatosUsuarios.ContainsKey(usuarioZeus) Then
                    If DatosUsuarios(usuarioZeus).estaciones_a_las_que_tiene_acceso.Count > 0 Then
                        ' redirijo a la primera estacion que pueda ver... que es la primera de la lista de estaciones que conozco,
                        ' pero por comprobar que esté online y demás voy iterando en orden
                        For Each zeusid In DatosUsuarios(usuarioZeus).estaciones_a_las_que_tiene_acceso
                            estacion_elegida = zeusid
                            If Nemos.ContainsKey(estacion_elegida) AndAlso (Not Nemos(estacion_elegida).ocultar_en_zeusweb OrElse DatosUsuarios(usuarioZeus).AdminStationsEn) Then
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            If Not DatosUsuarios.ContainsKey(usuarioZeus) OrElse Not DatosUsuarios(usuarioZeus).estaciones_a_las_que_tiene_acceso.Contains(estacion_elegida, StringComparer.OrdinalIgnoreCase) Then
                Return ""
            End If

            Dim es_app = cookies.ContainsKey("app") Or cookies.ContainsKey("appIOS")

            Dim tiempo_real_forzado As Boolean = parametros_get.ContainsKey("realtime")

            Dim sinoptico As String = Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic

            If sinoptico = "" Then
                sinoptico = sinopticos_por_defecto_modelos(Nemos(estacion_elegida).Model)
            End If

            If Not datos_sinopticos_web.ContainsKey(sinoptico) Then
                devolverSinoptico(sinoptico, False)
            End If

            sb.AppendLine(DevolverCabecera(langsel, Nemos(estacion_elegida).nombre_alias, True))

            Dim clase_body As String = "theme-light"

            sb.AppendLine("<body class=""" & clase_body & """>")
            sb.AppendLine("")
            sb.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
            sb.AppendLine("")
            sb.AppendLine("<div id=""page"">")
            sb.AppendLine("")
            sb.AppendLine(Await DevolverMenu(conexion_bd, usuarioZeus, estacion_elegida, If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), langsel, "").ConfigureAwait(False))
            sb.AppendLine("")

            sb.AppendLine("    <div class=""page-content pb-0"">")
            sb.AppendLine("        <div id=""id_estacion"" style=""display:none;"">" & estacion_elegida & "</div>")
            sb.AppendLine("        <div class=""page-title mb-0 d-none d-xl-flex"">")
            sb.AppendLine("            <div class=""d-inline-block"">")
            sb.AppendLine("                <h1 class=""ms-3 me-2 mt-2 d-inline-block"">" & Nemos(estacion_elegida).nombre_alias & "</h1>")
            sb.AppendLine("                <a href=""#"" onclick=""(function(){document.getElementById('frame-url-externa').src = 'alarms.html?estacion=" & System.Web.HttpUtility.UrlEncode(estacion_elegida, Encoding.UTF8) & "'; document.getElementById('frame-url-externa').style.width = '100%'; document.getElementById('estacion-url-mas-info').innerText = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Alarmas", langsel)) & " " & HttpUtility.JavaScriptStringEncode(Lang.Translate("de", langsel)) & " " & Nemos(estacion_elegida).nombre_alias & "'; return document.getElementById('popup-url-externa').classList.add('menu-active'), document.querySelectorAll('.menu-hider')[0].classList.add('menu-active');})();return false;"" class=""btn btn-xxs rounded-l font-900 mt-n2 ms-0 gradient-grass external-link hay-alguna-alarma-estacion-actual-d-none" & If(InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuarioZeus).num_alarmas_por_estacion(estacion_elegida) <> 0, " d-none", "") & """ style=""white-space: nowrap; max-height: 30px;padding: 3px 10px !important;""><span class=""badge contiene_texto_num_alarmas_estacion"">0 " & Lang.Translate("alarmas", langsel) & " <i class=""fa fa-bell me-0""></i></span></a>")
            sb.AppendLine("                <a href=""#"" onclick=""(function(){document.getElementById('frame-url-externa').src = 'alarms.html?estacion=" & System.Web.HttpUtility.UrlEncode(estacion_elegida, Encoding.UTF8) & "'; document.getElementById('frame-url-externa').style.width = '100%'; document.getElementById('estacion-url-mas-info').innerText = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Alarmas", langsel)) & " " & HttpUtility.JavaScriptStringEncode(Lang.Translate("de", langsel)) & " " & Nemos(estacion_elegida).nombre_alias & "'; return document.getElementById('popup-url-externa').classList.add('menu-active'), document.querySelectorAll('.menu-hider')[0].classList.add('menu-active');})();return false;"" class=""btn btn-xxs rounded-l font-900 mt-n2 ms-0 bg-red-light external-link no-hay-ninguna-alarma-estacion-actual-d-none" & If(InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuarioZeus).num_alarmas_por_estacion(estacion_elegida) <= 0, " d-none", "") & """ style=""white-space: nowrap; max-height: 30px;padding: 3px 10px !important;""><span class=""badge contiene_texto_num_alarmas_estacion"">" & InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuarioZeus).num_alarmas_por_estacion(estacion_elegida) & " " & Lang.Translate("alarmas", langsel) & " <i class=""fa fa-bell me-0""></i></span></a>")
            sb.AppendLine("                <a href=""#"" onclick=""(function(){document.getElementById('frame-url-externa').src = 'alarms.html?estacion=" & System.Web.HttpUtility.UrlEncode(estacion_elegida, Encoding.UTF8) & "'; document.getElementById('frame-url-externa').style.width = '100%'; document.getElementById('estacion-url-mas-info').innerText = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Alarmas", langsel)) & " " & HttpUtility.JavaScriptStringEncode(Lang.Translate("de", langsel)) & " " & Nemos(estacion_elegida).nombre_alias & "'; return document.getElementById('popup-url-externa').classList.add('menu-active'), document.querySelectorAll('.menu-hider')[0].classList.add('menu-active');})();return false;"" class=""btn btn-xxs rounded-l font-900 mt-n2 ms-0 bg-yellow-dark external-link tiene-conexion-estacion-actual-d-none" & If(InstanciaCommsServer.cache_llamadas_obtener_diccionario_num_alarmas_o_no_conexion_usuario_cached(usuarioZeus).num_alarmas_por_estacion(estacion_elegida) <> -1, " d-none", "") & """ style=""white-space: nowrap; max-height: 30px;padding: 3px 10px !important;""><span class=""badge"">" & Lang.Translate("Sin conexión", langsel) & "</i></span></a>")
            sb.AppendLine("            </div>")
            sb.AppendLine("            <div class=""form-check icon-check me-0 mt-3"">")
            sb.AppendLine("                <input class=""form-check-input"" type=""checkbox"" onClick=""(function(){ window.location.href='synoptics.html?estacion=" & System.Web.HttpUtility.UrlEncode(estacion_elegida, Encoding.UTF8) & If(tiempo_real_forzado = False, "&realtime=true", "") & "'; return false;})();return false;""" & If(tiempo_real_forzado, " checked", "") & " id=""tiempo_real"">")
            sb.AppendLine("                <label class=""form-check-label color-theme"" for=""tiempo_real"">" & Lang.Translate("Forzar refresco en tiempo real", langsel) & "</label>")
            sb.AppendLine("                <i class=""icon-check-1 far fa-square color-highlight font-16""></i>")
            sb.AppendLine("                <i class=""icon-check-2 far fa-check-square font-16 color-highlight""></i>")
            sb.AppendLine("            </div>")
            sb.AppendLine("            <a href=""graph-fullscreen.html?estacion=" & System.Web.HttpUtility.UrlEncode(estacion_elegida, Encoding.UTF8) & """ class=""show-on-theme-light ms-2 btn btn-xs rounded-xl me-3 mt-2 font-600 btn-border border-highlight color-theme"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-chart-line me-2""></i>" & Lang.Translate("Ir a gráfica", langsel) & "</a>")
            sb.AppendLine("            <a href=""graph-fullscreen.html?estacion=" & System.Web.HttpUtility.UrlEncode(estacion_elegida, Encoding.UTF8) & "&oscuro=true"" class=""show-on-theme-dark ms-2 btn btn-xs rounded-xl me-3 mt-2 font-600 btn-border border-highlight color-theme"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-chart-line me-2""></i>" & Lang.Translate("Ir a gráfica", langsel) & "</a>")
            If DatosUsuarios(usuarioZeus).AdminStationsEn Then
                sb.AppendLine("            <a href=""#"" data-menu=""popup-configurar-sinoptico"" class=""ms-1 btn btn-xs rounded-xl me-2 mt-2 mb-1 font-600 btn-border border-gray-dark color-theme"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-cog me-2""></i>" & Lang.Translate("Ajustes", langsel) & "</a>")
            End If
            sb.AppendLine("            <a href=""#"" class=""botonPantallaCompleta ms-1 btn btn-xs rounded-xl me-3 mt-2 mb-3 font-600 btn-border border-gray-dark color-theme"" style=""white-space: nowrap; max-height: 34px;""><i class=""fa fa-expand""></i></a>")
            sb.AppendLine("        </div>")


            sb.AppendLine("        <input type=""hidden"" id=""ancho_original_sinoptico"" value=""" & datos_sinopticos_web(sinoptico).ancho & """ />")
            sb.AppendLine("        <input type=""hidden"" id=""alto_original_sinoptico"" value=""" & datos_sinopticos_web(sinoptico).alto & """ />")
            sb.AppendLine("        <div id=""contenedor_general_sinoptico"" class=""card card-style mb-0" & If(es_app, " ms-0 me-0 mt-0 shadow-none", "") & """ style=""height:calc(100vh" & If(es_app, "", " - 90px") & "); background-color: " & datos_sinopticos_web(sinoptico).fondo_inicial & " !important; overflow: hidden;" & If(es_app, " border-radius: 0px !important;", "") & """>")

            Try
                If Nemos(estacion_elegida).Model <> Globales.VIRTUAL_ALIAS AndAlso
                    Nemos(estacion_elegida).Model <> "Sumas" AndAlso
                    (If(Nemos(estacion_elegida).FirmwareVersion Is Nothing OrElse Nemos(estacion_elegida).FirmwareVersion = "", True, (Nemos(estacion_elegida).FirmwareVersion.Length > 1 AndAlso Val(Nemos(estacion_elegida).FirmwareVersion.Replace(".", "")) < 720))) Then
                    sb.AppendLine("				<div id=""capa_estacion_antigua"" style=""font-size: 18px; font-weight: bold; line-height: 30px; padding-left: 10px; text-align: center; padding-right: 10px; display: inline; position: absolute; left: 0; right: 0; top: " & If(es_app, "98px", "22px") & "; z-index: 1004; background-color: yellow; color: black;"">" & Lang.Translate("Es necesario actualizar esta estación a firmware superior a 7.20 para seguir conectando a Zeus", langsel) & "</div>")
                End If
            Catch ex As Exception

            End Try

            sb.AppendLine("             <div width=""100%"" style=""height:calc(100vh" & If(es_app, " - 100px", " - 90px") & "); display:table-cell; text-align:center; vertical-align:middle;""><div id=""contenedor_frame_sinoptico"" width=""100%"" style=""height:100%; background-color: " & datos_sinopticos_web(sinoptico).fondo_inicial & " !important;""><iframe id=""frame_sinoptico"" scrolling=""no"" width=""" & (datos_sinopticos_web(sinoptico).ancho) & """ height=""" & (datos_sinopticos_web(sinoptico).alto) & """ src=""sinoptico.html?e=" & System.Web.HttpUtility.UrlEncode(estacion_elegida, Encoding.UTF8) & "&ne=" & System.Web.HttpUtility.UrlEncode(Nemos(estacion_elegida).nombre_alias, Encoding.UTF8) & "&u=" & System.Web.HttpUtility.UrlEncode(usuarioZeus, Encoding.UTF8) & "&k=" & System.Web.HttpUtility.UrlEncode(generar_clave_sinoptico_web(usuarioZeus, estacion_elegida), Encoding.UTF8) & If(parametros_get.ContainsKey("view"), "&view=" & System.Web.HttpUtility.UrlEncode(parametros_get("view"), Encoding.UTF8), "") & "&l=" & langsel & If(tiempo_real_forzado, "&rt=true", "") & """ style=""border: none; -moz-transform-origin: 0 0; -webkit-transform-origin: 0 0; -o-transform-origin: 0 0; -ms-transform-origin: 0 0; display:none;"" onload=""document.getElementById('MensajeCargando').style.display = 'none'; this.style.display = 'block';""></iframe><div id=""MensajeCargando"" style=""width: 100%; z-index: 1000; top: 75px; color:#9f9f9f; font-size:15px; left: 0px; position: absolute; text-align:center;"">" & Lang.Translate("Cargando", langsel) & "...</div>" & If(es_app = False, "<div class=""botonPantallaCompleta"" style=""z-index: 1001; top: 12px; right: 20px; position: absolute;""><a href=""#"" class=""btn btn-m rounded-xl shadow-s bg-theme d-block d-xl-none"" style=""padding: 9px 11px 8px 11px !important;""><i class=""fa fa-expand font-14 color-theme""></i></a></div>", "<div class=""botonForzarRefrescoApps"" style=""z-index: 1001; top: 55px; right: 20px; position: absolute; opacity: 80%;"">" & If(tiempo_real_forzado = False, "", "<h5 class=""font-500 d-inline me-2"" style=""color:#9f9f9f;"">" & Lang.Translate("forzando refresco", langsel) & "</h5>") & "<a href=""#"" onClick=""(function(){ window.location.href='synoptics.html?estacion=" & System.Web.HttpUtility.UrlEncode(estacion_elegida, Encoding.UTF8) & If(tiempo_real_forzado = False, "&realtime=true", "") & "'; return false;})();return false;"" class=""btn btn-m rounded-xl shadow-s" & If(tiempo_real_forzado, " bg-highlight color-white", " bg-theme") & " d-inline d-xl-none"" style=""padding: 9px 11px 8px 11px !important;""><i class=""fa fa-sync font-14" & If(tiempo_real_forzado, " color-white", " color-theme") & """></i></a></div>") & "</div></div>")

            sb.AppendLine("        </div>")
            sb.AppendLine("    </div>")

            sb.AppendLine("    <div id=""popup-configurar-sinoptico"" class=""menu menu-box-modal rounded-m bg-theme"" data-menu-height=""610"">")
            For i As Integer = 0 To 3
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Entrada analógica", langsel) & " " & (i - 0) & "</div>")
            Next
            For i As Integer = 85 To 92
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Entrada auxiliar", langsel) & " " & (i - 85) & "</div>")
            Next
            For i As Integer = 21 To 28
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Entrada digital", langsel) & " " & (i - 21) & "</div>")
            Next
            For i As Integer = 97 To 104
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Entrada digital", langsel) & " " & (i - 97 + 8) & "</div>")
            Next
            For i As Integer = 77 To 84
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Salida digital", langsel) & " " & (i - 77) & "</div>")
            Next
            For i As Integer = 61 To 76
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">Flag " & (i - 61) & "</div>")
            Next
            For i As Integer = 4 To 11
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Total", langsel) & " " & Lang.Translate("Caudal", langsel).ToLower & " " & (i - 4) & "</div>")
            Next
            For i As Integer = 12 To 19
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Caudal", langsel) & " " & (i - 12) & "</div>")
            Next
            For i As Integer = 29 To 60
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Expansión/Modbus", langsel) & " " & (i - 29) & "</div>")
            Next
            For i As Integer = 117 To 212
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Expansión/Modbus", langsel) & " " & (i - 117 + 32) & "</div>")
            Next
            For i As Integer = 93 To 96
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Matemático", langsel) & " " & (i - 93) & "</div>")
            Next
            For i As Integer = 113 To 116
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Matemático", langsel) & " " & (i - 113 + 4) & "</div>")
            Next
            For i As Integer = 213 To 236
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Matemático", langsel) & " " & (i - 213 + 8) & "</div>")
            Next
            For i As Integer = 105 To 112
                sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & i & """ style=""display:none;"">" & Lang.Translate("Sonda OneWire", langsel) & " " & (i - 105) & "</div>")
            Next
            sb.AppendLine("                <div id=""nombre_por_defecto_canal_" & 20 & """ style=""display:none;"">" & Lang.Translate("Sumas", langsel) & "</div>")


            Dim lista_modelos_estaciones = New List(Of String) From {NEMOS_ALIAS, NEMOS_LQ_ALIAS, NEMOS_LP_PLUS_ALIAS, TCR120_ALIAS, TCR200_ALIAS, TCR200_PLUS_ALIAS, TCR210_ALIAS, HERMES_LC2_ALIAS, HERMES_LC2_PLUS_ALIAS, HERMES_LC1_ALIAS, M100_ALIAS, M101_ALIAS, M102_ALIAS, M103_ALIAS,
                                         NEMOS_N100_ALIAS, NEMOS_N100_PLUS_ALIAS, NEMOS_N200_ALIAS, NEMOS_N200_PLUS_ALIAS, VIRTUAL_ALIAS}

            For Each modelo In lista_modelos_estaciones
                sb.AppendLine("                <div id=""canales_modelo_" & modelo & """ style=""display:none;"">" & String.Join(",", Globales.GetChannelsList(modelo).ToArray) & "</div>")
            Next


            sb.AppendLine("        <div class=""menu-title mb-0"">")

            sb.AppendLine("            <h1 class=""font-800 font-18 color-highlight"" style=""line-height: 17px !important; margin-top: 6px;"">" & Nemos(estacion_elegida).nombre_alias & "</h1>")

            sb.AppendLine("            <a href=""#"" class=""close-menu mt-n4""><i class=""fa fa-times-circle color-orange-dark""></i></a>")
            sb.AppendLine("        </div>")

            sb.AppendLine("            <div class=""row mb-0 ps-0 pe-0 ms-0 me-0"">")
            sb.AppendLine("                <div class=""col-12"">")
            sb.AppendLine("                      <div class=""text-center"">")
            sb.AppendLine("                      <form style=""display:inline-block;"">")
            sb.AppendLine("					       <input type=""file"" id=""sinoptico"" accept="".syn"" style=""display: none;"">")
            sb.AppendLine("					       <label style=""background-color: #009DE0 !important;"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m"" for=""sinoptico""><i class=""fa fa-upload me-2""></i>" & Lang.Translate("Subir sinóptico", langsel) & "</label>")
            sb.AppendLine("                        <progress id=""progress-bar"" max=100 value=0 style=""visibility:hidden;""></progress>")
            sb.AppendLine("                      </form>")
            If Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic <> "" AndAlso IO.File.Exists(My.Application.Info.DirectoryPath & "\sinoptics\" & Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic & ".syn") Then
                sb.AppendLine("                      <form name=""formulario_descargar_sinoptico"" id=""formulario_descargar_sinoptico"" method=""get"" data-ajax=""false"" action=""descargar_syn.html"" style=""display:inline-block;"">")
                sb.AppendLine("					       <input type=""hidden"" name=""estacion"" id=""estacion"" value=""" & estacion_elegida & """ />")
                sb.AppendLine("                        <a href=""#"" id=""btn_descargar_sinoptico"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
                sb.AppendLine("                            <i class=""fa fa-download me-2""></i>" & Lang.Translate("Descargar sinóptico", langsel))
                sb.AppendLine("                        </a>")
                sb.AppendLine("                      </form>")
                sb.AppendLine("                      <form name=""formulario_volver_defecto_sinoptico"" id=""formulario_volver_defecto_sinoptico"" method=""get"" data-ajax=""false"" action=""poner_por_defecto_syn.html"" style=""display:inline-block;"">")
                sb.AppendLine("					       <input type=""hidden"" name=""estacion"" id=""estacion"" value=""" & estacion_elegida & """ />")
                sb.AppendLine("                        <a href=""#"" id=""btn_sinoptico_por_defecto"" class=""ms-2 mb-2 btn btn-xs font-600 rounded-m bg-highlight"">")
                sb.AppendLine("                            <i class=""fa fa-redo me-2""></i>" & Lang.Translate("Reset", langsel))
                sb.AppendLine("                        </a>")
                sb.AppendLine("                      </form>")
            End If
            sb.AppendLine("                      </div>")
            sb.AppendLine("                      <div class=""row mb-0"">")
            sb.AppendLine("                        <select id=""selectorVista"" class=""bg-theme color-theme d-none"" style=""font-size: 14px !important; line-height: 18px; height: 35px;"">")


            Dim lista_opciones = New List(Of String)

            For Each tag In Nemos(estacion_elegida).Sinoptic_configuration.TagsSinoptic
                lista_opciones.Add(tag.Key.Replace("'", "\'") & "=======" & tag.Value)
            Next

            sb.AppendLine("                        <option data-canales=""" & String.Join("$$$$", lista_opciones.ToArray) & """ value=""DEFAULT_VIEW"" selected=""selected"">" & Lang.Translate("Por defecto", langsel) & "</option>")
            sb.AppendLine("                        </select>")
            sb.AppendLine("                        <h5 class=""mt-1 mb-3" & If(Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic = "" OrElse Not IO.File.Exists(My.Application.Info.DirectoryPath & "\sinoptics\" & Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic & ".syn"), " d-none", "") & """>Tags</h5>")
            sb.AppendLine("                        <div class=""col-6 pe-0" & If(Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic = "" OrElse Not IO.File.Exists(My.Application.Info.DirectoryPath & "\sinoptics\" & Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic & ".syn"), " d-none", "") & """>")
            sb.AppendLine("                            <div id=""lista_tags"" class=""list-group list-custom-large ps-2 mb-3 pe-2"" style=""height: 390px; overflow-y: scroll;"">")
            sb.AppendLine("                            </div>")
            sb.AppendLine("                        </div>")
            sb.AppendLine("                        <div class=""col-6 ps-0" & If(Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic = "" OrElse Not IO.File.Exists(My.Application.Info.DirectoryPath & "\sinoptics\" & Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic & ".syn"), " d-none", "") & """>")
            sb.AppendLine("                            <div class=""content ms-0 mt-0 mb-0"" style=""overflow: scroll; margin-right: 0px;"">")
            sb.AppendLine("<div id=""contenedor_busqueda_tree"" class=""search-box search-dark shadow-xl border-0 bg-theme rounded-sm bottom-0 mx-auto color-theme mt-0"" style=""line-height: 30px; width: 95%; display:none;"">")
            sb.AppendLine("    <i class=""fa fa-search"" style=""line-height: 30px; padding: 2px 15px 0px 25px; left: initial !important;""></i>")
            sb.AppendLine("    <input type=""text"" id=""buscador-estaciones-administracion-vistas-estacion"" aria-describedby=""search-addon"" class=""border-0"" style=""line-height: 30px;"" placeholder=""" & Lang.Translate("Buscar por nombre o zeusid", langsel) & """>")
            sb.AppendLine("</div>")

            sb.AppendLine("                                <div class=""card card-style ms-0 mb-0 me-0 bg-transparent"" data-card-height=""365"">")
            sb.AppendLine("                                    <div id=""contenedor_arbol_estaciones_vistas_estacion_jstree"" class=""contenedor_arbol_estaciones_vistas_estacion_jstree"" style=""overflow-y:auto; overflow-x:auto; -webkit-overflow-scrolling: touch; min-height: 275px; display:none;""></div>")
            sb.AppendLine("                                    <div class=""mt-2 ms-2"">")
            sb.AppendLine("                                        <div class=""input-style has-borders no-icon d-inline-block"" style=""width: 50%;"">")
            sb.AppendLine("                                            <select id=""selectorCanal"" class=""bg-theme color-theme"" style=""font-size: 14px !important; line-height: 18px; height: 35px;"">")
            sb.AppendLine("                                            </select>")
            sb.AppendLine("                                            <span><i class=""fa fa-chevron-down""></i></span>")
            sb.AppendLine("                                        </div>")
            sb.AppendLine("                                        <a href=""#"" id=""btn_asignar_canal_a_tag"" class=""ms-1 mt-n2 btn btn-xs font-600 rounded-m bg-highlight"">")
            sb.AppendLine("                                            <i class=""fa fa-arrow-right""></i><span class=""ms-2 d-none d-md-inline-block"">" & Lang.Translate("Asignar", langsel) & "</span>")
            sb.AppendLine("                                        </a>")
            sb.AppendLine("                                    </div>")
            sb.AppendLine("                                    <div class=""mt-1 text-center"">")
            sb.AppendLine("                                        <a href=""#"" id=""btn_elegir_canal_otra_estacion"" class=""btn btn-xs font-600 rounded-m btn-border border-highlight color-theme d-inline-block"">")
            sb.AppendLine("                                            <i class=""fa fa-angle-down me-2""></i>" & Lang.Translate("otra estación", langsel))
            sb.AppendLine("                                        </a>")
            sb.AppendLine("                                        <a href=""#"" id=""btn_ocultar_elegir_canal_otra_estacion"" class=""d-none btn btn-xs font-600 rounded-m btn-border border-highlight color-theme d-inline-block"">")
            sb.AppendLine("                                            <i class=""fa fa-angle-up me-2""></i>" & Lang.Translate("otra estación", langsel))
            sb.AppendLine("                                        </a>")
            sb.AppendLine("                                    </div>")
            sb.AppendLine("                                </div>")
            sb.AppendLine("                            </div>")
            sb.AppendLine("                        </div>")
            If Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic <> "" AndAlso IO.File.Exists(My.Application.Info.DirectoryPath & "\sinoptics\" & Nemos(estacion_elegida).Sinoptic_configuration.Sinoptic & ".syn") Then
                sb.AppendLine("                        <div class=""text-center"">")
                sb.AppendLine("                            <a href=""#"" id=""btn_guardar_tags_sinoptico"" class=""me-2 btn btn-m font-900 btn-border rounded-l bg-highlight"">")
                sb.AppendLine("                                <i class=""fa fa-save me-2""></i>" & Lang.Translate("Guardar cambios", langsel))
                sb.AppendLine("                            </a>")
                sb.AppendLine("                        </div>")
            End If
            sb.AppendLine("                      </div>")
            sb.AppendLine("                </div>")
            sb.AppendLine("            </div>")
            sb.AppendLine("    </div>")


            sb.AppendLine("    <div id=""popup-url-externa"" class=""menu menu-box-modal rounded-m"" style=""width:90%; height:80%;"">")
            sb.AppendLine("        <div class=""menu-title"">")

            sb.AppendLine("            <h1 id=""estacion-url-mas-info"" class=""font-800 font-18"" style=""line-height: 17px !important; margin-top: 6px;"">&nbsp;</h1>")

            sb.AppendLine("            <a href=""#"" onclick=""document.getElementById('frame-url-externa').style.width='0%'"" class=""close-menu""><i class=""fa fa-times-circle color-orange-dark""></i></a>")
            sb.AppendLine("        </div>")
            sb.AppendLine("        <div class=""content mt-0"">")
            sb.AppendLine("            <div style=""line-height:0px"">")
            sb.AppendLine("                <iframe id=""frame-url-externa"" class=""bg-theme"" width=""0%"" style=""height:calc(70vh);""></iframe>")
            sb.AppendLine("            </div>")
            sb.AppendLine("        </div>")
            sb.AppendLine("    </div>")

            sb.AppendLine("")


            If es_app Then

                sb.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(usuarioZeus, estacion_elegida, langsel))

            End If

            sb.AppendLine("</div>")
            sb.AppendLine("")

            sb.AppendLine(DevolverPie())

            sb.AppendLine("</body>")
            sb.AppendLine("</html>")

        End If

        Return sb.ToString

    End Function

End Module
