Imports System.IO.Compression
Imports System.Threading.Tasks
Imports System.Web
Imports Newtonsoft.Json.Linq

Imports ZeusServer.Globales

Partial Module ZeusWeb

    Public Async Function DevolverDatosJSONHistoricos(conexion_bd As Object, parametros_get As Dictionary(Of String, String), parametros_post As Dictionary(Of String, String), cookies As Dictionary(Of String, String)) As Task(Of String)
        Dim respuesta As String
        Dim idioma As Short = LangSel
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
            ' Val returns 0 for a non-numeric cookie, so a malformed "lang" value yields
            ' language 0, not LangSel.
            idioma = Val(cookies("lang"))
        End If

        Dim Longitud As Integer = 0
        Dim Offset As Integer = 0
        Dim ColOrder As Integer = 0
        Dim DirOrder As String = "asc"

        Dim posible_usr As String = ""
        Call cookiesTryGetLoginValue(cookies, "usrzeus", posible_usr)
        ' Without a login value there is no user to check access against, so the request ends
        ' with the empty reply.
        If posible_usr = "" Then
            GoTo salir
        End If

        'data_table En este parámetro se pasa un entero para identificar la tabla que envía 
        'esta petición. Esto es útil si en la página hay varias tablas que utilicen el servidor 
        'de datos propio de DataTables. Se recomienda utilizar un entero y no, por ejemplo, el 
        'ID de la tabla para así evitar ataques XSS.

        'PARAMETROS EN CASO DE SER LADO SERVIDOR DE DATA TABLE:
        If parametros_get.ContainsKey("length") And parametros_get.ContainsKey("start") Then
            ' Val turns missing digits into 0, so a non-numeric length or start is read as 0.
            ' Both stay 0 when the request is not a DataTables page.
            Longitud = Val(parametros_get("length"))
            Offset = Val(parametros_get("start"))
            ' When DataTables paging is present, the default direction becomes "desc" so the
            ' most recent rows come first. An explicit order[0][dir] read below still
            ' overrides it.
            DirOrder = "desc"        'Para invertir el orden y adaptarme a que 'desc' sea el más reciente
        End If

        If parametros_get.ContainsKey("order[0][column]") Then
            ColOrder = Val(parametros_get("order[0][column]"))
        End If

        If parametros_get.ContainsKey("order[0][dir]") Then
            DirOrder = parametros_get("order[0][dir]")
        End If

        'colOrd, value. 
        'COLUMNA DE ORDENACIONES: Aquí se utilizará el dato numérico del primer la columna 
        'que se utiliza para deternimar el orden de los datos 'colOrd'. El 'value' determina 
        'el sentido del ordenamiento, en definitiva si es ascendente o descendente 'order', 
        'por lo tanto los posibles elementos para seleccionar serán 'ASC' o 'DESC'

        Dim estacion As String = ""
        parametros_get.TryGetValue("estacion", estacion)

        ' Access is checked before any channel or date work. An empty station or one outside
        ' the user's list goes straight to the empty reply.
        If estacion = "" OrElse Not DatosUsuarios(posible_usr).estaciones_a_las_que_tiene_acceso.Contains(estacion, StringComparer.OrdinalIgnoreCase) Then
            'No permitido
            GoTo salir
        Else
            'Voy trimeando y obteniendo los datos de los canales
            Dim fh_ini_historicos As Date = Nothing
            Dim fh_fin_historicos As Date = Nothing
            Dim fh_inicio_comparativa As DateTime = DateTime.MinValue
            Call obtener_fechas_desde_parametros_get(parametros_get, fh_ini_historicos, fh_fin_historicos, fh_inicio_comparativa)

            Dim canales_solicitados_seleccionados As New List(Of String)

            ' Stations of model "Sumas" always get channel 20, whatever view is requested.
            If Nemos(estacion).Model = "Sumas" Then
                'Canal de sumas.
                'Hay que poner el canal '20' sin el ':' (los id internos no los muestra. Solo nombres y canal 20 para sumas o redes sin estructura de canales)
                canales_solicitados_seleccionados.Add(20)
            Else
                If parametros_get.ContainsKey("vista") AndAlso parametros_get("vista") <> "" Then
                    If Nemos(estacion).Views.ContainsKey(parametros_get("vista")) Then
                        canales_solicitados_seleccionados = Nemos(estacion).Views(parametros_get("vista"))
                    Else
                        'La vista ha sido borrada o no existe (p. ej. selector de variables)
                        'La convertimos al canal que sea en bite y los canales seleccionados al grupo
                        Dim intcanal As Short = 0
                        ' An unrecognised view name leaves intcanal at 0. That is the same
                        ' group used below when no view is given.
                        Select Case parametros_get("vista")
                            Case "DEFAULT_VIEW"
                                intcanal = NemosTypes.DEFAULT_VIEW
                            Case "ANALOG"
                                intcanal = NemosTypes.ANALOG
                            Case "AUX"
                                intcanal = NemosTypes.AUX
                            Case "DIGITALES-0-7"
                                intcanal = NemosTypes.DIGITALES_0_7
                            Case "DIGITALES-8-15"
                                intcanal = NemosTypes.DIGITALES_8_15
                            Case "FLAGS-0-7"
                                intcanal = NemosTypes.FLAGS_0_7
                            Case "FLAGS-8-15"
                                intcanal = NemosTypes.FLAGS_8_15
                            Case "FLOW"
                                intcanal = NemosTypes.FLOW
                            Case "TOTAL"
                                intcanal = NemosTypes.TOTAL
                            Case "MATH-0-7"
                                intcanal = NemosTypes.MATH_0_7
                            Case "MATH-8-15"
                                intcanal = NemosTypes.MATH_8_15
                            Case "MATH-16-31"
                                intcanal = NemosTypes.MATH_16_31
                            Case "MODBUS_EXPANSION-0-7"
                                intcanal = NemosTypes.MODBUS_EXPANSION_0_7
                            Case "MODBUS_EXPANSION-8-15"
                                intcanal = NemosTypes.MODBUS_EXPANSION_8_15
                            Case "MODBUS_EXPANSION-16-23"
                                intcanal = NemosTypes.MODBUS_EXPANSION_16_23
                            Case "MODBUS_EXPANSION-24-31"
                                intcanal = NemosTypes.MODBUS_EXPANSION_24_31
                            Case "MODBUS_EXPANSION-32-39"
                                intcanal = NemosTypes.MODBUS_EXPANSION_32_39
                            Case "MODBUS_EXPANSION-40-47"
                                intcanal = NemosTypes.MODBUS_EXPANSION_40_47
                            Case "MODBUS_EXPANSION-48-55"
                                intcanal = NemosTypes.MODBUS_EXPANSION_48_55
                            Case "MODBUS_EXPANSION-56-63"
                                intcanal = NemosTypes.MODBUS_EXPANSION_56_63
                            Case "MODBUS_EXPANSION-64-71"
                                intcanal = NemosTypes.MODBUS_EXPANSION_64_71
                            Case "MODBUS_EXPANSION-72-79"
                                intcanal = NemosTypes.MODBUS_EXPANSION_72_79
                            Case "MODBUS_EXPANSION-80-87"
                                intcanal = NemosTypes.MODBUS_EXPANSION_80_87
                            Case "MODBUS_EXPANSION-88-95"
                                intcanal = NemosTypes.MODBUS_EXPANSION_88_95
                            Case "MODBUS_EXPANSION-96-103"
                                intcanal = NemosTypes.MODBUS_EXPANSION_96_103
                            Case "MODBUS_EXPANSION-104-111"
                                intcanal = NemosTypes.MODBUS_EXPANSION_104_111
                            Case "MODBUS_EXPANSION-112-119"
                                intcanal = NemosTypes.MODBUS_EXPANSION_112_119
                            Case "MODBUS_EXPANSION-120-127"
                                intcanal = NemosTypes.MODBUS_EXPANSION_120_127
                            Case "PROBE"
                                intcanal = NemosTypes.PROBE
                        End Select

                        canales_solicitados_seleccionados = ChannelGroupToChannelList(estacion, intcanal, True)
                    End If
                Else
                    'Ningun indicador de vista. Se interpreta todos los canales (canal "0")
                    canales_solicitados_seleccionados = ChannelGroupToChannelList(estacion, 0, True)
                End If
            End If

            ' A Nothing channel list skips the access filter and is passed on unchanged.
            If canales_solicitados_seleccionados IsNot Nothing Then
                Dim canales_solicitados_seleccionados_filtrados As New List(Of String)
                For Each canal_solicitado In canales_solicitados_seleccionados
                    ' Entries with ":" can name another station. They are kept only if the
                    ' user has access to that station, compared case-insensitively.
                    If canal_solicitado.Contains(":") Then
                        'Tiene id de nombre concatenado:
                        Dim id_nombre_estacion As String = Split(canal_solicitado, ":")(0)
                        Dim id_canal As Short = Val(Split(canal_solicitado, ":")(1))
                        If DatosUsuarios(posible_usr).estaciones_a_las_que_tiene_acceso.Contains(id_nombre_estacion, StringComparer.OrdinalIgnoreCase) Then
                            canales_solicitados_seleccionados_filtrados.Add(canal_solicitado)
                        End If
                    Else
                        'Solo nombre... ya ha sido buscado la validez de la misma al pedir la lista
                        canales_solicitados_seleccionados_filtrados.Add(canal_solicitado)
                    End If
                Next
                ' The filtered result is a new list, so the list held in the station's Views
                ' is not changed by this step.
                canales_solicitados_seleccionados = canales_solicitados_seleccionados_filtrados
            End If

            If parametros_get.ContainsKey("fecha_inicio_comparativa") Then
                'Graficas de la web para comparativas:
                Dim canales_solicitados_seleccionados_originales As New List(Of String)
                ' The original channels are copied first, so the final list holds every
                ' requested channel followed by its shifted counterpart, in the same order.
                ' The list ends up twice as long.
                For Each canal_solicitado In canales_solicitados_seleccionados
                    canales_solicitados_seleccionados_originales.Add(canal_solicitado)
                Next

                ' This loop reads the list that was already filtered for station access, so
                ' the shifted entries only point at stations the user may see.
                For Each canal_solicitado In canales_solicitados_seleccionados
                    'Desplaza 1000 para obtener el canal de las variables (1000-2000-3000-4000)
                    Dim id_nombre_estacion As String = estacion
                    If canal_solicitado.Contains(":") Then
                        id_nombre_estacion = Split(canal_solicitado, ":")(0)
                    End If
                    ' Comparison channels sit 1000 above their base variable, so subtracting
                    ' 1000 gives the base channel. For example, "2005" becomes 1005 and
                    ' "EST2:3001" becomes "EST2:2001". The Replace then drops this station's
                    ' own prefix, so "A:1005" for station "A" becomes "1005".
                    Dim id_canal As Short = If(canal_solicitado.Contains(":"), Val(Split(canal_solicitado, ":")(1)), Val(canal_solicitado)) - 1000
                    canales_solicitados_seleccionados_originales.Add((id_nombre_estacion & ":" & id_canal).Replace(estacion & ":", ""))
                Next

                canales_solicitados_seleccionados = canales_solicitados_seleccionados_originales
            End If

            ' "draw" is passed back so DataTables can match the reply to its request, or 0
            ' when absent. The mere presence of "graph_mode" switches on graph output,
            ' whatever its value. The row count is capped by
            ' NUM_MAX_HISTORICOS_DEVUELTOS_WEB_O_ZEUSCLIENT.
            respuesta = CStr(Await HistoricoToDataset_o_JSON_o_CSV(conexion_bd, estacion, fh_ini_historicos, fh_fin_historicos, canales_solicitados_seleccionados, ModoRecuperacionHistorico.JSON,
                                                            Longitud, Offset, ColOrder, DirOrder,
                                                            If(parametros_get.ContainsKey("draw"), Val(parametros_get("draw")), 0), "0", parametros_get.ContainsKey("graph_mode"), idioma, False, False, False, fh_inicio_comparativa, NUM_MAX_HISTORICOS_DEVUELTOS_WEB_O_ZEUSCLIENT).ConfigureAwait(False))
        End If

        Return respuesta
' Reached only by GoTo, for a missing login or station access; the normal path returns above.
salir:
        respuesta = "{""data"":[]}"
        Return respuesta
    End Function

End Module
