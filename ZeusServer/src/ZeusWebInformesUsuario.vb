Imports System.Text
Imports System.Web

' Páginas de los informes del usuario: la lista para gestionarlos (informes.html, el botón "Gestionar"
' del menú lateral) y su editor (editar-informe.html, los botones "Ajustes" de report.html). Sólo para
' usuarios con ReportsEn, como los muestra el menú.
Partial Module ZeusWeb

    ' Valores de los campos del informe que lee el código de los informes y su texto en el editor
    Private ReadOnly opciones_resolucion_informe As String()() = {({"1", "Días"}), ({"2", "Semanas"}), ({"3", "Meses"}), ({"4", "Años"})}
    Private ReadOnly opciones_color_informe As String()() = {({"0", "Naranja"}), ({"1", "Rojo"}), ({"2", "Amarillo"}), ({"3", "Verde"}), ({"4", "Azul claro"}), ({"5", "Azul oscuro"}), ({"6", "Morado"}), ({"7", "Granate"})}
    Private ReadOnly opciones_plantilla_informe As String()() = {({"0", "Estándar"}), ({"3", "Alivios"}), ({"4", "Hasta las 08:00"}), ({"5", "Consumos"})}
    Private ReadOnly opciones_periodo_informe As String()() = {({"0", "Ninguno"}), ({"1", "Hoy"}), ({"2", "Últimos 7 días"}), ({"3", "Último mes"})}

    ''' <summary>
    ''' informes.html: árbol de los informes del usuario por grupo (datos_html_tree_informes.html) con
    ''' los botones para abrir, ajustar, añadir y eliminar el informe elegido. Un POST con eliminar
    ''' borra ese informe antes de devolver la página. "" sin usuario o sin ReportsEn.
    ''' </summary>
    Public Async Function DevolverPaginaGestionInformes(conexion_bd As Object, parametros_get As Dictionary(Of String, String), parametros_post As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)
        Dim usuario As String = UsuarioConInformesWeb(cookies)
        If usuario = "" Then Return ""
        Dim idioma As Short = IdiomaPagina(cookies)

        Dim eliminar As String = ""
        If parametros_post.TryGetValue("eliminar", eliminar) AndAlso DatosUsuarios(usuario).Reports.Remove(eliminar) Then
            InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_informe_usuario" & ";" & usuario & ";" & eliminar)
        End If

        Dim salida As New StringBuilder
        salida.Append(Await AbrirPaginaInformes(conexion_bd, usuario, "", cookies, idioma, Lang.Translate("Informes", idioma)).ConfigureAwait(False))
        salida.AppendLine("            <form name=""formulario_eliminar_informe"" method=""post"" action=""informes.html"">")
        salida.AppendLine("                <input type=""hidden"" name=""eliminar"" id=""eliminar"" value="""">")
        salida.AppendLine("                <input type=""hidden"" name=""csrf-token"" value=""" & generarCSRFTokenFormulario() & """ />")
        salida.AppendLine("            </form>")
        salida.AppendLine("            <div class=""mb-3"">")
        salida.AppendLine("                <a href=""editar-informe.html"" class=""btn btn-xs rounded-xl me-2 font-600 bg-highlight""><i class=""fa fa-plus me-2""></i>" & Lang.Translate("Añadir", idioma) & "</a>")
        salida.AppendLine("                <a href=""#"" id=""btn_abrir_informe"" class=""btn btn-xs rounded-xl me-2 font-600 btn-border border-highlight color-theme""><i class=""fa fa-angle-right me-2""></i>" & Lang.Translate("Abrir", idioma) & "</a>")
        salida.AppendLine("                <a href=""#"" id=""btn_ajustes_informe"" class=""btn btn-xs rounded-xl me-2 font-600 btn-border border-highlight color-theme""><i class=""fa fa-cog me-2""></i>" & Lang.Translate("Ajustes", idioma) & "</a>")
        salida.AppendLine("                <a href=""#"" id=""btn_eliminar_informe"" class=""btn btn-xs rounded-xl me-2 font-600 bg-red-dark""><i class=""fa fa-minus me-2""></i>" & Lang.Translate("Eliminar", idioma) & "</a>")
        salida.AppendLine("            </div>")
        salida.AppendLine("            <div id=""contenedor_arbol_gestion_informes_jstree"" style=""min-height: 300px; overflow:auto;""></div>")
        ' Un informe es una hoja del árbol (los grupos tienen hijos); su id es el nombre del informe
        salida.Append(CerrarPaginaInformes(usuario, cookies, idioma,
            "function informeElegido(){var n=$('#contenedor_arbol_gestion_informes_jstree').jstree(true).get_selected(true)[0];return (n&&n.children.length==0)?n.id:'';}" &
            "$.get('datos_html_tree_informes.html',function(d){$('#contenedor_arbol_gestion_informes_jstree').html(d).jstree().on('dblclick.jstree',function(){if(informeElegido())location.href='report.html?id='+encodeURIComponent(informeElegido());});});" &
            "$('#btn_abrir_informe').on('click',function(e){e.preventDefault();if(informeElegido())location.href='report.html?id='+encodeURIComponent(informeElegido());});" &
            "$('#btn_ajustes_informe').on('click',function(e){e.preventDefault();if(informeElegido())location.href='editar-informe.html?id='+encodeURIComponent(informeElegido());});" &
            "$('#btn_eliminar_informe').on('click',function(e){e.preventDefault();var i=informeElegido();if(i&&confirm(" & HttpUtility.JavaScriptStringEncode(Lang.Translate("¿Eliminar el informe?", idioma), True) & "+' '+i)){document.getElementById('eliminar').value=i;document.formulario_eliminar_informe.submit();}});"))
        Return salida.ToString
    End Function

    ''' <summary>
    ''' editar-informe.html[?id=]: formulario con los campos del informe id (vacío para uno nuevo), que
    ''' se envía por POST a la misma dirección (GuardarInformeWeb). Los canales se eligen en el árbol de
    ''' las estaciones del usuario con sus canales (datos_html_tree_estaciones.html?canales=1) y van en
    ''' el campo canales como "ESTACIÓN:canal" separados por ";". error=1: el nombre llegó vacío. ""
    ''' sin usuario, sin ReportsEn o con un id que no es de sus informes.
    ''' </summary>
    Public Async Function DevolverPaginaEditarInforme(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)
        Dim usuario As String = UsuarioConInformesWeb(cookies)
        If usuario = "" Then Return ""
        Dim idioma As Short = IdiomaPagina(cookies)
        Dim id_informe As String = ""
        parametros_get.TryGetValue("id", id_informe)
        Dim informe As New Globales.Reports With {.canales_informe = New List(Of String), .id_resolucion_informe = 1}
        If id_informe <> "" AndAlso Not DatosUsuarios(usuario).Reports.TryGetValue(id_informe, informe) Then Return ""

        Dim salida As New StringBuilder
        salida.Append(Await AbrirPaginaInformes(conexion_bd, usuario, id_informe, cookies, idioma, If(id_informe <> "", id_informe, Lang.Translate("Nuevo informe", idioma))).ConfigureAwait(False))
        If parametros_get.ContainsKey("error") Then salida.AppendLine("            <h5 class=""mb-3 bg-orange-light color-white d-inline-block ps-3 pe-3 rounded-xs"">" & Lang.Translate("Falta el nombre del informe", idioma) & "</h5>")
        salida.AppendLine("            <form name=""formulario_editar_informe"" id=""formulario_editar_informe"" method=""post"" action=""editar-informe.html"">")
        salida.AppendLine("                <input type=""hidden"" name=""id"" value=""" & HttpUtility.HtmlEncode(id_informe) & """>")
        salida.AppendLine("                <input type=""hidden"" name=""csrf-token"" value=""" & generarCSRFTokenFormulario() & """ />")
        salida.AppendLine("                <input type=""hidden"" name=""canales"" id=""canales"" value=""" & HttpUtility.HtmlEncode(String.Join(";", If(informe.canales_informe, New List(Of String)))) & """>")
        salida.AppendLine(CampoTextoInforme("nombre_informe", Lang.Translate("Nombre", idioma), informe.nombre_informe))
        salida.AppendLine(CampoTextoInforme("grupo", Lang.Translate("Grupo", idioma), informe.grupo))
        salida.AppendLine(CampoSelectorInforme("id_resolucion_informe", Lang.Translate("Resolución", idioma), opciones_resolucion_informe, informe.id_resolucion_informe, idioma))
        salida.AppendLine(CampoSelectorInforme("id_color_informe", Lang.Translate("Color", idioma), opciones_color_informe, informe.id_color_informe, idioma))
        salida.AppendLine(CampoSelectorInforme("id_plantilla_informe", Lang.Translate("Plantilla", idioma), opciones_plantilla_informe, informe.id_plantilla_informe, idioma))
        salida.AppendLine(CampoSelectorInforme("id_periodo_preseleccionado", Lang.Translate("Periodo preseleccionado", idioma), opciones_periodo_informe, informe.id_periodo_preseleccionado, idioma))
        salida.AppendLine("                <div class=""mb-3""><input type=""checkbox"" name=""agrupar_por_columnas"" id=""agrupar_por_columnas"" value=""1""" & If(informe.agrupar_por_columnas, " checked", "") & "> <label for=""agrupar_por_columnas"">" & Lang.Translate("Agrupar por columnas", idioma) & "</label></div>")
        salida.AppendLine("                <h6 class=""font-12"">" & Lang.Translate("Canales", idioma) & "</h6>")
        salida.AppendLine("                <div id=""contenedor_arbol_canales_informe_jstree"" class=""mb-3"" style=""min-height: 200px; max-height: 50vh; overflow:auto;""></div>")
        salida.AppendLine("                <a href=""#"" id=""btn_guardar_informe"" class=""btn btn-xs rounded-xl me-2 font-600 bg-highlight""><i class=""fa fa-save me-2""></i>" & Lang.Translate("Guardar", idioma) & "</a>")
        salida.AppendLine("                <a href=""informes.html"" class=""btn btn-xs rounded-xl font-600 btn-border border-highlight color-theme"">" & Lang.Translate("Cancelar", idioma) & "</a>")
        salida.AppendLine("            </form>")
        ' Canal del árbol: id "alias[ | ZeusID]$$$$$canal - nombre", que se guarda como "ZeusID:canal"
        salida.Append(CerrarPaginaInformes(usuario, cookies, idioma,
            "function canalDeNodo(id){var p=id.split('$$$$$');return p.length<2?'':p[0].split(' | ').pop()+':'+p[1].split(' - ')[0];}" &
            "var arbol_canales=null;" &
            "$.get('datos_html_tree_estaciones.html?canales=1',function(d){$('#contenedor_arbol_canales_informe_jstree').html(d).on('ready.jstree',function(){arbol_canales=$(this).jstree(true);var elegidos=$('#canales').val().split(';');$.each(arbol_canales.get_json('#',{flat:true}),function(i,n){var c=canalDeNodo(n.id);if(c&&elegidos.indexOf(c)>=0)arbol_canales.select_node(n.id);});}).jstree({plugins:['checkbox']});});" &
            "$('#btn_guardar_informe').on('click',function(e){e.preventDefault();if(arbol_canales)$('#canales').val($.map(arbol_canales.get_bottom_checked(),canalDeNodo).filter(function(c){return c!='';}).join(';'));document.formulario_editar_informe.submit();});"))
        Return salida.ToString
    End Function

    ''' <summary>
    ''' POST de editar-informe.html: guarda el informe en DatosUsuarios(usuario).Reports y por la hebra
    ''' de escritura de usuarios (eliminar y añadir, como al renombrar una estación). Con otro nombre que
    ''' el id de partida se borra el de partida. Devuelve la dirección a la que volver: la lista, o el
    ''' editor con error=1 si el nombre llega vacío; "" sin usuario o sin ReportsEn.
    ''' </summary>
    Public Function GuardarInformeWeb(parametros_post As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As String
        Dim usuario As String = UsuarioConInformesWeb(cookies)
        If usuario = "" Then Return ""
        Dim Campo = Function(nombre As String) If(parametros_post.ContainsKey(nombre), If(parametros_post(nombre), ""), "").Trim
        Dim id_original As String = Campo("id")
        Dim nombre_informe As String = Campo("nombre_informe")
        If nombre_informe = "" Then Return "editar-informe.html?error=1" & If(id_original <> "", "&id=" & HttpUtility.UrlEncode(id_original, Encoding.UTF8), "")

        Dim anterior As Globales.Reports = Nothing
        If id_original <> "" AndAlso DatosUsuarios(usuario).Reports.TryGetValue(id_original, anterior) AndAlso id_original <> nombre_informe Then
            DatosUsuarios(usuario).Reports.Remove(id_original)
            InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_informe_usuario" & ";" & usuario & ";" & id_original)
        End If
        ' Sólo canales "ESTACIÓN:canal" de las estaciones del usuario
        Dim canales As List(Of String) = Campo("canales").Split(";"c).Where(Function(c) c.Contains(":") AndAlso DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(c.Split(":"c)(0), StringComparer.OrdinalIgnoreCase)).ToList
        Dim informe As New Globales.Reports With {.nombre_informe = nombre_informe, .grupo = Campo("grupo"), .canales_informe = canales,
                                                  .id_resolucion_informe = CInt(Val(Campo("id_resolucion_informe"))), .id_color_informe = CInt(Val(Campo("id_color_informe"))),
                                                  .id_plantilla_informe = CInt(Val(Campo("id_plantilla_informe"))), .id_periodo_preseleccionado = CInt(Val(Campo("id_periodo_preseleccionado"))),
                                                  .agrupar_por_columnas = Campo("agrupar_por_columnas") <> ""}
        If anterior IsNot Nothing AndAlso anterior.nombres_columnas_informe IsNot Nothing Then informe.nombres_columnas_informe = anterior.nombres_columnas_informe
        DatosUsuarios(usuario).Reports(nombre_informe) = informe
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("eliminar_informe_usuario" & ";" & usuario & ";" & nombre_informe)
        InstanciaCommsServer.ChannelEscrituraBDusuarios.Writer.TryWrite("anadir_informe_usuario" & ";" & usuario & ";" & nombre_informe)
        Return "informes.html"
    End Function

    ' Usuario de la sesión si tiene los informes habilitados (ReportsEn); "" si no
    Private Function UsuarioConInformesWeb(cookies As Dictionary(Of String, String)) As String
        Dim usuario As String = UsuarioPagina(cookies)
        Return If(DatosUsuarios.ContainsKey(usuario) AndAlso DatosUsuarios(usuario).ReportsEn, usuario, "")
    End Function

    ' Principio común de informes.html y editar-informe.html: el marco común (DevolverInicioPagina) y el título de la tarjeta
    Private Async Function AbrirPaginaInformes(conexion_bd As Object, usuario As String, id_informe As String, cookies As Dictionary(Of String, String), idioma As Short, titulo As String) As Task(Of String)
        Dim salida As New StringBuilder
        salida.Append(Await DevolverInicioPagina(conexion_bd, usuario, id_informe, cookies, idioma, "informes.html", titulo, False, False).ConfigureAwait(False))
        salida.AppendLine("    <div class=""page-content pb-3"">")
        salida.AppendLine("        <div class=""page-title mb-0""><h1>" & HttpUtility.HtmlEncode(titulo) & "</h1></div>")
        salida.AppendLine("        <div class=""card card-style""><div class=""content"">")
        Return salida.ToString
    End Function

    ' Final común: cierra la tarjeta y la página con el marco común (DevolverFinPagina) y el script de la página
    Private Function CerrarPaginaInformes(usuario As String, cookies As Dictionary(Of String, String), idioma As Short, script As String) As String
        Return "        </div></div>" & vbLf & "    </div>" & vbLf & DevolverFinPagina(usuario, "", cookies, idioma, script)
    End Function

    Private Function CampoTextoInforme(nombre As String, etiqueta As String, valor As String) As String
        Return "                <div class=""input-style has-borders no-icon mb-3""><label for=""" & nombre & """ class=""color-highlight"">" & etiqueta & "</label><input type=""text"" class=""form-control"" name=""" & nombre & """ id=""" & nombre & """ value=""" & HttpUtility.HtmlEncode(If(valor, "")) & """></div>"
    End Function

    Private Function CampoSelectorInforme(nombre As String, etiqueta As String, opciones As String()(), valor As Integer, idioma As Short) As String
        Dim salida As New StringBuilder
        salida.Append("                <div class=""input-style has-borders no-icon mb-3""><label for=""" & nombre & """ class=""color-highlight"">" & etiqueta & "</label><select class=""form-select"" name=""" & nombre & """ id=""" & nombre & """>")
        For Each opcion In opciones
            salida.Append("<option value=""" & opcion(0) & """" & If(opcion(0) = CStr(valor), " selected=""selected""", "") & ">" & Lang.Translate(opcion(1), idioma) & "</option>")
        Next
        salida.Append("</select></div>")
        Return salida.ToString
    End Function

End Module
