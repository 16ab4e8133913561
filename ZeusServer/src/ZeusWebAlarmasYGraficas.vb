Imports System.Text
Imports System.Web

Partial Module ZeusWeb

    ''' <summary>
    ''' alarms.html: la tabla de alarmas del usuario (datos_json_alarmas.html) con el selector de periodo.
    ''' Con estacion, sólo las de esa estación y sin el menú lateral (se abre también en el iframe
    ''' frame-url-externa del sinóptico y del mapa). "" si la estación no es una de las del usuario.
    ''' </summary>
    Public Async Function DevolverPaginaAlarmas(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)
        Dim idioma As Short = IdiomaPagina(cookies)
        Dim usuario As String = UsuarioPagina(cookies)
        Dim estacion As String = ""
        parametros_get.TryGetValue("estacion", estacion)
        estacion = If(estacion, "")
        If Not DatosUsuarios.ContainsKey(usuario) OrElse (estacion <> "" AndAlso Not (Nemos.ContainsKey(estacion) AndAlso DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion))) Then Return ""

        ' Sin periodo, las más recientes (las abiertas primero)
        Dim parametros As New Dictionary(Of String, String)(parametros_get)
        If Not parametros.ContainsKey("periodo") Then parametros("periodo") = "MOST_RECENT"

        Dim titulo As String = Lang.Translate("Alarmas", idioma) & If(estacion <> "", " - " & Nemos(estacion).nombre_alias, "")
        Dim sb As New StringBuilder
        sb.Append(Await DevolverInicioPagina(conexion_bd, usuario, estacion, cookies, idioma, If(estacion <> "", "alarmas_estacion", "alarms.html"), titulo, estacion <> "", parametros_get.ContainsKey("oscuro")).ConfigureAwait(False))
        sb.AppendLine("    <div class=""page-content pb-5"">")
        sb.AppendLine("        <div class=""page-title mb-0""><h1>" & HttpUtility.HtmlEncode(titulo) & "</h1></div>")
        sb.AppendLine("        <div class=""card card-style""><div class=""content"">")
        sb.AppendLine(DevolverSelectorPeriodo("alarms.html", parametros, idioma))
        sb.AppendLine("            <table id=""tabla_alarmas"" class=""table table-sm color-theme"" style=""width:100%""><thead><tr>")
        For Each columna As String In {"Fecha", "Estación", "Grupo", "Alarma", "Dato", "Reconocida", "Reconocida por", "Cerrada", "Cerrada por", "Comentarios", "ZeusID", ""}
            sb.Append("<th>" & HttpUtility.HtmlEncode(Lang.Translate(columna, idioma)) & "</th>")
        Next
        sb.AppendLine("</tr></thead></table>")
        sb.AppendLine("        </div></div>")
        sb.AppendLine("    </div>")
        ' Las filas van en el orden del servidor (las abiertas primero); el dato en bruto, el ZeusID y la última columna vacía no se muestran
        sb.Append(DevolverFinPagina(usuario, estacion, cookies, idioma, "$('#tabla_alarmas').DataTable({ajax:'datos_json_alarmas.html?" & ParametrosPeriodo(parametros) & "',ordering:false,columnDefs:[{targets:[4,10,11],visible:false},{targets:'_all',defaultContent:''}]});"))
        Return sb.ToString
    End Function

    ''' <summary>
    ''' graph-fullscreen.html (completa) y grafica.html (el iframe de las gráficas del panel, sin menú):
    ''' los históricos de la estación (datos_json_historicos.html, paginados por DataTables) del
    ''' periodo elegido; la página completa añade las estadísticas y la exportación CSV. "" para un
    ''' usuario sin gráficas ni históricos o sin acceso a la estación.
    ''' </summary>
    Public Async Function DevolverPaginaGrafica(conexion_bd As Object, parametros_get As Dictionary(Of String, String), cookies As Dictionary(Of String, String), completa As Boolean) As Task(Of String)
        Dim idioma As Short = IdiomaPagina(cookies)
        Dim usuario As String = UsuarioPagina(cookies)
        Dim estacion As String = ""
        parametros_get.TryGetValue("estacion", estacion)
        If Not DatosUsuarios.ContainsKey(usuario) OrElse Not (DatosUsuarios(usuario).GraphEn OrElse DatosUsuarios(usuario).HistorEn) OrElse
           estacion = "" OrElse Not Nemos.ContainsKey(estacion) OrElse Not DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion) Then Return ""

        ' Sin periodo, el último mes; sin vista, la vista por defecto de la estación (sin canales en ella, todos los que tienen datos)
        Dim parametros As New Dictionary(Of String, String)(parametros_get)
        If Not parametros.ContainsKey("periodo") Then parametros("periodo") = "MONTH"
        If Not parametros.ContainsKey("vista") Then parametros("vista") = "ZEUSDEFVIEW"
        Dim oscuro As Boolean = parametros_get.ContainsKey("oscuro")
        Dim periodo As String = ParametrosPeriodo(parametros)
        Dim alias_estacion As String = HttpUtility.HtmlEncode(Nemos(estacion).nombre_alias)
        ' Las columnas de los históricos (Fecha, Motivo y los canales) las da la primera petición; después la tabla pide sus páginas
        Dim script As New StringBuilder
        script.Append("var opciones={serverSide:true,ordering:false,searching:false,columnDefs:[{targets:0,render:function(d){return String(d).replace('T',' ');}},{targets:'_all',defaultContent:''}]" & If(completa, "", ",pageLength:5,lengthChange:false,info:false") & "};")
        script.Append("var u='datos_json_historicos.html?" & periodo & "';")
        script.Append("$.getJSON(u+'&draw=0&start=0&length=1',function(r){$.each(r.columns,function(i,c){$('#tabla_historicos thead tr').append($('<th>').text(c));});$('#tabla_historicos').DataTable($.extend({ajax:u},opciones));});")

        Dim sb As New StringBuilder
        If completa Then
            sb.Append(Await DevolverInicioPagina(conexion_bd, usuario, estacion, cookies, idioma, "", Nemos(estacion).nombre_alias, False, oscuro).ConfigureAwait(False))
            sb.AppendLine("    <div class=""page-content pb-5"">")
            sb.AppendLine("        <div class=""page-title mb-0""><h1>" & alias_estacion & "</h1></div>")
            sb.AppendLine("        <div class=""card card-style""><div class=""content"">")
            sb.AppendLine(DevolverSelectorPeriodo("graph-fullscreen.html", parametros, idioma, Nemos(estacion).Views.Keys))
            sb.AppendLine("            <div class=""text-end mb-2"">" & Lang.Translate("Exportar", idioma) & ": <a class=""btn btn-xs rounded-xl font-600 bg-mint-dark"" download=""" & alias_estacion & ".csv"" href=""csv_historicos_estadisticas.html?" & periodo & """><i class=""fa fa-file-csv me-2""></i>" & Lang.Translate("Históricos", idioma) & "</a>")
            sb.AppendLine("            <a class=""btn btn-xs rounded-xl font-600 bg-mint-dark"" download=""" & alias_estacion & "-" & Lang.Translate("estadisticas", idioma) & ".csv"" href=""csv_historicos_estadisticas.html?" & periodo & "&amp;estadisticas=true""><i class=""fa fa-file-csv me-2""></i>" & Lang.Translate("Estadísticas", idioma) & "</a></div>")
            sb.AppendLine("            <table id=""tabla_historicos"" class=""table table-sm color-theme"" style=""width:100%""><thead><tr></tr></thead></table>")
            sb.AppendLine("        </div></div>")
            sb.AppendLine("        <div class=""card card-style""><div class=""content"">")
            sb.AppendLine("            <h4>" & Lang.Translate("Estadísticas", idioma) & "</h4>")
            sb.AppendLine("            <table id=""tabla_estadisticas"" class=""table table-sm color-theme"" style=""width:100%""><thead><tr>")
            For Each columna As String In {"Fecha", "Históricos", "Alarmas", "Bytes enviados", "Bytes recibidos", "Nueva conexión", "Bytes facturados", "Comentarios"}
                sb.Append("<th>" & HttpUtility.HtmlEncode(Lang.Translate(columna, idioma)) & "</th>")
            Next
            sb.AppendLine("</tr></thead></table>")
            sb.AppendLine("        </div></div>")
            sb.AppendLine("    </div>")
            script.Append("$('#tabla_estadisticas').DataTable($.extend({ajax:'datos_json_estadisticas.html?" & periodo & "'},opciones));")
            sb.Append(DevolverFinPagina(usuario, estacion, cookies, idioma, script.ToString))
        Else
            sb.Append(DevolverCabecera(idioma, Nemos(estacion).nombre_alias, True))
            sb.AppendLine("<body class=""" & If(oscuro, "theme-dark", "theme-light") & """>")
            sb.AppendLine("<table id=""tabla_historicos"" class=""table table-sm color-theme"" style=""width:100%""><thead><tr></tr></thead></table>")
            sb.Append(DevolverPie())
            sb.AppendLine("<script type=""text/javascript"">" & script.ToString & "</script>")
            sb.AppendLine("</body>")
            sb.AppendLine("</html>")
        End If
        Return sb.ToString
    End Function

    ' Usuario de la cookie de login, o "" sin ella
    Private Function UsuarioPagina(cookies As Dictionary(Of String, String)) As String
        Dim usuario As String = ""
        cookiesTryGetLoginValue(cookies, "usrzeus", usuario)
        Return usuario
    End Function

    ' Idioma de la cookie lang, o el del servidor sin ella
    Private Function IdiomaPagina(cookies As Dictionary(Of String, String)) As Short
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then Return CShort(Val(cookies("lang")))
        Return Lang.LangSel
    End Function

    ' Principio de una página con el marco común: cabecera, body, div page y menú (DevolverMenu)
    Private Async Function DevolverInicioPagina(conexion_bd As Object, usuario As String, id_estacion As String, cookies As Dictionary(Of String, String), idioma As Short, pagina_actual As String, titulo As String, ocultar_menu As Boolean, oscuro As Boolean) As Task(Of String)
        Dim sb As New StringBuilder
        sb.AppendLine(DevolverCabecera(idioma, titulo, ocultar_menu))
        sb.AppendLine("<body class=""" & If(oscuro, "theme-dark", "theme-light") & """>")
        sb.AppendLine("<div id=""preloader""><div class=""spinner-border color-highlight"" role=""status""></div></div>")
        sb.AppendLine("<div id=""page"">")
        sb.AppendLine(Await DevolverMenu(conexion_bd, usuario, id_estacion, If(cookies.ContainsKey("app"), "app", If(cookies.ContainsKey("appIOS"), "appIOS", "")), idioma, pagina_actual).ConfigureAwait(False))
        Return sb.ToString
    End Function

    ' Final de una página con el marco común: popup del perfil, menús inferiores de la app, pie y el script de la página
    Private Function DevolverFinPagina(usuario As String, id_estacion As String, cookies As Dictionary(Of String, String), idioma As Short, script As String) As String
        Dim sb As New StringBuilder
        sb.AppendLine(DevolverPopupEditarMiPerfil(usuario, idioma))
        If cookies.ContainsKey("app") OrElse cookies.ContainsKey("appIOS") Then sb.AppendLine(DevolverMenusDesplegablesInferioresEstacionesInformes(usuario, id_estacion, idioma))
        sb.AppendLine("</div>")
        sb.AppendLine(DevolverPie())
        If script <> "" Then sb.AppendLine("<script type=""text/javascript"">" & script & "</script>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")
        Return sb.ToString
    End Function

    ' Parámetros de los datos de la página (estacion, periodo y sus fechas, vista) para la URL de datos_json_*/csv_*; los valores
    ' van escapados, así que la URL sirve tal cual en un atributo y en una cadena del script
    Private Function ParametrosPeriodo(parametros As Dictionary(Of String, String)) As String
        Dim partes As New List(Of String)
        For Each nombre As String In {"estacion", "periodo", "fecha_inicio", "fecha_fin", "vista"}
            If parametros.ContainsKey(nombre) Then partes.Add(nombre & "=" & Uri.EscapeDataString(If(parametros(nombre), "")))
        Next
        Return String.Join("&", partes)
    End Function

    ' Formulario GET de la página con el periodo (los de obtener_fechas_desde_parametros_get), las fechas de PERIOD y, si se dan,
    ' las vistas de la estación
    Private Function DevolverSelectorPeriodo(pagina As String, parametros As Dictionary(Of String, String), idioma As Short, Optional vistas As IEnumerable(Of String) = Nothing) As String
        Dim periodo As String = parametros("periodo"), inicio As String = "", fin As String = ""
        parametros.TryGetValue("fecha_inicio", inicio)
        parametros.TryGetValue("fecha_fin", fin)
        Dim sb As New StringBuilder
        sb.AppendLine("            <form method=""get"" action=""" & pagina & """ class=""d-flex flex-wrap mb-2"">")
        For Each oculto As String In {"estacion", "oscuro"}
            If parametros.ContainsKey(oculto) Then sb.AppendLine("                <input type=""hidden"" name=""" & oculto & """ value=""" & HttpUtility.HtmlAttributeEncode(parametros(oculto)) & """>")
        Next
        If vistas IsNot Nothing Then
            sb.AppendLine("                <select name=""vista"" class=""bg-theme color-theme me-2"">")
            For Each vista As String In vistas
                sb.AppendLine("                    <option value=""" & HttpUtility.HtmlAttributeEncode(vista) & """" & If(vista = parametros("vista"), " selected", "") & ">" & HttpUtility.HtmlEncode(If(vista = "ZEUSDEFVIEW", Lang.Translate("Vista por defecto", idioma), vista)) & "</option>")
            Next
            sb.AppendLine("                </select>")
        End If
        sb.AppendLine("                <select name=""periodo"" class=""bg-theme color-theme me-2"">")
        Dim periodos As New List(Of String()) From {New String() {"TODAY", "Hoy"}, New String() {"YESTERDAY", "Ayer"}, New String() {"WEEK", "Última semana"}, New String() {"MONTH", "Último mes"}, New String() {"PERIOD", "Periodo"}}
        If pagina = "alarms.html" Then periodos.Insert(0, New String() {"MOST_RECENT", "Más recientes"})
        For Each p In periodos
            sb.AppendLine("                    <option value=""" & p(0) & """" & If(p(0) = periodo, " selected", "") & ">" & HttpUtility.HtmlEncode(Lang.Translate(p(1), idioma)) & "</option>")
        Next
        sb.AppendLine("                </select>")
        ' Elegir una fecha elige el periodo PERIOD
        sb.AppendLine("                <input type=""datetime-local"" name=""fecha_inicio"" class=""bg-theme color-theme me-2"" value=""" & HttpUtility.HtmlAttributeEncode(If(inicio, "")) & """ title=""" & HttpUtility.HtmlAttributeEncode(Lang.Translate("Inicio", idioma)) & """ onchange=""this.form.periodo.value='PERIOD'"">")
        sb.AppendLine("                <input type=""datetime-local"" name=""fecha_fin"" class=""bg-theme color-theme me-2"" value=""" & HttpUtility.HtmlAttributeEncode(If(fin, "")) & """ title=""" & HttpUtility.HtmlAttributeEncode(Lang.Translate("Final", idioma)) & """ onchange=""this.form.periodo.value='PERIOD'"">")
        sb.AppendLine("                <button type=""submit"" class=""btn btn-xs rounded-xl font-600 bg-highlight"">" & HttpUtility.HtmlEncode(Lang.Translate("Mostrar", idioma)) & "</button>")
        sb.AppendLine("            </form>")
        Return sb.ToString
    End Function

End Module
