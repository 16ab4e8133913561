' Builds the JSON bodies for two ZeusWeb tables: the alarm rows read from the SMS table and the
' statistics rows produced by EstadisticasToJSON_o_CSV. Both functions take the login from the
' "usrzeus" cookie and the language from the "lang" cookie, and show only stations listed in that
' user's estaciones_a_las_que_tiene_acceso. The alarm function writes SQL text for the selected
' database, passes it to abrir_sms, and walks the rows with fila_siguiente_bd. Each text field
' goes through EscaparCadenaJSON before it is added to the output. The database handle is closed
' in a Finally block.
Imports System.Text
Imports System.Web

Partial Module ZeusWeb

    ''' <summary>
    ''' Devuelve un JSON con los datos para la tabla de alarmas en ZeusWeb
    ''' </summary>
    Public Async Function DevolverDatosJSONAlarmas(conexion_bd As Object, ByVal parametros_get As Dictionary(Of String, String), ByVal cookies As Dictionary(Of String, String)) As Task(Of String)

        Dim json_respuesta As New Text.StringBuilder
        Dim LoginUsuario As String = ""

        cookiesTryGetLoginValue(cookies, "usrzeus", LoginUsuario)

        Dim langSel As Short = Lang.LangSel
        ' Val parses the leading number of the cookie, so "3" selects language 3; a non-numeric
        ' cookie gives 0, which passes the range check and selects language 0.
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then langSel = CShort(Val(cookies("lang")))


        ' Without a login the result is an empty string, not a JSON object.
        If LoginUsuario = "" Then Return json_respuesta.ToString

        Try


            Dim formatoFechaBDD As String = "yyyy-MM-dd HH\:mm\:ss"
            ' SQL Server receives the date literal without dashes; other engines get the dashed
            ' form.
            If MyDBMS = tipo_DBMS.SQLServer Then formatoFechaBDD = "yyyyMMdd HH\:mm\:ss"

            Dim FechaDesde As Date = Nothing
            Dim FechaHasta As Date = Nothing
            ' Only the period query further down uses these two dates.
            obtener_fechas_desde_parametros_get(parametros_get, FechaDesde, FechaHasta)


            json_respuesta.AppendLine("{""data"":[")

            If DatosUsuarios.ContainsKey(LoginUsuario) Then
                ' Requiring at least one station also keeps the trailing-comma removal from
                ' cutting off the "(" of the IN list.
                If DatosUsuarios(LoginUsuario).estaciones_a_las_que_tiene_acceso.Count > 0 Then

                    'Construimos una condición WHERE con las estaciones que puede ver
                    Dim estacionesWHERE_UNION As New System.Text.StringBuilder

                    ' A non-empty period other than MOST_RECENT selects a date-range query; a
                    ' missing or empty period, or MOST_RECENT, selects the open/closed union
                    ' below.
                    If parametros_get.ContainsKey("periodo") AndAlso parametros_get("periodo") <> "" AndAlso parametros_get("periodo") <> "MOST_RECENT" Then

                        estacionesWHERE_UNION.Append("SELECT * FROM SMS where Estacion IN (")
                        'si hay filtro lo aplicamos
                        If parametros_get.ContainsKey("estacion") AndAlso parametros_get("estacion") <> "" AndAlso DatosUsuarios(LoginUsuario).estaciones_a_las_que_tiene_acceso.Contains(parametros_get("estacion")) Then
                            ' The requested station is used only if it appears in the user's
                            ' access list; any other value falls back to every permitted station.
                            estacionesWHERE_UNION.Append("'" & parametros_get("estacion") & "'")
                        Else
                            'Si no estamos filtrando por estación específica mostramos todas las que tenga permiso
                            For Each estacion_disponible As String In DatosUsuarios(LoginUsuario).estaciones_a_las_que_tiene_acceso
                                estacionesWHERE_UNION.Append("'" & estacion_disponible & "',")
                            Next
                            'Borramos el último coma
                            estacionesWHERE_UNION.Remove(estacionesWHERE_UNION.Length - 1, 1)
                        End If
                        estacionesWHERE_UNION.Append(")")
                        ' BETWEEN includes both ends, so rows stamped exactly at FechaDesde or
                        ' FechaHasta are returned.
                        estacionesWHERE_UNION.Append(" AND Fecha BETWEEN '" & FechaDesde.ToString(formatoFechaBDD) & "' AND '" & FechaHasta.ToString(formatoFechaBDD) & "'")
                        estacionesWHERE_UNION.Append(" ORDER BY Fecha DESC")

                    Else
                        '''''''''' MODIFICACION PARA MOSTRAR TODAS LAS ALACRMAS SIN RECONOCER Y QUE SI TENGAN FECHA DE CIERRE
                        '''''''''' , PERO QUE NO SE MEZCLEN CUANDO SE HACEN CONSULTAS POR PERIODO
                        estacionesWHERE_UNION.Append("SELECT * FROM (")

                        ' The union joins up to 200 newest open alarms (derived table a) with up
                        ' to 200 newest closed ones (b), so 350 open and 10 closed give 210 rows.
                        estacionesWHERE_UNION.Append("SELECT * FROM SMS where Estacion IN (")
                        'si hay filtro lo aplicamos
                        If parametros_get.ContainsKey("estacion") AndAlso parametros_get("estacion") <> "" AndAlso DatosUsuarios(LoginUsuario).estaciones_a_las_que_tiene_acceso.Contains(parametros_get("estacion")) Then
                            estacionesWHERE_UNION.Append("'" & parametros_get("estacion") & "'")
                        Else
                            'Si no estamos filtrando por estación específica mostramos todas las que tenga permiso

                            'BBDD en el momento que se produce la alarma no las tenemos filtradas por nada
                            'así que hemos de hacer la consulta "grande" y luego filtrar (como en la página alarmas.aspx)

                            For Each estacion_disponible As String In DatosUsuarios(LoginUsuario).estaciones_a_las_que_tiene_acceso
                                estacionesWHERE_UNION.Append("'" & estacion_disponible & "',")
                            Next
                            'Borramos el último coma
                            estacionesWHERE_UNION.Remove(estacionesWHERE_UNION.Length - 1, 1)
                        End If

                        ' An empty cerrada_por marks an open alarm; the second half below uses the
                        ' opposite test.
                        estacionesWHERE_UNION.Append(") AND cerrada_por = ''")
                        estacionesWHERE_UNION.Append(" ORDER BY Fecha DESC LIMIT 200")

                        estacionesWHERE_UNION.Append(" ) a UNION ALL SELECT * FROM (")

                        estacionesWHERE_UNION.Append("SELECT * FROM SMS where Estacion IN (")
                        'si hay filtro lo aplicamos
                        If parametros_get.ContainsKey("estacion") AndAlso parametros_get("estacion") <> "" AndAlso DatosUsuarios(LoginUsuario).estaciones_a_las_que_tiene_acceso.Contains(parametros_get("estacion")) Then
                            estacionesWHERE_UNION.Append("'" & parametros_get("estacion") & "'")
                        Else
                            'Si no estamos filtrando por estación específica mostramos todas las que tenga permiso

                            'BBDD en el momento que se produce la alarma no las tenemos filtradas por nada
                            'así que hemos de hacer la consulta "grande" y luego filtrar (como en la página alarmas.aspx)

                            For Each estacion_disponible As String In DatosUsuarios(LoginUsuario).estaciones_a_las_que_tiene_acceso
                                estacionesWHERE_UNION.Append("'" & estacion_disponible & "',")
                            Next
                            'Borramos el último coma
                            estacionesWHERE_UNION.Remove(estacionesWHERE_UNION.Length - 1, 1)
                        End If
                        estacionesWHERE_UNION.Append(") AND cerrada_por <> ''")
                        estacionesWHERE_UNION.Append(" ORDER BY Fecha DESC LIMIT 200")

                        estacionesWHERE_UNION.Append(") b")

                    End If

                    Dim base_datos_query = nueva_variable_bd(Nothing)
                    base_datos_query.SQLconnect = conexion_bd


                    ' On SQL Server, when the period is missing or MOST_RECENT, every " LIMIT 200"
                    ' is removed and every "SELECT * FROM SMS" becomes "SELECT TOP 200 * FROM
                    ' SMS", because Replace acts on all occurrences.
                    Dim query_extra = If(MyDBMS = tipo_DBMS.SQLServer AndAlso (Not parametros_get.ContainsKey("periodo") OrElse (parametros_get.ContainsKey("periodo") AndAlso parametros_get("periodo") = "MOST_RECENT")), estacionesWHERE_UNION.ToString.Replace(" LIMIT 200", "").Replace("SELECT * FROM SMS", "SELECT TOP 200 * FROM SMS"), estacionesWHERE_UNION.ToString)
                    ' "TOP 200 * FROM SMS" still contains "* FROM SMS", so the NOLOCK hint reaches
                    ' each SELECT.
                    query_extra = If(MyDBMS = tipo_DBMS.SQLServer, query_extra.ToString.Replace("* FROM SMS", "* FROM SMS WITH (NOLOCK)"), query_extra)
                    Dim valores_devueltos = Await abrir_sms(base_datos_query, LecturaEscritura.Lectura, "", MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", query_extra, True).ConfigureAwait(False)

                    ' The handle returned by abrir_sms is the one used from here on, for reads and
                    ' for closing.
                    base_datos_query = valores_devueltos.base_datos

                    ' The Finally closes the handle even when a row throws; the exception then
                    ' reaches the outer Catch and the output becomes an empty list.
                    Try
                    If valores_devueltos.hay_resultados Then

                        Dim ContenidoSMS As String = ""

                        ' Each pass reads the current row and then moves to the next; the Dato
                        ' column has Unicode "Other" category characters, backslashes and double
                        ' quotes removed.
                        Do

                            'Alertas csv puede contener caracter "contenido de control"
                            ContenidoSMS = System.Text.RegularExpressions.Regex.Replace(obtener_dato_BD(base_datos_query, "Dato", False), "[\p{C}]+", "").Replace("\", "").Replace("""", "")


                            Dim Nemo As String = obtener_dato_BD(base_datos_query, "Estacion", False)
                            Dim nombre_estac As String = ""
                            Dim grupo_estac As String = ""
                            Dim ocultar_estacion As Boolean = False
                            ' A station missing from Globales.Nemos keeps an empty name and group
                            ' and is never hidden.
                            If Not Nemo Is Nothing AndAlso Nemo <> "" AndAlso Globales.Nemos.ContainsKey(Nemo) Then
                                ' Backslashes in the group name are shown as forward slashes.
                                If Not Globales.Nemos(Nemo).Group Is Nothing AndAlso Globales.Nemos(Nemo).Group <> "" Then grupo_estac = Globales.Nemos(Nemo).Group.Replace("\", "/")
                                nombre_estac = Globales.Nemos(Nemo).nombre_alias

                                ' A flagged station is hidden only from users whose
                                ' AdminStationsEn is false.
                                ocultar_estacion = (Globales.Nemos(Nemo).ocultar_en_zeusweb AndAlso Not Globales.DatosUsuarios(LoginUsuario).AdminStationsEn)
                            End If

                            'Nobrecanal
                            Dim alarm_text As String = Globales.InstanciaCommsServer.AlarmDataToText(ContenidoSMS, langSel)

                            Dim Canal As Integer = ParseSMS(ContenidoSMS, "Canal")



                            ' The escaped slashes and colons are written as literal characters
                            ' whatever the culture.
                            Dim fecha_alama As String = CDate(obtener_dato_BD(base_datos_query, "Fecha", False)).ToString("dd\/MM\/yyyy HH\:mm\:ss")

                            ' A DBNull date gives ""; otherwise T and Z are copied as literal
                            ' characters around the formatted date and time.
                            Dim FechaReconocida As String = If(IsDBNull(obtener_dato_BD(base_datos_query, "Fecha_reconocida", False)), "", CDate(obtener_dato_BD(base_datos_query, "Fecha_reconocida", False)).ToString("yyyy-MM-ddTHH\:mm\:ssZ"))
                            ' When the Canal parsed from the content is 9999, a fixed marker
                            ' string is shown instead of the stored user, both here and for
                            ' CerradaPor.
                            Dim ReconocidaPor As String = If(Canal = 9999, "$$_ZEUS__$$", obtener_dato_BD(base_datos_query, "reconocida_por", False))

                            Dim FechaCerrada As String = If(IsDBNull(obtener_dato_BD(base_datos_query, "fecha_cerrada", False)), "", CDate(obtener_dato_BD(base_datos_query, "fecha_cerrada", False)).ToString("yyyy-MM-ddTHH\:mm\:ssZ"))
                            Dim CerradaPor As String = If(Canal = 9999, "$$_ZEUS__$$", obtener_dato_BD(base_datos_query, "cerrada_por", False))

                            Dim comentarios As String = obtener_dato_BD(base_datos_query, "comentarios", False)


                            ' Each row is an array of twelve strings ending with an empty one. The
                            ' dates are not escaped because their fixed formats contain no
                            ' characters that need it. Rows of hidden stations are still read but
                            ' not written.
                            If ocultar_estacion = False Then json_respuesta.AppendLine("[""" & fecha_alama & """,""" & EscaparCadenaJSON(nombre_estac) & """,""" & EscaparCadenaJSON(grupo_estac) & """,""" & EscaparCadenaJSON(alarm_text) & """, """ & EscaparCadenaJSON(ContenidoSMS) & """,""" & FechaReconocida & """,""" & EscaparCadenaJSON(ReconocidaPor) & """,""" & FechaCerrada & """,""" & EscaparCadenaJSON(CerradaPor) & """,""" & EscaparCadenaJSON(comentarios) & """,""" & EscaparCadenaJSON(Nemo) & """,""""],")

                            Dim valores_siguientes = Await fila_siguiente_bd(base_datos_query).ConfigureAwait(False)
                            base_datos_query = valores_siguientes.base_datos
                            ' The loop ends as soon as fila_siguiente_bd reports no further row.
                            If Not valores_siguientes.hay_resultados Then Exit Do
                        Loop
                    End If

                    Finally
                    Call cerrar_base_datos_sms(base_datos_query)
                    End Try

                End If
            End If


            ' AppendLine ends every row with "," and Environment.NewLine, so this turns them and the
            ' "]" after the last row into "]". With no rows the result is {"data":[ then a line break, then
            ' ]}.
            json_respuesta.Append("]}").Replace("," & Environment.NewLine & "]", "]")
        Catch ex As Exception
            ' The login is appended directly after the word "usuario", with no space between them.
            addtoErrorlog("ERROR JsonAlarmas usuario" & LoginUsuario & ":" & ex.ToString)
            ' Any failure replaces all partial output with an empty data array.
            json_respuesta.Clear().Append("{""data"":[]}")
        End Try

        Return json_respuesta.ToString
    End Function

    ''' <summary>
    ''' Devuelve un JSON con los datos para la tabla para información comentarios y valores de estadísticas
    ''' </summary>
    Public Async Function DevolverDatosJSONEstadisticas(ByVal parametros_get As Dictionary(Of String, String), ByVal parametros_post As Dictionary(Of String, String), ByVal cookies As Dictionary(Of String, String), mostrar_solo_estadisticas_con_comentarios As Boolean) As Task(Of String)

        Dim langSel As Short = Lang.LangSel
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then langSel = CShort(Val(cookies("lang")))


        ' With no paging parameters these defaults ask for zero entries at offset 0, ordered
        ' ascending by column 0.
        Dim entries_count As Integer = 0
        Dim start_offset As Integer = 0
        Dim order_column_index As Integer = 0
        Dim order_mode As String = "asc"


        Dim LoginUsuario As String = ""

        cookiesTryGetLoginValue(cookies, "usrzeus", LoginUsuario)

        If LoginUsuario = "" Then Return "{""data"":[]}"

        ' Both length and start must be present. Their presence also changes the default order to
        ' descending before any explicit order parameter is read.
        If parametros_get.ContainsKey("length") And parametros_get.ContainsKey("start") Then
            entries_count = CInt(Val(parametros_get("length")))
            start_offset = CInt(Val(parametros_get("start")))
            order_mode = "desc"
        End If
        If parametros_get.ContainsKey("order[0][column]") Then order_column_index = CInt(Val(parametros_get("order[0][column]")))
        ' An explicit direction overrides either default.
        If parametros_get.ContainsKey("order[0][dir]") Then order_mode = parametros_get("order[0][dir]")

        Dim NemoEstacionEstadisticas As String = ""
        ' A missing key leaves Nothing, which VB treats as equal to "", so the next check rejects
        ' it.
        parametros_get.TryGetValue("estacion", NemoEstacionEstadisticas)

        ' Here the station is matched against the access list ignoring case.
        If NemoEstacionEstadisticas = "" OrElse Not DatosUsuarios.ContainsKey(LoginUsuario) OrElse Not DatosUsuarios(LoginUsuario).estaciones_a_las_que_tiene_acceso.Contains(NemoEstacionEstadisticas, StringComparer.OrdinalIgnoreCase) Then Return "{""data"":[]}"

        Dim fecha_desde As Date = Nothing
        Dim fecha_hasta As Date = Nothing
        obtener_fechas_desde_parametros_get(parametros_get, fecha_desde, fecha_hasta)

        ' The draw value is passed through unchanged and defaults to 0. Only the presence of
        ' graph_mode matters, not its value.
        Return CStr(Await EstadisticasToJSON_o_CSV(NemoEstacionEstadisticas, fecha_desde, fecha_hasta, ModoRecuperacionHistorico.JSON, entries_count, start_offset, order_column_index, order_mode, CInt(If(parametros_get.ContainsKey("draw"), Val(parametros_get("draw")), 0)), parametros_get.ContainsKey("graph_mode"), mostrar_solo_estadisticas_con_comentarios, langSel, False).ConfigureAwait(False))
    End Function

    ''' <summary>
    ''' Codifica un texto para incluirlo dentro de una cadena JSON
    ''' </summary>
    Private Function EscaparCadenaJSON(ByVal valor As String) As String
        ' Nothing gives an empty string, so callers can pass database values directly.
        If valor Is Nothing Then Return ""
        Dim sb As New StringBuilder(valor.Length)
        For Each c As Char In valor
            Select Case c
                Case """"c : sb.Append("\""")
                Case "\"c : sb.Append("\\")
                Case "<"c, ">"c, "&"c, "'"c : sb.Append("\u" & AscW(c).ToString("x4"))
                Case Else
                    If AscW(c) < 32 OrElse c = ChrW(&H2028) OrElse c = ChrW(&H2029) Then
                        sb.Append("\u" & AscW(c).ToString("x4"))
                    Else
                        ' All other characters, including non-ASCII letters, are copied unchanged.
                        sb.Append(c)
                    End If
            End Select
        Next
        Return sb.ToString
    End Function

End Module
