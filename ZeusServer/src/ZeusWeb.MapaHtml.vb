Imports System.Web
Imports System.Text
Imports Microsoft.Win32
Imports System.Net
Imports System.Threading
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports MySqlConnector

Partial Module ZeusWeb

    Function DevolverMapa(estacion_seleccionada As String, diccionario_num_alarmas As Dictionary(Of String, Integer), longitud_geografica_editar_estacion As String, latitud_geografica_editar_estacion As String, nombre_usuario As String, modoZeusWeb As Boolean, modo_editar_coordenadas_estacion As Boolean, modo_editar_dibujos_mapa As Boolean, HistorEn As Boolean, GraphEn As Boolean, RealTEn As Boolean, SendSMSEn As Boolean, parametro_get_vista_movil As String, porcentaje_visibilidad_mapa As Integer, idioma As Short, tipo_mapa As Short, app_dispositivos_moviles As String, ssl As Boolean, usar_clustered As Boolean, Optional ip_usuario As String = "", Optional modo_oscuro As Boolean = False, Optional pantalla_completa As Boolean = False) As String

        Dim sb As New StringBuilder
        Dim numero_marcadores_no_ocultos As Integer = 0

        latitud_geografica_editar_estacion = ValorCoordenadaMapa(latitud_geografica_editar_estacion)
        longitud_geografica_editar_estacion = ValorCoordenadaMapa(longitud_geografica_editar_estacion)

        sb.AppendLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">")
        sb.AppendLine("<html xmlns=""http://www.w3.org/1999/xhtml"" xml:lang=""" & Mid(Lang.Idiom(idioma - 1), Lang.Idiom(idioma - 1).IndexOf(":") + 2) & """ lang=""" & Mid(Lang.Idiom(idioma - 1), Lang.Idiom(idioma - 1).IndexOf(":") + 2) & """ >")
        sb.AppendLine("	<head>")
        sb.AppendLine("		<meta http-equiv=""Content-Language"" content=""" & Mid(Lang.Idiom(idioma - 1), Lang.Idiom(idioma - 1).IndexOf(":") + 2) & """ />")
        sb.AppendLine("		<meta http-equiv=""content-type"" content=""text/html; charset=utf-8"" />")
        sb.AppendLine("		<meta name=""viewport"" content=""user-scalable=0, initial-scale=1.0, width=320.1"" />")
        sb.AppendLine("		<title>ZeusWeb</title>")
        sb.AppendLine("		<meta http-equiv=""X-UA-Compatible"" content=""IE=9"" >")
        sb.AppendLine("		<style type=""text/css"">")
        sb.AppendLine("		  html,body {")
        sb.AppendLine("		  	background-color: " & If(modo_oscuro, "#0f1117", "white") & ";")
        sb.AppendLine("		  	font-size: 11px;")
        sb.AppendLine("		  	font-family:Arial,Georgia,Serif;")
        sb.AppendLine("		  	margin: 0px;")
        sb.AppendLine("		  	padding: 0px;")
        sb.AppendLine("		  	height:100%;")
        sb.AppendLine("		  	width:100%;")
        sb.AppendLine("		  	scrollbar-3d-light-color: transparent;")
        sb.AppendLine("		  	scrollbar-arrow-color: #999999;")
        sb.AppendLine("		  	scrollbar-base-color: transparent;")
        sb.AppendLine("		  	scrollbar-dark-shadow-color: transparent;")
        sb.AppendLine("		  	scrollbar-face-color: #999999;")
        sb.AppendLine("		  	scrollbar-highlight-color: transparent;")
        sb.AppendLine("		  	scrollbar-track-color: transparent;")
        sb.AppendLine("		  }")
        sb.AppendLine("		  ")
        sb.AppendLine("		  ::-webkit-scrollbar{width:10px;height:10px;}")
        sb.AppendLine("		  ::-webkit-scrollbar-track-piece{-webkit-border-radius:0;-webkit-border-bottom-right-radius:0px;-webkit-border-bottom-left-radius:0px;}")
        sb.AppendLine("		  ::-webkit-scrollbar-thumb:vertical{height:50px;background-color:#999999;-webkit-border-radius:8px;}")
        sb.AppendLine("		  ::-webkit-scrollbar-thumb:horizontal{width:50px;background-color:#999999;-webkit-border-radius:8px;}")
        sb.AppendLine("		  ::-webkit-scrollbar-corner {background-color: transparent;}")
        sb.AppendLine("		</style>")


        If modoAppleMaps Then
            sb.AppendLine("		<script src=""https://cdn.apple-mapkit.com/mk/5.x.x/mapkit.js""></script>")
        End If
        sb.AppendLine("		<link rel=""stylesheet"" href=""maps/leaflet.css"" />")

        If modo_editar_dibujos_mapa Then
            sb.AppendLine("		<link rel=""stylesheet"" href=""maps/Leaflet.StyleEditor.min.css"" />")
            sb.AppendLine("		<link rel=""stylesheet"" href=""maps/leaflet.draw.css"" />")
        End If

        sb.AppendLine("		<script src=""maps/leaflet.js""></script>")

        If modo_editar_dibujos_mapa Then
            sb.AppendLine("		<script src=""maps/Leaflet.StyleEditor.js""></script>")
            sb.AppendLine("		<script src=""maps/leaflet.draw.js""></script>")
        End If

        If modoAppleMaps Then
            sb.AppendLine("		<script src=""maps/Leaflet-MapkitMutant.v2.js""></script>")
        End If


        If Not modoAppleMaps Then
            sb.AppendLine("		<script src='http" & If(ssl, "s", "") & "://www.tiles.example/mapbox-gl.js'></script>")
            sb.AppendLine("		<link href='http" & If(ssl, "s", "") & "://www.tiles.example/mapbox-gl.css' rel='stylesheet' />")
        End If

        If usar_clustered Then
            sb.AppendLine("		<link rel=""stylesheet"" href=""maps/MarkerCluster.css"" />")
            sb.AppendLine("		<link rel=""stylesheet"" href=""maps/MarkerCluster.Default.css"" />")

            sb.AppendLine("		<script src=""maps/leaflet.markercluster.js""></script>")
        End If

        sb.AppendLine("		<style type=""text/css"">")

        If modo_editar_dibujos_mapa Then
            sb.AppendLine("   #boton_guardar_cambios {")
            sb.AppendLine("        position: absolute;")
            sb.AppendLine("        z-index: 998;")
            sb.AppendLine("        top: 263px;")
            sb.AppendLine("        left: 10px;")
            sb.AppendLine("        font-family: 'Open Sans', sans-serif;")
            sb.AppendLine("    }")
            sb.AppendLine("")
            sb.AppendLine("    #boton_guardar_cambios a {")
            sb.AppendLine("        font-size: 13px;")
            sb.AppendLine("        font-weight:bold;")
            sb.AppendLine("        color: white;")
            sb.AppendLine("        display: inline-block;")
            sb.AppendLine("        margin: -2px;")
            sb.AppendLine("        padding: 10px;")
            sb.AppendLine("        text-decoration: none;")
            sb.AppendLine("        border-radius: 10px;")
            sb.AppendLine("        background-color: #009DE0;")
            sb.AppendLine("        text-align: center;")
            sb.AppendLine("    }")
            sb.AppendLine("")
            sb.AppendLine("   #boton_cancelar_cambios {")
            sb.AppendLine("        position: absolute;")
            sb.AppendLine("        z-index: 998;")
            sb.AppendLine("        top: 305px;")
            sb.AppendLine("        left: 10px;")
            sb.AppendLine("        font-family: 'Open Sans', sans-serif;")
            sb.AppendLine("    }")
            sb.AppendLine("")
            sb.AppendLine("    #boton_cancelar_cambios a {")
            sb.AppendLine("        font-size: 13px;")
            sb.AppendLine("        font-weight:bold;")
            sb.AppendLine("        color: " & If(modo_oscuro, "white", "#404040") & ";")
            sb.AppendLine("        display: inline-block;")
            sb.AppendLine("        margin: -2px;")
            sb.AppendLine("        padding: 10px;")
            sb.AppendLine("        text-decoration: none;")
            sb.AppendLine("        border-radius: 10px;")
            sb.AppendLine("        background-color: " & If(modo_oscuro, "#0f1117", "white") & ";")
            sb.AppendLine("        text-align: center;")
            sb.AppendLine("    }")
            sb.AppendLine("")

            sb.AppendLine("   #boton_mostrar_geoJSON {")
            sb.AppendLine("        position: absolute;")
            sb.AppendLine("        z-index: 998;")
            sb.AppendLine("        bottom: 30px;")
            sb.AppendLine("        left: 10px;")
            sb.AppendLine("        font-family: 'Open Sans', sans-serif;")
            sb.AppendLine("    }")
            sb.AppendLine("")
            sb.AppendLine("    #boton_mostrar_geoJSON a {")
            sb.AppendLine("        font-size: 13px;")
            sb.AppendLine("        font-weight:bold;")
            sb.AppendLine("        color: #404040;")
            sb.AppendLine("        display: inline-block;")
            sb.AppendLine("        margin: -2px;")
            sb.AppendLine("        padding: 10px;")
            sb.AppendLine("        text-decoration: none;")
            sb.AppendLine("        border-radius: 10px;")
            sb.AppendLine("        background-color: yellow;")
            sb.AppendLine("        text-align: center;")
            sb.AppendLine("    }")
        End If

        If modo_editar_coordenadas_estacion Then
            sb.AppendLine("   #boton_copiar_latitud {")
            sb.AppendLine("        position: absolute;")
            sb.AppendLine("        z-index: 998;")
            sb.AppendLine("        bottom: 150px;")
            sb.AppendLine("        left: calc(50% - 135px);")
            sb.AppendLine("        font-family: 'Open Sans', sans-serif;")
            sb.AppendLine("    }")
            sb.AppendLine("    #boton_copiar_latitud a {")
            sb.AppendLine("        font-size: 13px;")
            sb.AppendLine("        font-weight:bold;")
            sb.AppendLine("        color: #404040;")
            sb.AppendLine("        display: inline-block;")
            sb.AppendLine("        margin: -2px;")
            sb.AppendLine("        padding: 10px;")
            sb.AppendLine("        text-decoration: none;")
            sb.AppendLine("        border-radius: 10px;")
            sb.AppendLine("        background-color: lightgray;")
            sb.AppendLine("        text-align: center;")
            sb.AppendLine("    }")
            sb.AppendLine("   #boton_copiar_longitud {")
            sb.AppendLine("        position: absolute;")
            sb.AppendLine("        z-index: 998;")
            sb.AppendLine("        bottom: 110px;")
            sb.AppendLine("        left: calc(50% - 135px);")
            sb.AppendLine("        font-family: 'Open Sans', sans-serif;")
            sb.AppendLine("    }")
            sb.AppendLine("    #boton_copiar_longitud a {")
            sb.AppendLine("        font-size: 13px;")
            sb.AppendLine("        font-weight:bold;")
            sb.AppendLine("        color: #404040;")
            sb.AppendLine("        display: inline-block;")
            sb.AppendLine("        margin: -2px;")
            sb.AppendLine("        padding: 10px;")
            sb.AppendLine("        text-decoration: none;")
            sb.AppendLine("        border-radius: 10px;")
            sb.AppendLine("        background-color: lightgray;")
            sb.AppendLine("        text-align: center;")
            sb.AppendLine("    }")
            sb.AppendLine("   #mensaje_haga_click_en_el_mapa {")
            sb.AppendLine("        position: absolute;")
            sb.AppendLine("        z-index: 998;")
            sb.AppendLine("        top: calc(50% - 30px);")
            sb.AppendLine("        left: calc(50% - 150px);")
            sb.AppendLine("        font-family: 'Open Sans', sans-serif;")
            sb.AppendLine("        width: 300px;")
            sb.AppendLine("    }")
            sb.AppendLine("    #mensaje_haga_click_en_el_mapa a {")
            sb.AppendLine("        font-size: 13px;")
            sb.AppendLine("        font-weight:bold;")
            sb.AppendLine("        color: #404040;")
            sb.AppendLine("        display: inline-block;")
            sb.AppendLine("        margin: -2px;")
            sb.AppendLine("        padding: 10px;")
            sb.AppendLine("        text-decoration: none;")
            sb.AppendLine("        border-radius: 10px;")
            sb.AppendLine("        background-color: yellow;")
            sb.AppendLine("        text-align: center;")
            sb.AppendLine("        font-size: 20px;")
            sb.AppendLine("    }")
        End If

        sb.AppendLine("   #selector_tipo_mapa {")
        sb.AppendLine("        position: absolute;")
        sb.AppendLine("        z-index: 998;")
        sb.AppendLine("        top: " & If(pantalla_completa, "45px", "10px") & ";")
        If modo_editar_dibujos_mapa Then
            sb.AppendLine("        right: 10px;")
        Else
            sb.AppendLine("        left: 10px;")
        End If
        sb.AppendLine("        border-radius: 10px;")
        sb.AppendLine("        border: 1px solid rgba(0,0,0,0.1);")
        sb.AppendLine("        font-family: 'Open Sans', sans-serif;")
        sb.AppendLine("    }")
        sb.AppendLine("")
        sb.AppendLine("    #selector_tipo_mapa a {")
        sb.AppendLine("        font-size: 13px;")
        sb.AppendLine("        color: " & If(modo_oscuro, "white", "#404040") & ";")
        sb.AppendLine("        display: inline-block;")
        sb.AppendLine("        margin: -2px;")
        sb.AppendLine("        padding: 10px;")
        sb.AppendLine("        text-decoration: none;")
        sb.AppendLine("        border-radius: 10px;")
        sb.AppendLine("        background-color: " & If(modo_oscuro, "#0f1117", "white") & ";")
        sb.AppendLine("        border-right: 1px solid " & If(modo_oscuro, "#1f1f1f", "#f0f0f0") & ";")
        sb.AppendLine("        text-align: center;")
        sb.AppendLine("    }")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("    #selector_tipo_mapa a:first-child {")
        sb.AppendLine("        border-top-right-radius: 0px;")
        sb.AppendLine("        border-bottom-right-radius: 0px;")
        sb.AppendLine("    }")
        sb.AppendLine("")
        sb.AppendLine("    #selector_tipo_mapa a:last-child {")
        sb.AppendLine("        border-top-left-radius: 0px;")
        sb.AppendLine("        border-bottom-left-radius: 0px;")
        sb.AppendLine("        border-right: none;")
        sb.AppendLine("    }")
        sb.AppendLine("")
        sb.AppendLine("    #selector_tipo_mapa a.active {")
        sb.AppendLine("        font-weight:bold;")
        sb.AppendLine("    }")
        sb.AppendLine("")

        For Each icono_estacion In GeneralConsole.lista_iconos_estaciones_mapa
            sb.AppendLine("   .marcador_" & icono_estacion & "_verde {")
            sb.AppendLine("       background-image: url('./maps/imagenes_puntos/iconos_estaciones/" & icono_estacion & "__colorize__green.png');")
            sb.AppendLine("       background-repeat: no-repeat;")
            sb.AppendLine("       background-position: center top;")
            sb.AppendLine("       background-size: 30px 40px;")
            sb.AppendLine("       width:30px;")
            sb.AppendLine("       height:40px;")
            sb.AppendLine("       display:inline-block;")
            sb.AppendLine("   }")
            sb.AppendLine("   .marcador_" & icono_estacion & "_rojo {")
            sb.AppendLine("       background-image: url('./maps/imagenes_puntos/iconos_estaciones/" & icono_estacion & "__colorize__red.png');")
            sb.AppendLine("       background-repeat: no-repeat;")
            sb.AppendLine("       background-position: center top;")
            sb.AppendLine("       background-size: 30px 40px;")
            sb.AppendLine("       width:30px;")
            sb.AppendLine("       height:40px;")
            sb.AppendLine("       display:inline-block;")
            sb.AppendLine("   }")
            sb.AppendLine("   .marcador_" & icono_estacion & "_amarillo {")
            sb.AppendLine("       background-image: url('./maps/imagenes_puntos/iconos_estaciones/" & icono_estacion & "__colorize__orange.png');")
            sb.AppendLine("       background-repeat: no-repeat;")
            sb.AppendLine("       background-position: center top;")
            sb.AppendLine("       background-size: 30px 40px;")
            sb.AppendLine("       width:30px;")
            sb.AppendLine("       height:40px;")
            sb.AppendLine("       display:inline-block;")
            sb.AppendLine("   }")
        Next
        sb.AppendLine("   .marcador_editable {")
        sb.AppendLine("       background-image: url('./maps/imagenes_puntos/iconos_estaciones/por_defecto__colorize__green.png');")
        sb.AppendLine("       background-repeat: no-repeat;")
        sb.AppendLine("       background-position: center top;")
        sb.AppendLine("       background-size: 30px 40px;")
        sb.AppendLine("       width:30px;")
        sb.AppendLine("       height:40px;")
        sb.AppendLine("       display:inline-block;")
        sb.AppendLine("   }")

        If usar_clustered Then
            sb.AppendLine("   .cluster_verde {")
            sb.AppendLine("       background-image: url('./maps/imagenes_puntos/cluster-verde.png');")
            sb.AppendLine("       background-repeat: no-repeat;")
            sb.AppendLine("       background-position: center top;")
            sb.AppendLine("       width:56px;")
            sb.AppendLine("       height:55px;")
            sb.AppendLine("       display:inline-block;")
            sb.AppendLine("   }")
            sb.AppendLine("   .cluster_rojo {")
            sb.AppendLine("       background-image: url('./maps/imagenes_puntos/cluster-rojo.png');")
            sb.AppendLine("       background-repeat: no-repeat;")
            sb.AppendLine("       background-position: center top;")
            sb.AppendLine("       width:56px;")
            sb.AppendLine("       height:55px;")
            sb.AppendLine("       display:inline-block;")
            sb.AppendLine("   }")
            sb.AppendLine("   .cluster_amarillo {")
            sb.AppendLine("       background-image: url('./maps/imagenes_puntos/cluster-amarillo.png');")
            sb.AppendLine("       background-repeat: no-repeat;")
            sb.AppendLine("       background-position: center top;")
            sb.AppendLine("       width:56px;")
            sb.AppendLine("       height:55px;")
            sb.AppendLine("       display:inline-block;")
            sb.AppendLine("   }")
            sb.AppendLine("		.labelAlarmasCluster { white-space: nowrap; display:block; padding-top: 19px; white-space: nowrap; text-align: center; font-weight:bold; font-size: 12px; color: #ffffff; font-family: verdana, arial, helvetica, sans-serif;}")
        End If

        sb.AppendLine("		.labelNombreMarcador { background-color:#404040; padding:1px 3px 2px 3px; border:1px #000000 solid; font-size:10px; font-weight: bold; color: #ffffff; font-family: verdana, arial, helvetica, sans-serif;}")
        sb.AppendLine("		.labelAlarmasMarcador { white-space: nowrap; display:block; padding-top: 4px; white-space: nowrap; text-align: center; font-weight:bold; font-size: 15px; color: #ffffff; font-family: arial, helvetica, sans-serif;}")
        sb.AppendLine("		.styleMensajeNoEstaciones {width:500px; text-align: center; font-weight:bold; border:1px #C0C0C0 solid; background-color: " & If(modo_oscuro, "#0f1117", "white") & "; padding: 10px; font-size: 20px; color: " & If(modo_oscuro, "white", "#404040") & "; font-family: verdana, arial, helvetica, sans-serif;}")
        sb.AppendLine("		a { color: #000000; text-decoration: none; }")
        sb.AppendLine("		a:visited { color: #000000; text-decoration: none; }")
        sb.AppendLine("		a:hover { color: #000000; text-decoration: none; }")
        sb.AppendLine("		a.enlaceRecargarMedienteSMS { border:0px solid black; background-image: url(maps/imagenes_puntos/reload.gif); height:36px; width:36px; display: inline-block; position:relative; }")
        sb.AppendLine("		a.enlaceRecargarMedienteSMS:link { border:0px solid black; background-image: url(maps/imagenes_puntos/reload.gif); height:36px; width:36px; display: inline-block; position:relative; }")
        sb.AppendLine("		a.enlaceRecargarMedienteSMS:hover { border:0px solid black; background-image: url(maps/imagenes_puntos/reload.gif); height:36px; width:36px; display: inline-block; position:relative; }")
        sb.AppendLine("		a.enlaceRecargarMedienteSMS:active { border:0px solid black; background-image: url(maps/imagenes_puntos/reload2.gif); height:36px; width:36px; display: inline-block; position:relative; }")
        sb.AppendLine("		.notification-count {")
        sb.AppendLine("			position:absolute;")
        sb.AppendLine("			top:-4px;")
        sb.AppendLine("			right:0px;")
        sb.AppendLine("			background-color:#FF0000;")
        sb.AppendLine("			color:#fff;")
        sb.AppendLine("			padding:2px;")
        sb.AppendLine("			font-family:tahoma, arial, 'sans-serif';")
        sb.AppendLine("			font-size:9px;")
        sb.AppendLine("			font-weight:bold;")
        sb.AppendLine("		}")
        sb.AppendLine("		h3 {font-family: Verdana, Geneva, Arial, Helvetica, sans-serif;font-size: 14pt;color: " & If(modo_oscuro, "white", "black") & ";padding-top: 1px;padding-bottom: 1px;margin-bottom:0px;}")
        sb.AppendLine("		.stylePopups{")
        sb.AppendLine("			line-height: 1.35;")
        sb.AppendLine("			overflow-x:" & If(app_dispositivos_moviles = "", "hidden", "scroll") & "; overflow-y:hidden;")
        sb.AppendLine("			white-space: nowrap;")
        sb.AppendLine("			text-align: center;")
        sb.AppendLine("			background-color: " & If(modo_oscuro, "#0f1117", "white") & " !important;")
        sb.AppendLine("			color: " & If(modo_oscuro, "white", "black") & ";")
        sb.AppendLine("		}")
        sb.AppendLine("		.leaflet-popup-content-wrapper{")
        sb.AppendLine("			background-color: " & If(modo_oscuro, "#0f1117", "white") & " !important;")
        sb.AppendLine("			color: " & If(modo_oscuro, "white", "#333") & " !important;")
        sb.AppendLine("		}")
        sb.AppendLine("		</style>")
        sb.AppendLine("")
        sb.AppendLine("		<script language=""JavaScript"" type=""text/JavaScript"">")
        sb.AppendLine("		function setCookie(c_name,value,exdays) {")
        sb.AppendLine("			var exdate=new Date();")
        sb.AppendLine("			exdate.setDate(exdate.getDate() + exdays);")
        sb.AppendLine("			var c_value=escape(value) + ((exdays==null) ? """" : ""; expires=""+exdate.toUTCString());")
        sb.AppendLine("			document.cookie=c_name + ""="" + c_value;")
        sb.AppendLine("		}")
        sb.AppendLine("		function abrirEnlaceSinAjax(enlace) {")
        sb.AppendLine("			window.parent.location=enlace;")
        sb.AppendLine("			return false;")
        sb.AppendLine("		}")
        sb.AppendLine("		function abrirAlarmasEstacion(id_estacion, alias_estacion) {")
        If app_dispositivos_moviles <> "" Then
            sb.AppendLine("			window.parent.location='alarms.html?estacion=' + encodeURIComponent(id_estacion);")
            sb.AppendLine("			return false;")
        Else
            sb.AppendLine("		  id_estacion=decodeURIComponent(id_estacion);")
            sb.AppendLine("		  alias_estacion=decodeURIComponent(alias_estacion);")
            sb.AppendLine("		  window.parent.document.getElementById('frame-url-externa').src = 'alarms.html?estacion=' + encodeURIComponent(id_estacion);")
            sb.AppendLine("		  window.parent.document.getElementById('frame-url-externa').style.width = '100%';")
            sb.AppendLine("		  window.parent.document.getElementById('estacion-url-mas-info').innerText = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Alarmas", idioma)) & " " & HttpUtility.JavaScriptStringEncode(Lang.Translate("de", idioma)) & " ' + alias_estacion;")
            sb.AppendLine("		  return window.parent.document.getElementById('popup-url-externa').classList.add('menu-active'), document.querySelectorAll('.menu-hider')[0].classList.add('menu-active'); // menu('#popup-url-externa', 'show', 250);")
        End If
        sb.AppendLine("		}")
        sb.AppendLine("		function abrirURLexterna(url_externa, estacion) {")
        sb.AppendLine("		  window.parent.document.getElementById('frame-url-externa').src = 'embeber-iframe.html?u=' + encodeURIComponent(url_externa);")
        sb.AppendLine("		  window.parent.document.getElementById('frame-url-externa').style.width = '100%';")
        sb.AppendLine("		  window.parent.document.getElementById('estacion-url-mas-info').innerText = decodeURIComponent(estacion);")
        sb.AppendLine("		  return window.parent.document.getElementById('popup-url-externa').classList.add('menu-active'), document.querySelectorAll('.menu-hider')[0].classList.add('menu-active'); // menu('#popup-url-externa', 'show', 250);")
        sb.AppendLine("		}")
        sb.AppendLine("		function obtener_id_estacion_a_partir_de_nombre_original(estacion) {")
        sb.AppendLine("           var id_estacion_mapa = estacion;")
        For Each item In conversion_caracteres_a_maps
            sb.AppendLine("           id_estacion_mapa = id_estacion_mapa.replace(/" & item.Key & "/g, '" & item.Value & "');")
        Next
        sb.AppendLine("           id_estacion_mapa = id_estacion_mapa.split('\\')[id_estacion_mapa.split('\\').length - 1];")
        sb.AppendLine("           return id_estacion_mapa;")
        sb.AppendLine("		}")
        sb.AppendLine("")
        sb.AppendLine("function fecha_UTC_a_string_local(fecha_UTC){")
        sb.AppendLine("  var valor = new Date(fecha_UTC);")
        If idioma <> 5 Then
            sb.AppendLine("    return (('0'+valor.getDate()).slice(-2) + '/' + ('0'+(valor.getMonth()+1)).slice(-2) + '/' + valor.getFullYear() + ' ' + ('0'+valor.getHours()).slice(-2) + ':' + ('0'+valor.getMinutes()).slice(-2) + ':' + ('0'+valor.getSeconds()).slice(-2));")
        Else
            sb.AppendLine("    return (valor.getFullYear() + '/' + ('0'+(valor.getMonth()+1)).slice(-2) + '/' + ('0'+valor.getDate()).slice(-2) + ' ' + ('0'+valor.getHours()).slice(-2) + ':' + ('0'+valor.getMinutes()).slice(-2) + ':' + ('0'+valor.getSeconds()).slice(-2));")
        End If
        sb.AppendLine("}")
        sb.AppendLine("")
        sb.AppendLine("		var map;")
        sb.AppendLine("		var mybounds = new L.latLngBounds();")

        If usar_clustered Then
            sb.AppendLine("		var markers = L.markerClusterGroup({")
            sb.AppendLine("		    showCoverageOnHover: false,")
            sb.AppendLine("		    maxClusterRadius: 58,")
            sb.AppendLine("		    chunkedLoading: true,")
            sb.AppendLine("		    removeOutsideVisibleBounds: true,")
            sb.AppendLine("		    iconCreateFunction: function(cluster) {")
            sb.AppendLine("		      var marcadores_cluster = cluster.getAllChildMarkers();")
            sb.AppendLine("           var total = 0;")
            sb.AppendLine("           var hay_alarmas_no_conexion=false;")
            sb.AppendLine("		      for (var i = 0; i < marcadores_cluster.length; i++) {")
            sb.AppendLine("             if(marcadores_cluster[i].oculto == false){")
            sb.AppendLine("                 var valor_marcador = parseInt(marcadores_cluster[i].valor);")
            sb.AppendLine("                 if (valor_marcador == -1){")
            sb.AppendLine("                 hay_alarmas_no_conexion = true;")
            sb.AppendLine("                 } else {")
            sb.AppendLine("                 total = total + valor_marcador;")
            sb.AppendLine("                 }")
            sb.AppendLine("             }")
            sb.AppendLine("           }")
            sb.AppendLine("		      return L.divIcon({className: ""icon-div"", iconSize: [56, 55], html: ""<div class='cluster_"" + ((total > 0) ? ""rojo"" : (hay_alarmas_no_conexion ? ""amarillo"" : ""verde"")) + ""'><span class='labelAlarmasCluster'>"" + ((total > 0) ? total : ""&nbsp;"") + ""</span></div>"" });")
            sb.AppendLine("		    }")
            sb.AppendLine("		});")
        Else
            sb.AppendLine("		var markers = L.layerGroup();")
        End If

        sb.AppendLine("")
        sb.AppendLine("function actualizar_ultimos_valores_conocidos_popup(id_estacion, ultimos_valores_conocidos_html_popup){")
        sb.AppendLine("  try {")
        sb.AppendLine("    eval('punto_' + id_estacion + '.getPopup().setContent(""<div class=stylePopups><h3>"" + punto_' + id_estacion + '.nombre + ""</h3><div style=text-align:center;margin-bottom:0;margin-top:0px;height:20px;>" & If(app_dispositivos_moviles = "", "&nbsp;", "<a href=# onclick=javascript:window.open(\'" & If(app_dispositivos_moviles = "appIOS", "maps", "https") & "://maps.google.com/maps?saddr=&estacion="" + encodeURIComponent(punto_' + id_estacion + '.nombre) + ""&daddr="" + punto_' + id_estacion + '.lat + "","" + punto_' + id_estacion + '.lon + ""+("" + encodeURIComponent(punto_' + id_estacion + '.nombre) + "")&amp;ll=&directionsmode=driving\') style=color:" & If(modo_oscuro, "white", "black") & ";><img title=\'" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Ir en coche", idioma)) & "\' style=\'margin-right:5px; vertical-align:middle; border:0px solid black;\' src=\'maps/imagenes_puntos/navegacion.png\' width=\'20\' height=\'20\'><span>" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Ir en coche", idioma)) & "</span></a>") & "</div>"" + ultimos_valores_conocidos_html_popup + ""</div>"")');")
        sb.AppendLine("  } catch(err) {")

        sb.AppendLine("    var exmsg = """";")
        sb.AppendLine("    if (err.message) {")
        sb.AppendLine("        exmsg += err.message;")
        sb.AppendLine("    }")
        sb.AppendLine("    if (err.stack) {")
        sb.AppendLine("        exmsg += ' | stack: ' + err.stack;")
        sb.AppendLine("    }")

        sb.AppendLine("    if (exmsg.indexOf(""is not defined"") >= 0 && exmsg.indexOf(""punto_"") >= 0) {")
        sb.AppendLine("    } else {")
        sb.AppendLine("        console.warn(""[Zeus]: Error al recibir valores de la estación '"" + id_estacion + ""'. "" + exmsg + ""    Valores recibidos: "" + ultimos_valores_conocidos_html_popup.substring(0, ultimos_valores_conocidos_html_popup.indexOf(""</table>"") + 8).replace(/&nbsp;/g,"" ""));")
        sb.AppendLine("    }")

        sb.AppendLine("  }")
        sb.AppendLine("}")
        sb.AppendLine("")
        sb.AppendLine("function actualizar_alarmas_en_punto(id_estacion, numero_alarmas){")
        sb.AppendLine("  var color_marcador;")
        sb.AppendLine("  var string_numero_alarmas = '';")
        sb.AppendLine("  if (numero_alarmas == -1) {")
        sb.AppendLine("    color_marcador = 'amarillo';")
        sb.AppendLine("    string_numero_alarmas = '❕';")
        sb.AppendLine("  }")
        sb.AppendLine("  else if (numero_alarmas == 0) {")
        sb.AppendLine("    color_marcador = 'verde';")
        sb.AppendLine("    string_numero_alarmas = '✔';")
        sb.AppendLine("  }")
        sb.AppendLine("  else {")
        sb.AppendLine("    color_marcador = 'rojo';")
        sb.AppendLine("    if (numero_alarmas > 10) {")
        sb.AppendLine("      string_numero_alarmas = '10+';")
        sb.AppendLine("    }")
        sb.AppendLine("    else {")
        sb.AppendLine("      string_numero_alarmas = '' + numero_alarmas + '';")
        sb.AppendLine("    }")
        sb.AppendLine("  }")
        sb.AppendLine("  try {")
        sb.AppendLine("  eval('punto_' + id_estacion + '.setIcon(new L.DivIcon({className: ""icon-div"", iconSize: [30, 40], iconAnchor: [15, 40], html: ""<div class=marcador_""' + ' + punto_' + id_estacion + '.icono_personalizado + ' + '""_"" + color_marcador + ""><span class=labelAlarmasMarcador>"" + (string_numero_alarmas == """" ? ""&nbsp;"" : string_numero_alarmas) + ""</span></div>""}))');")
        sb.AppendLine("  eval('punto_' + id_estacion + '.valor = numero_alarmas');")
        sb.AppendLine("  }catch(err) {")
        sb.AppendLine("  }")
        sb.AppendLine("}")
        Dim estacion_seleccionada_lat As String = ""
        Dim estacion_seleccionada_lon As String = ""
        If modo_editar_coordenadas_estacion Then
            ' Añadimos el punto a editar - esto es una cosa que hacemos para poder pasar las coordenadas a la ventana que nos ha llamado
            Dim estacion_sola As String = Maps_obtener_id_estacion_a_partir_de_nombre_original(diccionario_num_alarmas.First().Key)
            Dim nombreal As String = If(modo_editar_coordenadas_estacion, diccionario_num_alarmas.First().Key, Nemos(diccionario_num_alarmas.First().Key).nombre_alias)
            estacion_seleccionada_lat = latitud_geografica_editar_estacion
            estacion_seleccionada_lon = longitud_geografica_editar_estacion
            If estacion_seleccionada_lon = "" Then
                estacion_seleccionada_lon = "0.0"
            End If
            If estacion_seleccionada_lat = "" Then
                estacion_seleccionada_lat = "0.0"
            End If

            sb.AppendLine("		    var punto_editable = L.marker(new L.LatLng(" & estacion_seleccionada_lat & ", " & estacion_seleccionada_lon & "));")
            sb.AppendLine("		    punto_editable.nombre = """ & HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(nombreal)) & """;")
            sb.AppendLine("		    punto_editable.valor = 0;")
            sb.AppendLine("		    punto_editable.oculto = false;")
            sb.AppendLine("		    punto_editable.bindTooltip(punto_editable.nombre, {permanent: true, direction: 'bottom', className: 'labelNombreMarcador'});")
            sb.AppendLine("		    punto_editable.setIcon(new L.DivIcon({className: 'icon-div', iconSize: [30, 40], iconAnchor: [15, 40], html: ""<div class='marcador_editable'><span class='labelAlarmasMarcador'>&nbsp;</span></div>""}));")
            Dim estacion_sin_alarmas_ni_conexion_lat As String = latitud_geografica_editar_estacion
            Dim estacion_sin_alarmas_ni_conexion_lon As String = longitud_geografica_editar_estacion
            If estacion_sin_alarmas_ni_conexion_lat = "" Or estacion_sin_alarmas_ni_conexion_lon = "" Then
                estacion_sin_alarmas_ni_conexion_lat = GetSetting(MANUFACTURER, PNAME, "DefaultGeoLat", "39.8085360414459")
                estacion_sin_alarmas_ni_conexion_lon = GetSetting(MANUFACTURER, PNAME, "DefaultGeoLng", "-3.8671875")
            End If
            sb.AppendLine("		    mybounds.extend(new L.LatLng(" & estacion_sin_alarmas_ni_conexion_lat & ", " & estacion_sin_alarmas_ni_conexion_lon & "));")
            sb.AppendLine("		    markers.addLayer(punto_editable);")
        Else
            ' Añadimos todas las estaciones en el mapa
            For Each item As KeyValuePair(Of String, Integer) In diccionario_num_alarmas
                If Nemos.ContainsKey(item.Key) Then
                    estacion_seleccionada_lat = ValorCoordenadaMapa(Nemos(item.Key).GEO_LAT)
                    estacion_seleccionada_lon = ValorCoordenadaMapa(Nemos(item.Key).GEO_LNG)

                    If Nemos(item.Key).Model <> "Sumas" Then
                        If estacion_seleccionada_lat <> "" AndAlso
                                Val(estacion_seleccionada_lat) >= -90.0 AndAlso
                                Val(estacion_seleccionada_lat) <= 90.0 AndAlso
                                estacion_seleccionada_lon <> "" AndAlso
                                Val(estacion_seleccionada_lon) >= -180.0 AndAlso
                                Val(estacion_seleccionada_lon) <= 180.0 Then

                            Dim ultimos_valores_conocidos_string_html_popup As String = Maps_ObtenerValoresHtml(item.Key, diccionario_num_alarmas, modoZeusWeb, HistorEn, GraphEn, RealTEn, SendSMSEn, idioma, modo_oscuro)

                            Dim estacion_sola As String = Maps_obtener_id_estacion_a_partir_de_nombre_original(item.Key)

                            Dim valor_html_estrella As String = ""
                            Dim color_marcador As String = ""
                            Dim valor_marcador As String = "0"

                            Dim nombreal As String = Nemos(item.Key).nombre_alias
                            Dim nombre_sin_barras As String = estacion_sola

                            Dim icono_personalizado As String = "por_defecto"
                            If Nemos(item.Key).map_icon IsNot Nothing AndAlso
                                    Nemos(item.Key).map_icon <> "" AndAlso
                                    GeneralConsole.lista_iconos_estaciones_mapa.Contains(Nemos(item.Key).map_icon) Then
                                icono_personalizado = Nemos(item.Key).map_icon
                            End If

                            If estacion_ha_pasado_limite_horas_sin_conectarse(item.Key) Then
                                color_marcador = "amarillo"
                                valor_marcador = "-1"
                                valor_html_estrella = "❕"
                            Else
                                valor_marcador = item.Value
                                If (item.Value = 0) Then
                                    color_marcador = "verde"
                                    valor_html_estrella = "✔"
                                Else
                                    If (item.Value <= 10) Then
                                        valor_html_estrella = item.Value
                                    Else
                                        valor_html_estrella = "10+"
                                    End If
                                    color_marcador = "rojo"
                                End If
                            End If

                            sb.AppendLine("		    var punto_" & estacion_sola & " = L.marker(new L.LatLng(" & estacion_seleccionada_lat & ", " & estacion_seleccionada_lon & ")" & If(Nemos(item.Key).ocultar_en_zeusweb AndAlso Not DatosUsuarios(nombre_usuario).AdminStationsEn, ", {opacity: 0, interactive: false}", "") & ");")
                            sb.AppendLine("		    punto_" & estacion_sola & ".nombre = """ & HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(nombreal)) & """;")
                            sb.AppendLine("		    punto_" & estacion_sola & ".valor = """ & valor_marcador & """;")
                            sb.AppendLine("		    punto_" & estacion_sola & ".icono_personalizado = """ & icono_personalizado & """;")
                            sb.AppendLine("		    punto_" & estacion_sola & ".oculto = " & If(Nemos(item.Key).ocultar_en_zeusweb AndAlso Not DatosUsuarios(nombre_usuario).AdminStationsEn, "true", "false") & ";")
                            sb.AppendLine("		    punto_" & estacion_sola & ".lat = """ & estacion_seleccionada_lat & """;")
                            sb.AppendLine("		    punto_" & estacion_sola & ".lon = """ & estacion_seleccionada_lon & """;")
                            sb.AppendLine("		    punto_" & estacion_sola & ".bindTooltip(punto_" & estacion_sola & ".nombre, {permanent: true, direction: 'bottom', className: 'labelNombreMarcador'" & If(Nemos(item.Key).ocultar_en_zeusweb AndAlso Not DatosUsuarios(nombre_usuario).AdminStationsEn, ", opacity: '0', interactive: false", "") & "});")
                            sb.AppendLine("		    var ultimos_valores_conocidos_html_popup =""" & """;")
                            sb.AppendLine("		    punto_" & estacion_sola & ".bindPopup(""<div class='stylePopups'><h3>"" + punto_" & estacion_sola & ".nombre + ""</h3><div style='text-align:center;margin-bottom:0;margin-top:0px;height:20px;'>" & If(app_dispositivos_moviles = "", "&nbsp;", "<a href='#' onclick=javascript:window.open('" & If(app_dispositivos_moviles = "appIOS", "maps", "https") & "://maps.google.com/maps?saddr=&estacion="" + encodeURIComponent(punto_" & estacion_sola & ".nombre) + ""&daddr="" + punto_" & estacion_sola & ".lat + "","" + punto_" & estacion_sola & ".lon + ""+("" + encodeURIComponent(punto_" & estacion_sola & ".nombre) + "")&amp;ll=&directionsmode=driving')><img title='" & Lang.Translate("Ir en coche", idioma) & "' style='margin-right:5px; vertical-align:middle; border:0px solid black;' src='maps/imagenes_puntos/navegacion.png' width='20' height='20'><span>" & Lang.Translate("Ir en coche", idioma) & "</span></a>") & "</div>"" + ultimos_valores_conocidos_html_popup +""</div>"", {offset: [0, 0]});")
                            If modo_editar_dibujos_mapa Then
                                sb.AppendLine("		    punto_" & estacion_sola & ".off('click', punto_" & estacion_sola & "._openPopup);")
                            End If
                            sb.AppendLine("		    punto_" & estacion_sola & ".setIcon(new L.DivIcon({className: 'icon-div', iconSize: [30, 40], iconAnchor: [15, 40], html: ""<div class='marcador_" & icono_personalizado & "_" & color_marcador & "'><span class='labelAlarmasMarcador'>" & If(valor_html_estrella = "", "&nbsp;", valor_html_estrella) & "</span></div>""}));")
                            sb.AppendLine("		    mybounds.extend(new L.LatLng(" & estacion_seleccionada_lat & ", " & estacion_seleccionada_lon & "));")
                            sb.AppendLine("		    markers.addLayer(punto_" & estacion_sola & ");")

                            numero_marcadores_no_ocultos += 1
                        End If
                    End If
                End If
            Next

            If numero_marcadores_no_ocultos = 0 Then
                ' Estas son las coordenadas donde situaremos el mensaje
                Dim estacion_sin_alarmas_ni_conexion_lat As String = latitud_geografica_editar_estacion
                Dim estacion_sin_alarmas_ni_conexion_lon As String = longitud_geografica_editar_estacion
                If estacion_sin_alarmas_ni_conexion_lat = "" Or estacion_sin_alarmas_ni_conexion_lon = "" Then
                    estacion_sin_alarmas_ni_conexion_lat = GetSetting(MANUFACTURER, PNAME, "DefaultGeoLat", "39.8085360414459")
                    estacion_sin_alarmas_ni_conexion_lon = GetSetting(MANUFACTURER, PNAME, "DefaultGeoLng", "-3.8671875")
                End If
                sb.AppendLine("		    var punto_mensaje_no_estaciones = L.marker(new L.LatLng(" & estacion_sin_alarmas_ni_conexion_lat & ", " & estacion_sin_alarmas_ni_conexion_lon & "));")
                sb.AppendLine("		    punto_mensaje_no_estaciones.setIcon(new L.DivIcon({className: 'icon-div', iconSize: [500, 80], html: ""<div class='styleMensajeNoEstaciones'>" & Lang.Translate("No tiene estaciones con la posición geográfica configurada", idioma) & "</div>""}));")
                sb.AppendLine("		    mybounds.extend(new L.LatLng(" & estacion_sin_alarmas_ni_conexion_lat & ", " & estacion_sin_alarmas_ni_conexion_lon & "));")
                sb.AppendLine("		    markers.addLayer(punto_mensaje_no_estaciones);")
            End If
        End If

        sb.AppendLine("")
        sb.AppendLine("		window.addEventListener(""resize"", function() {")
        sb.AppendLine("		    map.invalidateSize();")
        sb.AppendLine("		    if (map.getZoom() == map.options.minZoom) map.fitBounds(mybounds);")
        sb.AppendLine("		}, false);")
        sb.AppendLine("		document.addEventListener(""DOMContentLoaded"", function() {")
        sb.AppendLine("			map.invalidateSize();")
        If Not modo_editar_coordenadas_estacion AndAlso
                DatosUsuarios(nombre_usuario).estaciones_a_las_que_tiene_acceso.Count = 0 AndAlso
                DatosUsuarios(nombre_usuario).AdminStationsEn Then
            sb.AppendLine("			alert('" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Es necesario dar de alta al menos una estación en Zeus. Se le redijirá a la página de administración de estaciones.", idioma)) & "');")
            sb.AppendLine("			window.parent.location.replace('administracion-estaciones.html');")
        End If
        sb.AppendLine("		});")
        sb.AppendLine("		</script>")


        sb.AppendLine("	</head>")
        sb.AppendLine("	<body>")
        sb.AppendLine("					<div id=""contenedor_mapa"" style=""background-color: " & If(modo_oscuro, "#0f1117", "white") & "; color:black; height:100%; width:100%;""></div>")
        sb.AppendLine("")

        If Not modoAppleMaps Then
            sb.AppendLine("<script src=""maps/leaflet-mapbox-gl.js""></script>")
        End If

        sb.AppendLine("<script type=""text/javascript"">")

        If modoAppleMaps Then
            sb.AppendLine("		var __ = window.atob;")
            sb.AppendLine("")
            sb.AppendLine("		var capa_mapa = L.mapkitMutant({")
            sb.AppendLine("		    type: 'default',")
            If modo_oscuro Then
                sb.AppendLine("		    colorScheme: 'dark',")
            End If
            sb.AppendLine("		    ___: function(x) {")
            sb.AppendLine("		        x(__('" & System.Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(token_apple_maps)) & "'))")
            sb.AppendLine("		    }")
            sb.AppendLine("		});")
            sb.AppendLine("")
            sb.AppendLine("		var capa_satelite = L.mapkitMutant({")
            sb.AppendLine("		    type: 'hybrid',")
            If modo_oscuro Then
                sb.AppendLine("		    colorScheme: 'dark',")
            End If
            sb.AppendLine("		    ___: function(x) {")
            sb.AppendLine("		        x(__('" & System.Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(token_apple_maps)) & "'))")
            sb.AppendLine("		    }")
            sb.AppendLine("		});")
            sb.AppendLine("")
        Else
            sb.AppendLine("		var capa_mapa = L.mapboxGL({")
            sb.AppendLine("		    accessToken:  'no-Token',")
            sb.AppendLine("		    id:  '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("mapa", idioma)) & "',")
            sb.AppendLine("		    style:  'http" & If(ssl, "s", "") & "://www.tiles.example/mapa" & If(ssl, "-ssl", "") & ".json'")
            sb.AppendLine("		});")
            sb.AppendLine("")
            sb.AppendLine("		var capa_satelite = L.mapboxGL({")
            sb.AppendLine("		    accessToken:  'no-Token',")
            sb.AppendLine("		    id:  '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("satélite", idioma)) & "',")
            sb.AppendLine("		    style:  'http" & If(ssl, "s", "") & "://www.tiles.example/hibrido" & If(ssl, "-ssl", "") & ".json'")
            sb.AppendLine("		});")
            sb.AppendLine("")
        End If


        sb.AppendLine("		var map = L.map('contenedor_mapa', {" & If(modoAppleMaps, "maxZoom: 21, minZoom: 4, ", "maxZoom: " & If(modo_editar_coordenadas_estacion, "5", If(tipo_mapa = 0, "15", "14")) & ", attributionControl: false,") & " zoomControl: false});")
        If Not modoAppleMaps Then
            sb.AppendLine("		L.control.attribution().addAttribution(""<a href='https://www.maptiler.com/copyright/' target='_blank'>&copy; MapTiler</a>"").addAttribution(""<a href='https://www.openstreetmap.org/copyright' target='_blank'>&copy; OpenStreetMap contributors</a>"").addTo(map);")
        End If
        If app_dispositivos_moviles = "" Then
            sb.AppendLine("		L.control.zoom({position:'bottomright'}).addTo(map);")
        End If

        If tipo_mapa = 0 AndAlso Not modo_editar_coordenadas_estacion Then
            sb.AppendLine("		capa_mapa.addTo(map);")
        Else
            sb.AppendLine("		capa_satelite.addTo(map);")
        End If
        sb.AppendLine("		map.addLayer(markers);")
        sb.AppendLine("")
        sb.AppendLine("		setTimeout(function(){")
        sb.AppendLine("		  map.fitBounds(mybounds);")
        If Not modoAppleMaps Then
            If tipo_mapa = 0 Then
                sb.AppendLine("		  map.setMaxZoom(18);")
            Else
                sb.AppendLine("		  map.setMaxZoom(14);")
            End If
        End If
        If modo_editar_coordenadas_estacion Then
            sb.AppendLine("		map.setZoom(" & If(modoAppleMaps, "16", "14") & ");")
        End If
        sb.AppendLine("		}, 1000);")
        sb.AppendLine("")
        sb.AppendLine("		var layers;")
        sb.AppendLine("")
        sb.AppendLine(cache_polygons_txt)
        sb.AppendLine("")


        If modo_editar_coordenadas_estacion Then
            sb.AppendLine("")
            sb.AppendLine("		map.on('click', function(e) {")
            sb.AppendLine("		  punto_editable.setLatLng(new L.LatLng(e.latlng.lat, e.latlng.lng));")
            sb.AppendLine("		  document.getElementById('btn_copiar_latitud').innerHTML=e.latlng.lat;")
            sb.AppendLine("		  document.getElementById('btn_copiar_longitud').innerHTML=e.latlng.lng;")
            sb.AppendLine("		  document.getElementById('mensaje_haga_click_en_el_mapa').style.display = 'none';")
            sb.AppendLine("		  document.getElementById('boton_copiar_latitud').style.display = 'block';")
            sb.AppendLine("		  document.getElementById('boton_copiar_longitud').style.display = 'block';")
            sb.AppendLine("		});")
        End If

        ' Cosas para el dibujado ---------------------------------
        sb.AppendLine("		var drawnItems = new L.FeatureGroup();")
        sb.AppendLine("		map.addLayer(drawnItems);")
        sb.AppendLine("")
        sb.AppendLine("		function onEachFeature(feature, layer) {")
        sb.AppendLine("		    feature = layer.feature = layer.feature || {};")
        sb.AppendLine("		    feature.type = feature.type || ""Feature"";")
        sb.AppendLine("		    var props = feature.properties = feature.properties || {};")
        sb.AppendLine("		    var newStyle = {};")
        sb.AppendLine("		    newStyle['color'] = '#e67e22';")
        sb.AppendLine("		    layer.setStyle(newStyle);")
        sb.AppendLine("		    layer.options['color'] = '#e67e22';")
        sb.AppendLine("		    newStyle = {};")
        sb.AppendLine("		    newStyle['opacity'] = 0.9;")
        sb.AppendLine("		    layer.setStyle(newStyle);")
        sb.AppendLine("		    layer.options['opacity'] = 0.9;")
        sb.AppendLine("		    newStyle = {};")
        sb.AppendLine("		    newStyle['weight'] = 2;")
        sb.AppendLine("		    layer.setStyle(newStyle);")
        sb.AppendLine("		    layer.options['weight'] = 2;")
        sb.AppendLine("		    newStyle = {};")
        sb.AppendLine("		    newStyle['fillColor'] = '#e67e22';")
        sb.AppendLine("		    layer.setStyle(newStyle);")
        sb.AppendLine("		    layer.options['fillColor'] = '#e67e22';")
        sb.AppendLine("		    newStyle = {};")
        sb.AppendLine("		    newStyle['fillOpacity'] = 0.9;")
        sb.AppendLine("		    layer.setStyle(newStyle);")
        sb.AppendLine("		    layer.options['fillOpacity'] = 0.9;")
        sb.AppendLine("		    if (props.description){")
        sb.AppendLine("		        var contenidoPopup = document.createElement('div');")
        sb.AppendLine("		        contenidoPopup.textContent = props.description;")
        sb.AppendLine("		        layer.bindPopup(contenidoPopup);")
        sb.AppendLine("		        layer.options['popupContent'] = props.description;")
        sb.AppendLine("		    }")
        sb.AppendLine("		    if (props.stroke){")
        sb.AppendLine("		        var newStyle = {};")
        sb.AppendLine("		        newStyle['color'] = props.stroke;")
        sb.AppendLine("		        layer.setStyle(newStyle);")
        sb.AppendLine("		        layer.options['color'] = props.stroke;")
        sb.AppendLine("		    }")
        sb.AppendLine("		    if (props.strokeWidth){")
        sb.AppendLine("		        var newStyle = {};")
        sb.AppendLine("		        newStyle['weight'] = props.strokeWidth;")
        sb.AppendLine("		        layer.setStyle(newStyle);")
        sb.AppendLine("		        layer.options['weight'] = props.strokeWidth;")
        sb.AppendLine("		    }")
        sb.AppendLine("		    if (props.strokeOpacity){")
        sb.AppendLine("		        var newStyle = {};")
        sb.AppendLine("		        newStyle['opacity'] = props.strokeOpacity;")
        sb.AppendLine("		        layer.setStyle(newStyle);")
        sb.AppendLine("		        layer.options['opacity'] = props.strokeOpacity;")
        sb.AppendLine("		    }")
        sb.AppendLine("		    if (props.fill){")
        sb.AppendLine("		        var newStyle = {};")
        sb.AppendLine("		        newStyle['fillColor'] = props.fill;")
        sb.AppendLine("		        layer.setStyle(newStyle);")
        sb.AppendLine("		        layer.options['fillColor'] = props.fill;")
        sb.AppendLine("		    }")
        sb.AppendLine("		    if (props.fillOpacity){")
        sb.AppendLine("		        var newStyle = {};")
        sb.AppendLine("		        newStyle['fillOpacity'] = props.fillOpacity;")
        sb.AppendLine("		        layer.setStyle(newStyle);")
        sb.AppendLine("		        layer.options['fillOpacity'] = props.fillOpacity;")
        sb.AppendLine("		    }")
        sb.AppendLine("		    if (props.dashArray){")
        sb.AppendLine("		        var newStyle = {};")
        sb.AppendLine("		        newStyle['dashArray'] = props.dashArray;")
        sb.AppendLine("		        layer.setStyle(newStyle);")
        sb.AppendLine("		        layer.options['dashArray'] = props.dashArray;")
        sb.AppendLine("		    }")
        sb.AppendLine("		    drawnItems.addLayer(layer);")
        sb.AppendLine("		}")
        sb.AppendLine("")
        sb.AppendLine("		function insertarGeoJSON(datos) {")
        sb.AppendLine("		  drawnItems.clearLayers();")
        sb.AppendLine("		  L.geoJSON(JSON.parse(datos), {")
        sb.AppendLine("		    onEachFeature: onEachFeature")
        sb.AppendLine("		  });")
        sb.AppendLine("		}")
        sb.AppendLine("")
        sb.AppendLine("		map.whenReady(function(e) {")
        If modoZeusWeb AndAlso DatosUsuarios(nombre_usuario).mapa_personalizado.Length > 0 Then
            sb.AppendLine("			var geoJSONpersonalizado = """ & HttpUtility.JavaScriptStringEncode(DatosUsuarios(nombre_usuario).mapa_personalizado) & """;")
            sb.AppendLine("			insertarGeoJSON(geoJSONpersonalizado);")
        End If
        sb.AppendLine("		});")

        If modo_editar_dibujos_mapa Then
            sb.AppendLine("		var styleEditor = L.control.styleEditor({")
            sb.AppendLine("		    position: 'topleft',")
            sb.AppendLine("		    ignoreLayerTypes: ['Marker'],")
            sb.AppendLine("		    useGrouping: false,")
            sb.AppendLine("		    openOnLeafletDraw: true,")
            sb.AppendLine("		    strings: {'toolbarText': '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Editor de estilos", idioma)) & "', 'cancel': '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("cancelar", idioma)) & "', 'cancelTitle': '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("cancelar edición", idioma)) & "', 'tooltip': '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Haz click en el elemento que quieres editar", idioma)) & "', 'tooltipNext': '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Selecciona otro elemento que quieras editar", idioma)) & "' },")
            sb.AppendLine("		});")
            sb.AppendLine("		map.addControl(styleEditor);")
            sb.AppendLine("")
            sb.AppendLine("		var drawControl = new L.Control.Draw({")
            sb.AppendLine("		    draw: {")
            sb.AppendLine("		        position: 'topleft',")
            sb.AppendLine("		        polygon: {")
            sb.AppendLine("		            allowIntersection: false,")
            sb.AppendLine("		            drawError: {")
            sb.AppendLine("		                color: '#b00b00',")
            sb.AppendLine("		                timeout: 1000")
            sb.AppendLine("		            },")
            sb.AppendLine("		            shapeOptions: {")
            sb.AppendLine("		                color: '#e67e22',")
            sb.AppendLine("		                opacity: 0.9,")
            sb.AppendLine("		                weight: 2,")
            sb.AppendLine("		                fillColor: '#e67e22',")
            sb.AppendLine("		                fillOpacity: 0.9,")
            sb.AppendLine("		                dashArray: '1'")
            sb.AppendLine("		            }")
            sb.AppendLine("		        },")
            sb.AppendLine("		        polyline: {")
            sb.AppendLine("		            shapeOptions: {")
            sb.AppendLine("		                color: '#e67e22',")
            sb.AppendLine("		                opacity: 0.9,")
            sb.AppendLine("		                weight: 2,")
            sb.AppendLine("		                dashArray: '1'")
            sb.AppendLine("		            }")
            sb.AppendLine("		        },")
            sb.AppendLine("		        circle: false,")
            sb.AppendLine("		        rectangle: {")
            sb.AppendLine("		            shapeOptions: {")
            sb.AppendLine("		                color: '#e67e22',")
            sb.AppendLine("		                opacity: 0.9,")
            sb.AppendLine("		                weight: 2,")
            sb.AppendLine("		                fillColor: '#e67e22',")
            sb.AppendLine("		                fillOpacity: 0.9,")
            sb.AppendLine("		                dashArray: '1'")
            sb.AppendLine("		            }")
            sb.AppendLine("		        },")
            sb.AppendLine("		        circlemarker: false,")
            sb.AppendLine("		        marker: false")
            sb.AppendLine("		    },")
            sb.AppendLine("		    edit: {")
            sb.AppendLine("		        featureGroup: drawnItems")
            sb.AppendLine("		    }")
            sb.AppendLine("		});")
            sb.AppendLine("")
            sb.AppendLine("		L.drawLocal.draw.toolbar.actions.title = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Cancelar el dibujado", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.toolbar.actions.text = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Cancelar", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.toolbar.finish.title = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Terminar el dibujado", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.toolbar.finish.text = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Terminar", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.toolbar.undo.title = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Eliminar último punto dibujado", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.toolbar.undo.text = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Eliminar último punto", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.toolbar.buttons.polygon = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Polígono", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.toolbar.buttons.polyline = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Polilínea", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.toolbar.buttons.circle = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Círculo", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.toolbar.buttons.rectangle = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Rectángulo", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.handlers.polygon.tooltip.start = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Click para empezar a dibujar.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.handlers.polygon.tooltip.cont = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Click para continuar con otra cara del polígono.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.handlers.polygon.tooltip.end = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Click en el primer punto para cerrar este polígono.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.handlers.polyline.tooltip.start = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Click para empezar a dibujar la línea.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.handlers.polyline.tooltip.cont = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Click para continuar con otra línea.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.handlers.polyline.tooltip.end = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Click en el último punto para terminar la línea.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.handlers.circle.tooltip.start = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Click y arrastrar para dibujar el círculo.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.handlers.rectangle.tooltip.start = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Click y arrastrar para dibujar el rectángulo.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.draw.handlers.simpleshape.tooltip.end = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Suelta el ratón para terminar de dibujar.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.toolbar.actions.save.title = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Guardar cambios", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.toolbar.actions.save.text = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Guardar", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.toolbar.actions.cancel.title = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Cancelar la edición, descarta los cambios", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.toolbar.actions.cancel.text = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Cancelar", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.toolbar.actions.clearAll.title = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Eliminar todo", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.toolbar.actions.clearAll.text = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Eliminar todo", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.toolbar.buttons.edit = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Editar dibujo", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.toolbar.buttons.editDisabled = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("No hay dibujos que editar", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.toolbar.buttons.remove = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Eliminar dibujo", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.toolbar.buttons.removeDisabled = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("No hay dibujos a eliminar", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.handlers.edit.tooltip.text = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Mueve los puntos para editar los dibujos.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.handlers.edit.tooltip.subtext = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Click en cancelar para desechar los cambios.", idioma)) & "';")
            sb.AppendLine("		L.drawLocal.edit.handlers.remove.tooltip.text = '" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Haz click en un dibujo para eliminarlo.", idioma)) & "';")
            sb.AppendLine("")
            sb.AppendLine("		map.addControl(drawControl);")
            sb.AppendLine("")
            sb.AppendLine("		map.on('draw:created', function(e) {")
            sb.AppendLine("		    var type = e.layerType, layer = e.layer, feature = layer.feature = layer.feature || {};")
            sb.AppendLine("		    feature.type = feature.type || ""Feature"";")
            sb.AppendLine("		    var props = feature.properties = feature.properties || {};")
            sb.AppendLine("		    drawnItems.addLayer(layer);")
            sb.AppendLine("		});")
            sb.AppendLine("")
            sb.AppendLine("		function mostrarGeoJSON() {")
            sb.AppendLine("		  var contenidoGeoJSON=JSON.stringify(drawnItems.toGeoJSON(), undefined, 3);")
            sb.AppendLine("		  window.parent.document.getElementById('textarea-geoJSON').value = contenidoGeoJSON;")
            sb.AppendLine("		  return window.parent.document.getElementById('popup-geoJSON').classList.add('menu-active'), document.querySelectorAll('.menu-hider')[0].classList.add('menu-active'); // menu('#popup-geoJSON', 'show', 250);")
            sb.AppendLine("		}")
            sb.AppendLine("")
            sb.AppendLine("		function guardarCambios() {")
            sb.AppendLine("		    var contenidoGeoJSON=JSON.stringify(drawnItems.toGeoJSON(), undefined, 3);")
            sb.AppendLine("		    var http = new XMLHttpRequest();")
            sb.AppendLine("		    var url = 'guardar_cambios_mapa.html';")
            sb.AppendLine("		    var params = 'geojson='+encodeURIComponent(contenidoGeoJSON)+'&finGeoJSON=true';")
            sb.AppendLine("		    http.open('POST', url, true);")
            sb.AppendLine("		    http.setRequestHeader('Content-type', 'application/x-www-form-urlencoded; charset=UTF-8');")
            sb.AppendLine("		    http.onreadystatechange = function() {")
            sb.AppendLine("		        if(http.readyState == 4 && http.status == 200) {")
            sb.AppendLine("		            alert('" & HttpUtility.JavaScriptStringEncode(Lang.Translate("Cambios guardados con éxito.", idioma)) & "');")
            sb.AppendLine("		        }")
            sb.AppendLine("		    }")
            sb.AppendLine("		    http.send(params);")
            sb.AppendLine("		}")

        End If

        If modo_editar_coordenadas_estacion Then
            sb.AppendLine("		function copiar_a_clipboard(textToCopy) {")
            sb.AppendLine("		    // navigator clipboard api needs a secure context (https)")
            sb.AppendLine("		    if (navigator.clipboard && window.isSecureContext) {")
            sb.AppendLine("		        // navigator clipboard api method'")
            sb.AppendLine("		        return navigator.clipboard.writeText(textToCopy);")
            sb.AppendLine("		    } else {")
            sb.AppendLine("		        // text area method")
            sb.AppendLine("		        let textArea = document.createElement('textarea');")
            sb.AppendLine("		        textArea.value = textToCopy;")
            sb.AppendLine("		        // make the textarea out of viewport")
            sb.AppendLine("		        textArea.style.position = 'fixed';")
            sb.AppendLine("		        textArea.style.left = '-999999px';")
            sb.AppendLine("		        textArea.style.top = '-999999px';")
            sb.AppendLine("		        document.body.appendChild(textArea);")
            sb.AppendLine("		        textArea.focus();")
            sb.AppendLine("		        textArea.select();")
            sb.AppendLine("		        return new Promise((res, rej) => {")
            sb.AppendLine("		            // here the magic happens")
            sb.AppendLine("		            document.execCommand('copy') ? res() : rej();")
            sb.AppendLine("		            textArea.remove();")
            sb.AppendLine("		        });")
            sb.AppendLine("		    }")
            sb.AppendLine("		}")
        End If

        sb.AppendLine("</script>")
        sb.AppendLine("")

        If modo_editar_dibujos_mapa Then
            sb.AppendLine("					<div id='boton_mostrar_geoJSON'>")
            sb.AppendLine("					    <a href='#' onclick='mostrarGeoJSON()' id='btn_mostrar_geoJSON' data-role='none'>" & Lang.Translate("código GeoJSON", idioma) & "</a>")
            sb.AppendLine("					</div>")
            sb.AppendLine("					<div id='boton_guardar_cambios'>")
            sb.AppendLine("					    <a href='#' onclick='guardarCambios()' id='btn_guardar_cambios' data-role='none'>" & Lang.Translate("Guardar cambios", idioma) & "</a>")
            sb.AppendLine("					</div>")
            sb.AppendLine("					<div id='boton_cancelar_cambios'>")
            sb.AppendLine("					    <a href='#' onclick='window.parent.history.back();' id='btn_guardar_cambios' data-role='none'>← " & Lang.Translate("Volver", idioma) & "</a>")
            sb.AppendLine("					</div>")
        End If

        If modo_editar_coordenadas_estacion Then
            sb.AppendLine("					<div id='boton_copiar_latitud'" & If(estacion_seleccionada_lat = "0.0", " style='display:none;'", "") & ">")
            sb.AppendLine("					    <a href='#' data-role='none' style='border-radius: 10px 0px 0px 10px;width:70px;'>" & Lang.Translate("Latitud", idioma) & ": </a><a href='#' onclick='copiar_a_clipboard(this.innerHTML)' id='btn_copiar_latitud' data-role='none' style='background-color: white !important;border-radius: 0px;width:150px;'>" & If(estacion_seleccionada_lat <> "0.0", estacion_seleccionada_lat, "&nbsp;") & "</a><a href='#' onclick='copiar_a_clipboard(document.getElementById(""btn_copiar_latitud"").innerHTML)' data-role='none' style='background-color: #009DE0 !important;border-radius: 0px 10px 10px 0px;color: white;width:50px;'>" & Lang.Translate("copiar", idioma) & "</a>")
            sb.AppendLine("					</div>")
            sb.AppendLine("					<div id='boton_copiar_longitud'" & If(estacion_seleccionada_lon = "0.0", " style='display:none;'", "") & ">")
            sb.AppendLine("					    <a href='#' data-role='none' style='border-radius: 10px 0px 0px 10px;width:70px;'>" & Lang.Translate("Longitud", idioma) & ": </a><a href='#' onclick='copiar_a_clipboard(this.innerHTML)' id='btn_copiar_longitud' data-role='none' style='background-color: white !important;border-radius: 0px;width:150px;'>" & If(estacion_seleccionada_lon <> "0.0", estacion_seleccionada_lon, "&nbsp;") & "</a><a href='#' onclick='copiar_a_clipboard(document.getElementById(""btn_copiar_longitud"").innerHTML)' data-role='none' style='background-color: #009DE0 !important;border-radius: 0px 10px 10px 0px;color: white;width:50px;'>" & Lang.Translate("copiar", idioma) & "</a>")
            sb.AppendLine("					</div>")
            sb.AppendLine("					<div id='mensaje_haga_click_en_el_mapa'>")
            sb.AppendLine("					    <a href='#' data-role='none'" & If(Not (estacion_seleccionada_lat = "0.0" OrElse estacion_seleccionada_lon = "0.0"), " style='display:none;'", "") & ">" & Lang.Translate("Haga click en un lugar del mapa para obtener las coordenadas", idioma) & "</a>")
            sb.AppendLine("					</div>")
        End If


        sb.AppendLine("					<div id='selector_tipo_mapa'>")
        sb.AppendLine("					    <a href='#'" & If(tipo_mapa = 0, " class='active'", "") & " id='mapa' data-role='none'>" & Lang.Translate("mapa", idioma) & "</a>")
        sb.AppendLine("					    <a href='#'" & If(tipo_mapa = 2, " class='active'", "") & " id='hibrido' data-role='none'>" & Lang.Translate("satélite", idioma) & "</a>")
        sb.AppendLine("					</div>")
        sb.AppendLine("")

        sb.AppendLine("<script type=""text/javascript"">")
        sb.AppendLine("  var layerList = document.getElementById('selector_tipo_mapa');")
        sb.AppendLine("  var inputs = layerList.getElementsByTagName('a');")
        sb.AppendLine("")
        sb.AppendLine("  function switchLayer(layer) {")
        sb.AppendLine("      var layerId = layer.target.id;")
        sb.AppendLine("      if (layerId == 'hibrido') {")
        sb.AppendLine("          map.removeLayer(capa_mapa);")
        sb.AppendLine("          capa_satelite.addTo(map);")
        If Not modoAppleMaps Then
            sb.AppendLine("          map.setMaxZoom(14);")
        End If
        If modoZeusWeb Then
            sb.AppendLine("		    setCookie(""map_type"",2,365);")
        ElseIf Not modo_editar_coordenadas_estacion Then
            sb.AppendLine("		    boundAsync.guardar_preferencia_mapa(2);")
        End If
        sb.AppendLine("      } else {")
        sb.AppendLine("          map.removeLayer(capa_satelite);")
        sb.AppendLine("          capa_mapa.addTo(map);")
        If Not modoAppleMaps Then
            sb.AppendLine("          map.setMaxZoom(18);")
        End If
        If modoZeusWeb Then
            sb.AppendLine("		    setCookie(""map_type"",0,365);")
        ElseIf Not modo_editar_coordenadas_estacion Then
            sb.AppendLine("		    boundAsync.guardar_preferencia_mapa(0);")
        End If
        sb.AppendLine("      }")
        sb.AppendLine("      for (var i = 0; i < inputs.length; i++) {")
        sb.AppendLine("          inputs[i].className = '';")
        sb.AppendLine("      }")
        sb.AppendLine("      layer.target.className = 'active';")
        sb.AppendLine("  }")
        sb.AppendLine("")
        sb.AppendLine("  for (var i = 0; i < inputs.length; i++) {")
        sb.AppendLine("      inputs[i].onclick = switchLayer;")
        sb.AppendLine("  }")
        sb.AppendLine("</script>")
        sb.AppendLine("")

        sb.AppendLine("	</body>")
        sb.AppendLine("</html>")

        Return sb.ToString
    End Function

    Private Function ValorCoordenadaMapa(valor As String) As String
        Dim numero As Double
        If valor IsNot Nothing AndAlso Double.TryParse(valor, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, numero) Then
            Return valor.Trim()
        End If
        Return ""
    End Function

End Module
