' Builds the CSV text of a station's stored history or statistics for a web request. It reads the
' language from the "lang" cookie and the logged-in user, and returns "" when there is no user. It
' then picks the list of registers from the "vista" parameter, which may be a custom station view,
' a named channel group or group 0. It drops cross-station registers the user may not see. Only
' when the user can access the station does it hand off, in CSV mode, to either the statistics
' routine or the history routine. Two data structures and three event delegate signatures are also
' declared.
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports SpreadsheetLight
Imports System.Net.Http
Imports System.Net.Mime
Imports System.Security.Cryptography
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports iTextSharp.text.html.simpleparser
Imports MySqlConnector
Imports System.Math

Partial Module ZeusWeb

    ''' <summary>
    ''' Display settings for one chart axis scale: the extremes are held as text, and the thresholds
    ''' and their colours are held in two separate lists.
    ''' </summary>
    Public Structure PropiedadesEscalaGrafica

        Dim caption As String
        Dim color As String
        Dim min_extreme As String
        Dim max_extreme As String
        Dim lado_derecho As Boolean
        Dim umbrales As List(Of String)
        Dim colores_umbrales As List(Of String)

    End Structure

    ''' <summary>
    ''' Returns "" when there is no logged-in user or the user cannot access the station; otherwise
    ''' returns the awaited CSV text. no_incluir_cabecera_csv is passed through unchanged to
    ''' whichever routine is called.
    ''' </summary>
    Public Async Function DevolverCSVHistoricosEstadisticas(ByVal conexion_bd As Object,
                                                            ByVal parametros_get As Dictionary(Of String, String),
                                                            ByVal parametros_post As Dictionary(Of String, String),
                                                            ByVal cookies As Dictionary(Of String, String),
                                                            Optional ByVal no_incluir_cabecera_csv As Boolean = False) As Task(Of String)


        ' Val turns a non-numeric cookie into 0. A value outside the Short range is ignored.
        Dim nivel_idioma As Short = Lang.LangSel
        If cookies.ContainsKey("lang") AndAlso Math.Abs(Val(cookies("lang"))) < Short.MaxValue Then
            nivel_idioma = CType(Val(cookies("lang")), Short)
        End If

        Dim usuario As String = ""

        ' Fills usuario by reference; if it is left empty, no valid login cookie was found.
        cookiesTryGetLoginValue(cookies, "usrzeus", usuario)

        If usuario = "" Then
            Return ""
        End If

        ' The Dictionary indexer throws KeyNotFoundException when "estacion" is absent, so every
        ' request must carry it.
        Dim estacion As String = parametros_get("estacion")
        Dim fecha_desde As Date = Nothing
        Dim fecha_hasta As Date = Nothing
        ' Both dates are filled by reference from the query parameters.
        obtener_fechas_desde_parametros_get(parametros_get, fecha_desde, fecha_hasta)

        Dim lista_registros As New List(Of String)
        Dim vista_seleccionada As String
        Dim id_grupo_canales As TipoGrupoCanales
        ' A station whose model is "Sumas" always uses the single register "20" and view "0",
        ' whatever "vista" says.
        If Nemos(estacion).Model = "Sumas" Then
            lista_registros.Add(CStr(20))
            vista_seleccionada = CStr(0)
        Else
            If parametros_get.ContainsKey("vista") Then
                If parametros_get("vista") <> "" Then
                    ' Station custom views are checked first, so a custom view named like a
                    ' built-in group takes precedence. An unknown name matches no Case and stays
                    ' DEFAULT_VIEW.
                    If Not Nemos(estacion).Views.ContainsKey(parametros_get("vista")) Then
                        id_grupo_canales = TipoGrupoCanales.DEFAULT_VIEW
                        Select Case parametros_get("vista")
                            Case "DEFAULT_VIEW" : id_grupo_canales = TipoGrupoCanales.DEFAULT_VIEW
                            Case "ANALOG" : id_grupo_canales = TipoGrupoCanales.ANALOG
                            Case "AUX" : id_grupo_canales = TipoGrupoCanales.AUX
                            Case "DIGITALES-0-7" : id_grupo_canales = TipoGrupoCanales.DIGITALES_0_7
                            Case "DIGITALES-8-15" : id_grupo_canales = TipoGrupoCanales.DIGITALES_8_15
                            Case "FLAGS-0-7" : id_grupo_canales = TipoGrupoCanales.FLAGS_0_7
                            Case "FLAGS-8-15" : id_grupo_canales = TipoGrupoCanales.FLAGS_8_15
                            Case "FLOW" : id_grupo_canales = TipoGrupoCanales.FLOW
                            Case "TOTAL" : id_grupo_canales = TipoGrupoCanales.TOTAL
                            Case "MATH-0-7" : id_grupo_canales = TipoGrupoCanales.MATH_0_7
                            Case "MATH-8-15" : id_grupo_canales = TipoGrupoCanales.MATH_8_15
                            Case "MATH-16-31" : id_grupo_canales = TipoGrupoCanales.MATH_16_31
                            Case "MODBUS_EXPANSION-0-7" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_0_7
                            Case "MODBUS_EXPANSION-8-15" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_8_15
                            Case "MODBUS_EXPANSION-16-23" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_16_23
                            Case "MODBUS_EXPANSION-24-31" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_24_31
                            Case "MODBUS_EXPANSION-32-39" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_32_39
                            Case "MODBUS_EXPANSION-40-47" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_40_47
                            Case "MODBUS_EXPANSION-48-55" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_48_55
                            Case "MODBUS_EXPANSION-56-63" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_56_63
                            Case "MODBUS_EXPANSION-64-71" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_64_71
                            Case "MODBUS_EXPANSION-72-79" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_72_79
                            Case "MODBUS_EXPANSION-80-87" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_80_87
                            Case "MODBUS_EXPANSION-88-95" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_88_95
                            Case "MODBUS_EXPANSION-96-103" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_96_103
                            Case "MODBUS_EXPANSION-104-111" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_104_111
                            Case "MODBUS_EXPANSION-112-119" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_112_119
                            Case "MODBUS_EXPANSION-120-127" : id_grupo_canales = TipoGrupoCanales.MODBUS_EXPANSION_120_127
                            Case "PROBE" : id_grupo_canales = TipoGrupoCanales.PROBE
                        End Select
                        ' id_grupo_canales is assigned only on this path. For a custom view, the
                        ' Sumas model or a missing or empty "vista", it keeps its default of zero,
                        ' and vista_seleccionada is what gets passed on below.
                        lista_registros = ChannelGroupToChannelList(estacion, id_grupo_canales)
                        ' CStr on an enum gives its underlying number as text, not its name, which
                        ' matches the literal "0" used on the default paths.
                        vista_seleccionada = CStr(id_grupo_canales)
                    Else
                        ' This is the view's own list object, which is why the filter below builds
                        ' a new list instead of removing entries from this one.
                        lista_registros = Nemos(estacion).Views(parametros_get("vista"))
                        vista_seleccionada = parametros_get("vista")
                    End If
                Else
                    ' An empty "vista" is treated the same as a missing one: channel group 0.
                    lista_registros = ChannelGroupToChannelList(estacion, 0)
                    vista_seleccionada = CStr(0)
                End If
            Else
                lista_registros = ChannelGroupToChannelList(estacion, 0)
                vista_seleccionada = CStr(0)
            End If
        End If

        ' If no list was produced, filtering is skipped and Nothing is passed on to the history
        ' routine.
        If lista_registros IsNot Nothing Then
            Dim lista_registros_final As New List(Of String)
            For Each registro As String In lista_registros
                ' A register written as "name:id" points at a channel of another station. For
                ' example, "EST2:5" is kept only if EST2 is in the user's access list, compared
                ' case-insensitively. Registers without a colon belong to the requested station
                ' and are always kept.
                If registro.Contains(":") Then
                    Dim nombre_canal As String = Split(registro, ":")(0)
                    Dim id_canal As Short = CShort(Val(Split(registro, ":")(1)))
                    If DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(nombre_canal, StringComparer.OrdinalIgnoreCase) Then 'El usuario sólo podrá ver los canales si tiene permisos.
                        lista_registros_final.Add(registro)
                    End If
                Else
                    lista_registros_final.Add(registro)
                End If
            Next
            lista_registros = lista_registros_final
        End If

        ' Station access is checked after the channel filter. Without access the method falls
        ' through to the final empty return.
        If DatosUsuarios(usuario).estaciones_a_las_que_tiene_acceso.Contains(estacion, StringComparer.OrdinalIgnoreCase) Then

            ' The mere presence of the "estadisticas" key selects statistics, and its value is
            ' ignored. That path uses neither the register list nor the selected view.
            If parametros_get.ContainsKey("estadisticas") Then
                Return Await EstadisticasToJSON_o_CSV(estacion, fecha_desde, fecha_hasta, ModoRecuperacionHistorico.CSV, , , , , , , False, nivel_idioma, no_incluir_cabecera_csv).ConfigureAwait(False)
            Else
                ' The history export receives the filtered registers and the selected view, and
                ' the number of rows returned is capped by
                ' NUM_MAX_HISTORICOS_DEVUELTOS_WEB_O_ZEUSCLIENT.
                Return Await HistoricoToDataset_o_JSON_o_CSV(conexion_bd, estacion, fecha_desde, fecha_hasta, lista_registros, ModoRecuperacionHistorico.CSV, , , , , , vista_seleccionada, False, nivel_idioma, , , no_incluir_cabecera_csv, , NUM_MAX_HISTORICOS_DEVUELTOS_WEB_O_ZEUSCLIENT).ConfigureAwait(False)
            End If

        End If

        Return ""

    End Function

#Region "Estructuras y enumerados para H_ESTADISTICAS"

    ''' <summary>
    ''' Pairs an image's raw bytes with the name it is stored or shown under.
    ''' </summary>
    Public Structure imagen_raw_con_nombre
        Dim imagen_raw As Byte()
        Dim nombre As String
    End Structure

#End Region

End Module

''' <summary>
''' Signature for handlers told the outcome of sending an SMS: its identifier, whether it succeeded,
''' and error text.
''' </summary>
Public Delegate Sub MyDelegateSMSSentEvent(ByVal SMS_ID As Integer, ByVal Succes As Boolean, ByVal ErrorString As String)
''' <summary>
''' Signature for handlers of a received SMS, given its text and sender address.
''' </summary>
Public Delegate Sub MyDelegateRxSMSEvent(ByVal Texto As String, ByVal Addres As String)
''' <summary>
''' Signature for handlers notified that a data call dropped; it carries no arguments.
''' </summary>
Public Delegate Sub MyDelegateDataCallDropEvent()
