' Builds a delimited text report of per-period statistics for the accessible channels of one saved
' user report. It reads the day before Inicio to seed each channel's on/off state. It then walks
' the records from Inicio to Final once, accumulating minimum, maximum, mean, range, active time
' and activations, and writes rows whenever a record passes the current period's end. The
' still-open last period, a totals row and, in the one-row-per-channel layout, a grand-total line
' follow. Accumulators are arrays indexed by position in estaciones_a_consultar, and
' columnas_visibles, set while the header is written, goes to every row writer.
Partial Module Informes

    ''' <summary>
    ''' Returns an empty string when the user, the report or its channel list fails the opening
    ''' checks, or when no listed station is in the user's access list. Otherwise it returns the
    ''' quoted id_informe, a CRLF and the CSV body; the body is empty when the main range holds no
    ''' records. id_resolucion 1 to 4 sets the period length to a day, a week, a month or a year,
    ''' and any other value steps by day. CodigoIdioma goes to every Lang.Translate call and, when
    ''' it is 5, makes all date formats year-first.
    ''' </summary>
    Public Async Function InformeUsuarioToCSV(ByVal conexion_bd As Object, ByVal nombre_usuario As String, ByVal id_informe As String, ByVal id_resolucion As Integer, ByVal Inicio As Date, ByVal Final As Date, Optional CodigoIdioma As Short = -1) As Task(Of Object)

        Dim clave_variable As String

        Dim datos_informe As New DataSet

        ' Output buffer shared with the helper writers. The header, every period row, the totals
        ' and the grand total are appended here in that order, and the helpers receive it so they
        ' can append their own cells.
        Dim SD As New System.Text.StringBuilder

        ' Handle for the history reads. Every open or next-row call returns a handle in
        ' base_datos, which is stored back here right after the call, so the Finally block closes
        ' the handle from the latest read.
        Dim variable_bd As Object = bd.nueva_variable_bd(Nothing)

        ' The list separator splits cells and the decimal separator is used in the grand-total
        ' text; both come from the current culture of the running thread, so one report can differ
        ' between servers.
        Dim lista_delimitador_lista_canales, separador_decimales, separador_cadenas As String

        ' separador_fechas formats period dates and the dates inside the on-interval lists;
        ' separador_minutos formats timestamps inside rows and depends on the resolution.
        Dim separador_minutos, separador_fechas As String

        Dim datos_union As bd.valores_devueltos_funcion_bd
        Dim datos_bd As bd.valores_devueltos_funcion_bd
        Dim datos_fila As bd.valores_devueltos_funcion_bd
        ' True only for report template 4, in which case records from 08:00 onwards are skipped in
        ' the main pass.
        Dim estado_plantillas As Boolean

        Dim idx_variable As Integer
        Dim fecha_variable As Date
        Dim motivo_minuto_variable As Integer
        Dim motivo_minuto_string As String
        Dim canal_variable As Short
        Dim estacion_variable As String
        Dim valor_variable As Double
        Dim ValorActual As Double

        ' Record counter for the read loops; both loops stop at one million counted records.
        Dim num_variables As Long
        ' Maps a "station:channel" key built from a record to its position in
        ' estaciones_a_consultar; it is filled on first sight of each key and rebuilt empty before
        ' the main pass.
        Dim pos_estaciones As Dictionary(Of String, Short)
        ' Per channel, whether it counts as on when a period starts. The first pass seeds it from
        ' the previous day, and each period close resets it from the last value. While it is True,
        ' active time can start from midnight.
        Dim estados_plantillas_previo() As Boolean
        ' Per channel, set once a value other than 0 or 1 is seen. While it is set, the channel's
        ' previous-state, active-time and activation tracking is frozen until the pass or the
        ' period ends.
        Dim estados_plantillas_actual() As Boolean
        ' Visibility flag per column slot, set while the header is written and passed unchanged to
        ' every row writer. The slot for a statistic is channel position times 11, plus an offset
        ' of 0 when grouped or 3 when not, plus 2 to 11 for the statistic.
        Dim columnas_visibles() As Boolean

        Dim fecha_dato_previo As Date
        ' Start and exclusive end of the period being accumulated; a record at or after the end
        ' closes the period.
        Dim fecha_minimo_resolucion_previo As Date
        Dim fecha_minimo_resolucion_actual As Date

        'controlamos que el formato de los separadores de listas que nos han pasado sea el adecuado
        lista_delimitador_lista_canales = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
        separador_decimales = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' The double quote wraps header labels, the empty placeholder headers and the report id in
        ' the returned text.
        separador_cadenas = """"

        Dim estaciones_a_consultar As New List(Of String)

        separador_fechas = ""
        separador_minutos = ""

        ' The backslashes make '/' and ':' literal, so the culture's own date and time separators
        ' never appear. The order is year-first when CodigoIdioma is 5 and day-first otherwise.
        If CodigoIdioma = 5 Then
            separador_fechas = "yyyy\/MM\/dd"
            ' Daily periods already name their day in the row's date cells, so timestamps inside
            ' them show only the time; longer periods need the date too. FFF drops trailing zero
            ' fractions, so a whole second prints without a fraction.
            If id_resolucion = 1 Then
                separador_minutos = "HH\:mm\:ss.FFF"
            Else
                separador_minutos = "yyyy\/MM\/dd HH\:mm\:ss.FFF"
            End If
        Else
            separador_fechas = "dd\/MM\/yyyy"
            If id_resolucion = 1 Then
                separador_minutos = "HH\:mm\:ss.FFF"
            Else
                separador_minutos = "dd\/MM\/yyyy HH\:mm\:ss.FFF"
            End If
        End If

        'comprobamos que haya plantillas de estaciones con acceso dentro del informe y recorremos cada plantilla (estación) para convertir sus datos a csv
        If nombre_usuario IsNot Nothing AndAlso nombre_usuario <> "" AndAlso DatosUsuarios.ContainsKey(nombre_usuario) AndAlso DatosUsuarios(nombre_usuario).Reports.ContainsKey(id_informe) AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).canales_informe.Count <> 0 AndAlso Not Globales.CadenaVacia(DatosUsuarios(nombre_usuario).Reports(id_informe).canales_informe(0)) Then
            estado_plantillas = False
            ' Template 4 is the only case that turns on the early-hours filter in the main pass.
            If DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 4 Then
                estado_plantillas = True
            End If

            ' Keeps the entries whose station the user can access, in report order; a duplicated
            ' entry is kept twice and gets its own columns and rows.
            For Each nemo_canal As String In DatosUsuarios(nombre_usuario).Reports(id_informe).canales_informe

                ' Entries have the form "station:channel"; the split must yield at least two parts
                ' for the channel index to exist.
                Dim strNemo As String = Split(nemo_canal, ":")(0)
                Dim strCanal As Short = CShort(Val(Split(nemo_canal, ":")(1)))

                ' The station check ignores case, and the entry takes the station name as stored
                ' in the access list. The record keys built later from Estacion and Canal are
                ' matched against it exactly, and its position is used directly as an array index.
                Dim strAcceso As String = DatosUsuarios(nombre_usuario).estaciones_a_las_que_tiene_acceso.FirstOrDefault(Function(e) String.Equals(e, strNemo, StringComparison.OrdinalIgnoreCase))
                ' Example: the entry "abc:3" with "ABC" in the access list is kept as "ABC:3", and
                ' an entry whose station is not in the list is dropped without notice.
                If strAcceso IsNot Nothing Then estaciones_a_consultar.Add(strAcceso & nemo_canal.Substring(strNemo.Length))

            Next

            ' When the user can access none of the listed stations, the method returns before any
            ' read is opened.
            If estaciones_a_consultar.Count = 0 Then
                Return ""
            End If

            ' The same counter serves both passes and is reset before the main pass.
            num_variables = 0

            pos_estaciones = New Dictionary(Of String, Short)

            ' One state slot per kept entry, in the order of estaciones_a_consultar, the index
            ' shared by every per-channel array below.
            ReDim estados_plantillas_previo(estaciones_a_consultar.Count - 1)
            ReDim estados_plantillas_actual(estaciones_a_consultar.Count - 1)

            estados_plantillas_actual = Enumerable.Repeat(False, Enumerable.Count(estados_plantillas_actual)).ToArray

            ' First pass over the whole day before Inicio, from 00:00:00 to 23:59:59, for the same
            ' channels. Its only product is estados_plantillas_previo, the state each channel
            ' enters the report with. The main pass uses it to count active time from midnight for
            ' a channel left on.
            datos_union = Await bd.abrir_historicos(variable_bd, bd.LecturaEscritura.Lectura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, Inicio.AddDays(-1).ToString("dd\/MM\/yyyy"), "00:00:00", Inicio.AddDays(-1).ToString("dd\/MM\/yyyy"), "23:59:59", estaciones_a_consultar, "", True, "", "00:00:00", 0).ConfigureAwait(False)
            ' The handle in the result replaces variable_bd; every later read makes the same
            ' exchange before touching the data.
            variable_bd = datos_union.base_datos

            Try

            ' With no rows for the previous day, every entry state stays False and no channel is
            ' treated as on at the start.
            If datos_union.hay_resultados Then
                Do

                    ' The key rebuilds the channel from its Short value, so channel 3 gives
                    ' "ABC:3"; it only matches an entry whose channel part is written the same
                    ' way.
                    fecha_variable = CDate(bd.obtener_dato_BD(variable_bd, "Fecha", False))
                    motivo_minuto_variable = CInt(bd.obtener_dato_BD(variable_bd, "Motivo", False))
                    canal_variable = CShort(bd.obtener_dato_BD(variable_bd, "Canal", False))
                    estacion_variable = CStr(bd.obtener_dato_BD(variable_bd, "Estacion", False))
                    valor_variable = CDbl(bd.obtener_dato_BD(variable_bd, "Dato", False))
                    clave_variable = estacion_variable & ":" & canal_variable

                    If Not pos_estaciones.ContainsKey(clave_variable) Then
                        ' A key's position is searched once and cached, so later records of the
                        ' same channel skip the list search.
                        pos_estaciones.Add(clave_variable, estaciones_a_consultar.FindIndex(Function(y) y = clave_variable))
                    End If

                    idx_variable = pos_estaciones(clave_variable)

                    ' A value other than 0 or 1 marks the channel, and from then on its entry
                    ' state no longer changes, the marking record included. Example: the values 0,
                    ' 1, 1 leave True; 1, 0 leave False; 0, 1, 7, 0 leave True because the state
                    ' froze at the 7.
                    If valor_variable <> 0 And valor_variable <> 1 Then estados_plantillas_actual(idx_variable) = True

                    'control para acabar de pintar la última activación aunque no haya más registros posteriores
                    If Not estados_plantillas_actual(idx_variable) Then estados_plantillas_previo(idx_variable) = valor_variable <> 0

                    num_variables += 1

                    ' Reading stops when no row follows or once one million rows of the previous
                    ' day, all channels together, have been counted.
                    datos_bd = Await bd.fila_siguiente_bd(variable_bd).ConfigureAwait(False)
                    variable_bd = datos_bd.base_datos

                Loop While datos_bd.hay_resultados And num_variables < 1000000
            End If

            ' The caller's connection goes into the handle's SQLconnect before the main query.
            ' variable_bd is declared Object, so this member is resolved only at run time.
            variable_bd.SQLconnect = conexion_bd

            ' The main pass covers Inicio to Final including their times of day, for the same
            ' channels as the first pass.
            datos_union = Await bd.abrir_historicos(variable_bd, bd.LecturaEscritura.Lectura, "", bd.MetodoOrdenacionBD.PrimeroMasAntiguo, Inicio.ToString("dd\/MM\/yyyy"), Inicio.ToString("HH\:mm\:ss"), Final.ToString("dd\/MM\/yyyy"), Final.ToString("HH\:mm\:ss"), estaciones_a_consultar, "", True, "", "00:00:00", 0).ConfigureAwait(False)
            variable_bd = datos_union.base_datos

            'recogemos la información de la fecha del primer dato para inicializar las variables
            If datos_union.hay_resultados Then

                ' The header starts with the quoted Lang.Translate texts of "Desde" and "Hasta"
                ' for the two date cells that open the period rows.
                SD.Append(separador_cadenas).Append(Lang.Translate("Desde", CodigoIdioma)).Append(separador_cadenas)
                SD.Append(lista_delimitador_lista_canales)
                SD.Append(separador_cadenas).Append(Lang.Translate("Hasta", CodigoIdioma)).Append(separador_cadenas)

                'lista de canales que van a aparecer agrupados con la unidad
                Dim lista_canales_unidades As New List(Of String)
                'lista de si es un canal digital en cada columna
                Dim lista_canal_digital As New List(Of Boolean)
                ' There are two layouts. Grouped puts every channel's statistic columns side by
                ' side in one row per period. Otherwise each channel gets its own row per period,
                ' with station, channel and unit cells and one shared set of statistic headers.
                If DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas Then

                    For Each nemo_canal As String In estaciones_a_consultar

                        ' These strings are the kept entries, so the station part has the
                        ' access-list spelling used as the Nemos key.
                        Dim strNemo As String = Split(nemo_canal, ":")(0)
                        Dim strCanal As Integer = CInt(Split(nemo_canal, ":")(1))

                        'recogemos los nemos por separados para poder buscar el canal correspondiente
                        Dim nemo_sin_canal As String = ""
                        Dim nombre_canal_sin_unidades As String = ""
                        Dim unidad_sin_parentesis As String = ""
                        Dim es_canal_digital As Boolean = False

                        ' A station missing from Nemos keeps an empty name and unit and counts as
                        ' analog.
                        If strNemo IsNot Nothing AndAlso strNemo <> "" AndAlso Nemos.ContainsKey(strNemo) Then

                            nemo_sin_canal = Nemos(strNemo).nombre_alias
                            ' The channel label is the value of
                            ' Channels_configuration(strCanal)(True, -1) passed through
                            ' obtener_nombre_canal_sin_etiquetas_menor_mayor.
                            nombre_canal_sin_unidades = obtener_nombre_canal_sin_etiquetas_menor_mayor(Nemos(strNemo).Channels_configuration(strCanal)(True, -1))
                            unidad_sin_parentesis = Nemos(strNemo).Channels_configuration(strCanal).unit

                            ' The unit is decided in order, and the last applicable rule wins: the
                            ' configured unit, then Lang.Translate of "Activaciones" for Digital
                            ' or Output channels, then "m3" for channels 4 to 11 of the listed
                            ' models, then "Alivios" for template 3.
                            If Nemos(strNemo).Channels_configuration(strCanal).type = "Digital" Or Nemos(strNemo).Channels_configuration(strCanal).type = "Output" Then
                                unidad_sin_parentesis = Lang.Translate("Activaciones", CodigoIdioma)
                            End If

                            ' The "m3" rule replaces "Activaciones" on a Digital or Output channel
                            ' but does not make that channel analog.
                            If strCanal >= 4 AndAlso strCanal <= 11 AndAlso (Nemos(strNemo).Model = NEMOS_ALIAS Or Nemos(strNemo).Model = NEMOS_LQ_ALIAS Or Nemos(strNemo).Model = NEMOS_LP_PLUS_ALIAS Or Nemos(strNemo).Model = NEMOS_N100_ALIAS Or Nemos(strNemo).Model = NEMOS_N100_PLUS_ALIAS Or Nemos(strNemo).Model = NEMOS_N200_ALIAS Or Nemos(strNemo).Model = NEMOS_N200_PLUS_ALIAS) Then
                                unidad_sin_parentesis = "m3"
                            End If

                            If DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 3 Then
                                unidad_sin_parentesis = Lang.Translate("Alivios", CodigoIdioma)
                            End If

                            ' Template 3 treats every channel as digital, so in the grouped layout
                            ' it shows only active-time and activation columns.
                            If Nemos(strNemo).Channels_configuration(strCanal).type = "Digital" Or Nemos(strNemo).Channels_configuration(strCanal).type = "Output" Or DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 3 Then
                                es_canal_digital = True
                            End If

                        End If

                        ' Example: name "Level" with unit "m" gives "Level (m) " with a trailing
                        ' space; with no unit the label is the name followed by two spaces. Each
                        ' statistic header is this label followed by the statistic's name.
                        lista_canales_unidades.Add(nombre_canal_sin_unidades & " " & If(unidad_sin_parentesis <> "", "(" & unidad_sin_parentesis & ")", "") & " ")

                        lista_canal_digital.Add(es_canal_digital)

                    Next

                    ' Twenty slots per channel leave room for the highest slot written, channel
                    ' position times 11 plus 11; for three channels that is slot 33 of 60.
                    columnas_visibles = Enumerable.ToArray(Enumerable.Repeat(False, lista_canales_unidades.Count * 20))

                    columnas_visibles(0) = True

                    'permitimos la primera columna, la de estación y canal
                    columnas_visibles(1) = True

                Else

                    'añadimos Canal en la primera columna
                    lista_canales_unidades.Add("")

                    'pintamos todos los canales y rellenamos la lista de canales digitales
                    For Each nemo_canal As String In estaciones_a_consultar
                        Dim strNemo As String = Split(nemo_canal, ":")(0)
                        Dim strCanal As Integer = CInt(Split(nemo_canal, ":")(1))

                        Dim es_canal_digital As Boolean = False

                        ' As in the grouped case, a station missing from Nemos counts as analog.
                        If strNemo IsNot Nothing AndAlso strNemo <> "" AndAlso Nemos.ContainsKey(strNemo) Then

                            ' In this layout the flags only decide which data cells each channel's
                            ' row shows, because the statistic headers are shared.
                            If Nemos(strNemo).Channels_configuration(strCanal).type = "Digital" Or Nemos(strNemo).Channels_configuration(strCanal).type = "Output" Or DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 3 Then
                                es_canal_digital = True
                            End If

                        End If

                        lista_canal_digital.Add(es_canal_digital)

                    Next

                    ' The single placeholder entry makes the header loop below run once. The array
                    ' has 20 slots whatever the channel count, since all rows share slots 2 to 14.
                    columnas_visibles = Enumerable.ToArray(Enumerable.Repeat(False, lista_canales_unidades.Count * 20))

                    columnas_visibles(0) = True

                    'permitimos la primera columna, la de estación y canal
                    columnas_visibles(1) = True

                    'añadimos las cabeceras
                    SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas)

                    ' The station, channel and unit headers all depend on the first configured
                    ' column name. When it is blank, the three cells are still written, empty and
                    ' quoted, but slots 2 to 4 stay hidden.
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(0) <> "" Then
                        columnas_visibles(2) = True
                        SD.Append(Lang.Translate("Estación", CodigoIdioma))
                    End If

                    SD.Append(separador_cadenas).Append(lista_delimitador_lista_canales).Append(separador_cadenas)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(0) <> "" Then
                        columnas_visibles(3) = True
                        ' "DEFAULT" means Lang.Translate of "Canal"; any other non-blank text is
                        ' used as given.
                        SD.Append(If(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(0) = "DEFAULT", Lang.Translate("Canal", CodigoIdioma), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(0)))
                    End If

                    SD.Append(separador_cadenas).Append(lista_delimitador_lista_canales).Append(separador_cadenas)

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(0) <> "" Then
                        columnas_visibles(4) = True
                        SD.Append(Lang.Translate("Unidad", CodigoIdioma))
                    End If

                    ' The closing quote is written in every case, so the header keeps the same
                    ' number of cells whether these columns are visible or not.
                    SD.Append(separador_cadenas)

                End If

                'inicializamos la línea que indicará si se debe pasar a la siguiente fila
                Dim pos_fila As Short = 0
                ' pos_fila is the channel position in the grouped layout and stays 0 otherwise.
                Dim pos_columna As Short = 0
                'cuando no se agrupa por columnas, el ajuste de primer elemento es desde la tercera fila de datos, las dos primeras son obligatorias de Estación y Canal y Unidades
                If Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas Then pos_columna = 3
                'iteramos por cada columna de las estaciones, con ello sabremos en cada momento si es un digital o no para mirar si su rango de máximo y minimo y promedios ponen cadena vacía
                For Each nombre_canal_unidad As String In lista_canales_unidades

                    ' In the grouped layout, range through hourly range appear only for analog
                    ' channels. Ungrouped, a column appears whenever its configured name is not
                    ' blank, since analog and digital rows share it.
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1) <> "" AndAlso (Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas OrElse Not lista_canal_digital(pos_fila)) Then
                        ' "DEFAULT" picks Lang.Translate of "Rango", or of "Consumo" under
                        ' template 5; any other name is used as given.
                        Dim str_Rango As String = If(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1) = "DEFAULT", If(DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe <> 5, Lang.Translate("Rango", CodigoIdioma), Lang.Translate("Consumo", CodigoIdioma)), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1))
                        'en el informe en csv, hay que poner el mismo literal que en informe en pdf pero sin rangos, si que ponemos minimas en la propia cabecera genérica
                        If str_Rango.Contains("(") AndAlso str_Rango.EndsWith(")") AndAlso Globales.CheckDecimal(Mid(str_Rango.Replace(")", ""), str_Rango.Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                            str_Rango = Mid(str_Rango, 1, str_Rango.LastIndexOf("("))
                        End If
                        ' Example: grouped, the third channel's range flag is 2*11 + 0 + 2 = 24;
                        ' ungrouped, the single range flag is 0 + 3 + 2 = 5.
                        columnas_visibles((pos_fila * 11) + pos_columna + 2) = True
                        SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas).Append(nombre_canal_unidad & str_Rango).Append(separador_cadenas)
                    End If

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2) <> "" AndAlso (Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas OrElse Not lista_canal_digital(pos_fila)) Then
                        Dim str_Minimo As String = If(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2) = "DEFAULT", Lang.Translate("Minimo", CodigoIdioma), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2))
                        'en el informe en csv, hay que poner el mismo literal que en informe en pdf pero sin rangos, si que ponemos minimas en la propia cabecera genérica
                        If str_Minimo.Contains("(") AndAlso str_Minimo.EndsWith(")") AndAlso Globales.CheckDecimal(Mid(str_Minimo.Replace(")", ""), str_Minimo.Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                            str_Minimo = Mid(str_Minimo, 1, str_Minimo.LastIndexOf("("))
                        End If
                        columnas_visibles((pos_fila * 11) + pos_columna + 3) = True
                        SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas).Append(nombre_canal_unidad & str_Minimo).Append(separador_cadenas)
                    End If

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(3) <> "" AndAlso (Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas OrElse Not lista_canal_digital(pos_fila)) Then
                        Dim str_Fecha_min As String = If(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(3) = "DEFAULT", Lang.Translate("Fecha min", CodigoIdioma), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(3))
                        'en el informe en csv, hay que poner el mismo literal que en informe en pdf pero sin rangos, si que ponemos minimas en la propia cabecera genérica
                        If str_Fecha_min.Contains("(") AndAlso str_Fecha_min.EndsWith(")") AndAlso Globales.CheckDecimal(Mid(str_Fecha_min.Replace(")", ""), str_Fecha_min.Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                            str_Fecha_min = Mid(str_Fecha_min, 1, str_Fecha_min.LastIndexOf("("))
                        End If
                        columnas_visibles((pos_fila * 11) + pos_columna + 4) = True
                        SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas).Append(nombre_canal_unidad & str_Fecha_min).Append(separador_cadenas)
                    End If

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4) <> "" AndAlso (Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas OrElse Not lista_canal_digital(pos_fila)) Then
                        Dim str_Maximo As String = If(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4) = "DEFAULT", Lang.Translate("Maximo", CodigoIdioma), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4))
                        'en el informe en csv, hay que poner el mismo literal que en informe en pdf pero sin rangos, si que ponemos maximas en la propia cabecera genérica
                        If str_Maximo.Contains("(") AndAlso str_Maximo.EndsWith(")") AndAlso Globales.CheckDecimal(Mid(str_Maximo.Replace(")", ""), str_Maximo.Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                            str_Maximo = Mid(str_Maximo, 1, str_Maximo.LastIndexOf("("))
                        End If
                        columnas_visibles((pos_fila * 11) + pos_columna + 5) = True
                        SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas).Append(nombre_canal_unidad & str_Maximo).Append(separador_cadenas)
                    End If

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(5) <> "" AndAlso (Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas OrElse Not lista_canal_digital(pos_fila)) Then
                        Dim str_Fecha_max As String = If(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(5) = "DEFAULT", Lang.Translate("Fecha max", CodigoIdioma), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(5))
                        'en el informe en csv, hay que poner el mismo literal que en informe en pdf pero sin rangos, si que ponemos minimas en la propia cabecera genérica
                        If str_Fecha_max.Contains("(") AndAlso str_Fecha_max.EndsWith(")") AndAlso Globales.CheckDecimal(Mid(str_Fecha_max.Replace(")", ""), str_Fecha_max.Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                            str_Fecha_max = Mid(str_Fecha_max, 1, str_Fecha_max.LastIndexOf("("))
                        End If
                        columnas_visibles((pos_fila * 11) + pos_columna + 6) = True
                        SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas).Append(nombre_canal_unidad & str_Fecha_max).Append(separador_cadenas)
                    End If

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6) <> "" AndAlso (Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas OrElse Not lista_canal_digital(pos_fila)) Then
                        Dim str_Promedio As String = If(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6) = "DEFAULT", Lang.Translate("Promedio", CodigoIdioma), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6))
                        'en el informe en csv, hay que poner el mismo literal que en informe en pdf pero sin rangos, si que ponemos minimas en la propia cabecera genérica
                        If str_Promedio.Contains("(") AndAlso str_Promedio.EndsWith(")") AndAlso Globales.CheckDecimal(Mid(str_Promedio.Replace(")", ""), str_Promedio.Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                            str_Promedio = Mid(str_Promedio, 1, str_Promedio.LastIndexOf("("))
                        End If
                        columnas_visibles((pos_fila * 11) + pos_columna + 7) = True
                        SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas).Append(nombre_canal_unidad & str_Promedio).Append(separador_cadenas)
                    End If

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7) <> "" AndAlso (Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas OrElse Not lista_canal_digital(pos_fila)) Then
                        Dim str_rango_prom_hora As String = If(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7) = "DEFAULT", Lang.Translate("Rango promedio por hora", CodigoIdioma), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7))

                        'en el informe en csv, hay que poner el mismo literal que en informe en pdf pero sin rangos, si que ponemos minimas en la propia cabecera genérica
                        If str_rango_prom_hora.Contains("(") AndAlso str_rango_prom_hora.EndsWith(")") AndAlso Globales.CheckDecimal(Mid(str_rango_prom_hora.Replace(")", ""), str_rango_prom_hora.Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                            str_rango_prom_hora = Mid(str_rango_prom_hora, 1, str_rango_prom_hora.LastIndexOf("("))
                        End If
                        columnas_visibles((pos_fila * 11) + pos_columna + 8) = True
                        SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas).Append(nombre_canal_unidad & str_rango_prom_hora).Append(separador_cadenas)
                    End If

                    ' The last two statistics take the opposite test: in the grouped layout they
                    ' appear only for digital channels.
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8) <> "" AndAlso (Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas OrElse lista_canal_digital(pos_fila)) Then
                        Dim str_tiempo_activo As String = If(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8) = "DEFAULT", Lang.Translate("Tiempo activo", CodigoIdioma), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8))
                        'en el informe en csv, hay que poner el mismo literal que en informe en pdf pero sin rangos, si que ponemos minimas en la propia cabecera genérica
                        If str_tiempo_activo.Contains("(") AndAlso str_tiempo_activo.EndsWith(")") AndAlso Globales.CheckDecimal(Mid(str_tiempo_activo.Replace(")", ""), str_tiempo_activo.Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                            str_tiempo_activo = Mid(str_tiempo_activo, 1, str_tiempo_activo.LastIndexOf("("))
                        End If
                        columnas_visibles((pos_fila * 11) + pos_columna + 9) = True
                        ' Active time uses two slots, and the header writes an extra empty quoted
                        ' cell after its label so that both slots have a header.
                        columnas_visibles((pos_fila * 11) + pos_columna + 10) = True
                        SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas).Append(nombre_canal_unidad & str_tiempo_activo).Append(separador_cadenas)
                        SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas).Append(separador_cadenas)
                    End If

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9) <> "" AndAlso (Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas OrElse lista_canal_digital(pos_fila)) Then
                        Dim str_num_activaciones As String = If(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9) = "DEFAULT", Lang.Translate("Num activaciones", CodigoIdioma), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9))
                        'en el informe en csv, hay que poner el mismo literal que en informe en pdf pero sin rangos, si que ponemos minimas en la propia cabecera genérica
                        If str_num_activaciones.Contains("(") AndAlso str_num_activaciones.EndsWith(")") AndAlso Globales.CheckDecimal(Mid(str_num_activaciones.Replace(")", ""), str_num_activaciones.Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                            str_num_activaciones = Mid(str_num_activaciones, 1, str_num_activaciones.LastIndexOf("("))
                        End If
                        columnas_visibles((pos_fila * 11) + pos_columna + 11) = True
                        SD.Append(lista_delimitador_lista_canales).Append(separador_cadenas).Append(nombre_canal_unidad & str_num_activaciones).Append(separador_cadenas)
                    End If

                    ' In the grouped layout pos_fila moves with lista_canales_unidades, which has
                    ' one label per kept entry, so it also indexes lista_canal_digital.
                    pos_fila += 1

                Next

                'para calcular el promedio
                Dim SumaTotal As Double
                ' SumaTotal adds the per-period ranges of all counted channels for the grand
                ' total. num_registros_canal counts closed periods, empty ones included, and
                ' divides the hourly range in the totals.
                Dim num_registros_canal As Long = 0

                fecha_dato_previo = CDate(bd.obtener_dato_BD(variable_bd, "Fecha", False))
                ' The per-channel accumulators share the index of estaciones_a_consultar. The Dato
                ' arrays, gvSuma, gvNumDatosTodaLinea and the three Canal arrays cover the current
                ' period. The Total arrays, gvTiempoActivoMinuto and gvNumActivacionesMinuto span
                ' the report. gvSumaMinimos, gvSumaMaximos, gvNumMinutos and
                ' gvSumaPonderadaResolucion gain one value per period with data.
                Dim gvSumaTotal(estaciones_a_consultar.Count - 1) As Double
                Dim gvSumaMinimos(estaciones_a_consultar.Count - 1) As Double
                Dim gvSumaMaximos(estaciones_a_consultar.Count - 1) As Double
                Dim gvSuma(estaciones_a_consultar.Count - 1) As Double
                Dim gvValMinDato(estaciones_a_consultar.Count - 1) As Double
                Dim gvValMinTotal(estaciones_a_consultar.Count - 1) As Double
                Dim gvFechasMinDato(estaciones_a_consultar.Count - 1) As Date
                Dim gvFechasMinTotal(estaciones_a_consultar.Count - 1) As Date
                Dim gvValMaxDato(estaciones_a_consultar.Count - 1) As Double
                Dim gvValMaxTotal(estaciones_a_consultar.Count - 1) As Double
                Dim gvFechasMaxDato(estaciones_a_consultar.Count - 1) As Date
                Dim gvFechasMaxTotal(estaciones_a_consultar.Count - 1) As Date
                Dim gvNumDatosTodaLinea(estaciones_a_consultar.Count - 1) As Long
                Dim gvNumDatosTotal(estaciones_a_consultar.Count - 1) As Long
                Dim gvNumMinutos(estaciones_a_consultar.Count - 1) As Long
                ' Last value and time seen per channel, kept across period boundaries; they decide
                ' active time, interval starts and activations.
                Dim gvControlActivo(estaciones_a_consultar.Count - 1) As Double
                Dim gvControlFechaActivo(estaciones_a_consultar.Count - 1) As Date
                Dim gvTiempoActivoCanal(estaciones_a_consultar.Count - 1) As Long
                Dim gvObservacionesTiempoActivoCanal(estaciones_a_consultar.Count - 1) As String
                Dim gvNumActivacionesCanal(estaciones_a_consultar.Count - 1) As Long
                Dim gvTiempoActivoMinuto(estaciones_a_consultar.Count - 1) As Long
                Dim gvNumActivacionesMinuto(estaciones_a_consultar.Count - 1) As Long
                Dim gvSumaPonderadaResolucion(estaciones_a_consultar.Count - 1) As Double
                SumaTotal = 0
                gvSuma = Enumerable.ToArray(Enumerable.Repeat(Of Double)(0, Enumerable.Count(gvSuma)))
                gvSumaTotal = Enumerable.ToArray(Enumerable.Repeat(Of Double)(0, Enumerable.Count(gvSumaTotal)))
                gvSumaMinimos = Enumerable.ToArray(Enumerable.Repeat(Of Double)(0, Enumerable.Count(gvSumaMinimos)))
                gvSumaMaximos = Enumerable.ToArray(Enumerable.Repeat(Of Double)(0, Enumerable.Count(gvSumaMaximos)))
                ' Minimums start at Double.MaxValue and maximums at Double.MinValue, so the first
                ' value replaces them. An untouched slot keeps these extremes, the same values
                ' given below to hidden cells.
                gvValMinDato = Enumerable.ToArray(Enumerable.Repeat(Of Double)(Double.MaxValue, Enumerable.Count(gvValMinDato)))
                gvValMinTotal = Enumerable.ToArray(Enumerable.Repeat(Of Double)(Double.MaxValue, Enumerable.Count(gvValMinTotal)))
                gvFechasMinDato = Enumerable.ToArray(Enumerable.Repeat(Of Date)(Date.MinValue, Enumerable.Count(gvFechasMinDato)))
                gvFechasMinTotal = Enumerable.ToArray(Enumerable.Repeat(Of Date)(Date.MinValue, Enumerable.Count(gvFechasMinTotal)))
                gvValMaxDato = Enumerable.ToArray(Enumerable.Repeat(Of Double)(Double.MinValue, Enumerable.Count(gvValMaxDato)))
                gvValMaxTotal = Enumerable.ToArray(Enumerable.Repeat(Of Double)(Double.MinValue, Enumerable.Count(gvValMaxTotal)))
                gvFechasMaxDato = Enumerable.ToArray(Enumerable.Repeat(Of Date)(Date.MinValue, Enumerable.Count(gvFechasMaxDato)))
                gvFechasMaxTotal = Enumerable.ToArray(Enumerable.Repeat(Of Date)(Date.MinValue, Enumerable.Count(gvFechasMaxTotal)))
                gvNumDatosTodaLinea = Enumerable.ToArray(Enumerable.Repeat(Of Long)(0, Enumerable.Count(gvNumDatosTodaLinea)))
                gvControlFechaActivo = Enumerable.ToArray(Enumerable.Repeat(Of Date)(Date.MinValue, Enumerable.Count(gvControlFechaActivo)))
                gvControlActivo = Enumerable.ToArray(Enumerable.Repeat(Of Double)(0, Enumerable.Count(gvControlActivo)))
                gvTiempoActivoCanal = Enumerable.ToArray(Enumerable.Repeat(Of Long)(0, Enumerable.Count(gvTiempoActivoCanal)))
                gvObservacionesTiempoActivoCanal = Enumerable.ToArray(Enumerable.Repeat("", Enumerable.Count(gvObservacionesTiempoActivoCanal)))
                gvNumActivacionesCanal = Enumerable.ToArray(Enumerable.Repeat(Of Long)(0, Enumerable.Count(gvNumActivacionesCanal)))
                ' The marks for values other than 0 or 1 from the first pass are discarded here;
                ' only estados_plantillas_previo carries over.
                estados_plantillas_actual = Enumerable.ToArray(Enumerable.Repeat(Of Boolean)(False, Enumerable.Count(estados_plantillas_actual)))
                gvNumDatosTotal = Enumerable.ToArray(Enumerable.Repeat(Of Long)(0, Enumerable.Count(gvNumDatosTotal)))
                gvNumMinutos = Enumerable.ToArray(Enumerable.Repeat(Of Long)(0, Enumerable.Count(gvNumMinutos)))
                gvTiempoActivoMinuto = Enumerable.ToArray(Enumerable.Repeat(Of Long)(0, Enumerable.Count(gvTiempoActivoMinuto)))
                gvNumActivacionesMinuto = Enumerable.ToArray(Enumerable.Repeat(Of Long)(0, Enumerable.Count(gvNumActivacionesMinuto)))
                gvSumaPonderadaResolucion = Enumerable.ToArray(Enumerable.Repeat(Of Double)(0, Enumerable.Count(gvSumaPonderadaResolucion)))

                ' Emptied so the main pass maps its own keys again from its records.
                pos_estaciones = New Dictionary(Of String, Short)

                ' The first period starts at Inicio with its time of day, and every later boundary
                ' keeps that time.
                fecha_minimo_resolucion_previo = Inicio

                ' Example: with Inicio at midnight and id_resolucion 2, the first period ends at
                ' midnight seven days later, and each close adds another seven days.
                Select Case id_resolucion
                    Case 1
                        fecha_minimo_resolucion_actual = Inicio.AddDays(1)
                    Case 2
                        fecha_minimo_resolucion_actual = Inicio.AddDays(7)
                    Case 3
                        fecha_minimo_resolucion_actual = Inicio.AddMonths(1)
                    Case 4
                        fecha_minimo_resolucion_actual = Inicio.AddYears(1)
                    Case Else
                        fecha_minimo_resolucion_actual = Inicio.AddDays(1)
                End Select

                ' Hours in the first period: 24 for days, 168 for weeks, 720 or 744 for a 30- or
                ' 31-day month, 8760 or 8784 for a year. It is computed once and divides the
                ' hourly range of every later period and of the totals.
                Dim total_horas_registros As Long = CLng((fecha_minimo_resolucion_actual - Inicio).TotalHours)

                'inicializamos la construcción de la tabla en el caso de no agrupar por columnas y pintar el nombre del canal y unidad asociada en la propia columna
                'y el rango de valores, maximo y minimo en la cabecera genérica y no en cada columna
                num_variables = 0

                ' In the main pass, records of all channels arrive in one sequence. A period
                ' closes as soon as any record reaches its end, so each record is expected not to
                ' be earlier than the one before it.
                Do

                    fecha_variable = CDate(bd.obtener_dato_BD(variable_bd, "Fecha", False))

                    'CHECK EN RANGO PLANTILLA ESTACIÓN
                    'Las comprobaciones las hacemos antes de guardar en los diccionarios y variables de cada estación y canal,
                    'por tanto, ignoramos los registros entre las 08:00-23:59 de cada día
                    If Not (estado_plantillas AndAlso Hour(fecha_variable) > 7) Then

                        ' Records skipped by the early-hours filter do not count toward the
                        ' one-million cap.
                        motivo_minuto_variable = CInt(bd.obtener_dato_BD(variable_bd, "Motivo", False))
                        ' If MotivoToString throws for the code, the record is handled as motivo 0
                        ' and therefore passes the exclusion test below.
                        Try
                            'la lista_tipos_motivos_minuto que se usa para pintar el resumenpor pantalla tiene el 15 del mensaje corrupto cuando el canal no existe en el minuto, con ello
                            'controlamos el check de no pintar los canales que no están disponible en el minuto
                            motivo_minuto_string = MotivoToString(motivo_minuto_variable, CodigoIdioma)
                        Catch ex As Exception
                            motivo_minuto_variable = 0
                            motivo_minuto_string = MotivoToString(0, CodigoIdioma)
                        End Try
                        canal_variable = CShort(bd.obtener_dato_BD(variable_bd, "Canal", False))
                        estacion_variable = CStr(bd.obtener_dato_BD(variable_bd, "Estacion", False))
                        ValorActual = CDbl(bd.obtener_dato_BD(variable_bd, "Dato", False))

                        ' Records with motivo 7, 8 or 11 are left out of every statistic and do
                        ' not close periods, but they still count toward the cap.
                        If Not (motivo_minuto_variable = 8 OrElse motivo_minuto_variable = 7 OrElse motivo_minuto_variable = 11) Then
                            'INICIALIZAMOS LOS ACUMULADOS PARA CADA COMBINACIÓN DE CANAL Y ESTACION
                            clave_variable = estacion_variable & ":" & canal_variable
                            If Not pos_estaciones.ContainsKey(clave_variable) Then
                                pos_estaciones.Add(clave_variable, estaciones_a_consultar.FindIndex(Function(y) y = clave_variable))
                            End If

                            'mientras que la fecha sea posterior o igual al final del periodo actual
                            While fecha_variable >= fecha_minimo_resolucion_actual
                                ' Runs once per closed period, so one record can close several.
                                ' Example: daily periods from midnight and a first record on day
                                ' three at 10:00 close days one and two, both written with no-data
                                ' values, before the record joins day three.
                                num_registros_canal += 1

                                'insertamos las fechas
                                If DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas Then

                                    ' The end date passed is the boundary itself when it has a
                                    ' time of day, and the day before when it falls at midnight.
                                    ' Daily periods from midnight therefore pass D to D, and from
                                    ' 06:00 they pass D 06:00 to D+1 06:00.
                                    _insertar_fechas_CSV_informes(SD, fecha_minimo_resolucion_previo, If(fecha_minimo_resolucion_actual.Hour <> 0 Or fecha_minimo_resolucion_actual.Minute <> 0, fecha_minimo_resolucion_actual, fecha_minimo_resolucion_actual.AddDays(-1)), separador_fechas, lista_delimitador_lista_canales, separador_cadenas, separador_decimales)

                                End If

                                Dim pos_estacion As Integer = 0
                                ' One entry per channel in estaciones_a_consultar order, including
                                ' channels with no record in this period.
                                For Each nemo_canal As String In estaciones_a_consultar

                                    Dim strNemo As String = Split(nemo_canal, ":")(0)
                                    Dim strCanal As Integer = CInt(Split(nemo_canal, ":")(1))

                                    'recogemos los nemos por separados para poder buscar el canal correspondiente
                                    Dim nemo_sin_canal As String = ""
                                    Dim nombre_canal_sin_unidades As String = ""
                                    Dim unidad_sin_parentesis As String = ""
                                    Dim str_numero_min As String = ""
                                    Dim str_numero_max As String = ""

                                    ' Labels and units are rebuilt here with the same rules as in
                                    ' the header, for the ungrouped station, channel and unit
                                    ' cells.
                                    If strNemo IsNot Nothing AndAlso strNemo <> "" AndAlso Nemos.ContainsKey(strNemo) Then

                                        nemo_sin_canal = Nemos(strNemo).nombre_alias
                                        nombre_canal_sin_unidades = obtener_nombre_canal_sin_etiquetas_menor_mayor(Nemos(strNemo).Channels_configuration(strCanal)(True, -1))
                                        unidad_sin_parentesis = Nemos(strNemo).Channels_configuration(strCanal).unit
                                        ' The configured low and high thresholds go with the min
                                        ' and max cells unless the column name carries its own
                                        ' number.
                                        str_numero_min = Nemos(strNemo).Channels_configuration(strCanal).GraphLOW_THRESHOLD
                                        str_numero_max = Nemos(strNemo).Channels_configuration(strCanal).GraphHIGH_THRESHOLD

                                        If Nemos(strNemo).Channels_configuration(strCanal).type = "Digital" Or Nemos(strNemo).Channels_configuration(strCanal).type = "Output" Then
                                            unidad_sin_parentesis = Lang.Translate("Activaciones", CodigoIdioma)
                                        End If

                                        If strCanal >= 4 AndAlso strCanal <= 11 AndAlso (Nemos(strNemo).Model = NEMOS_ALIAS Or Nemos(strNemo).Model = NEMOS_LQ_ALIAS Or Nemos(strNemo).Model = NEMOS_LP_PLUS_ALIAS Or Nemos(strNemo).Model = NEMOS_N100_ALIAS Or Nemos(strNemo).Model = NEMOS_N100_PLUS_ALIAS Or Nemos(strNemo).Model = NEMOS_N200_ALIAS Or Nemos(strNemo).Model = NEMOS_N200_PLUS_ALIAS) Then
                                            unidad_sin_parentesis = "m3"
                                        End If

                                    End If

                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 3 Then
                                        unidad_sin_parentesis = Lang.Translate("Alivios", CodigoIdioma)
                                    End If

                                    ' A period with no data for the channel leaves range and mean
                                    ' at Double.MinValue.
                                    Dim val_rango As Double = If(gvNumDatosTodaLinea(pos_estacion) > 0, gvValMaxDato(pos_estacion) - gvValMinDato(pos_estacion), Double.MinValue)
                                    Dim val_prom As Double = If(gvNumDatosTodaLinea(pos_estacion) > 0, gvSuma(pos_estacion) / gvNumDatosTodaLinea(pos_estacion), Double.MinValue)

                                    Dim nemo_control As String = nemo_sin_canal
                                    Dim nombre_control As String = nombre_canal_sin_unidades
                                    Dim unidad_control As String = unidad_sin_parentesis
                                    Dim str_numero_min_control As String = str_numero_min
                                    Dim str_numero_max_control As String = str_numero_max

                                    ' A blank first column name blanks only the channel name; the
                                    ' station alias and unit are still passed.
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(0) = "" Then
                                        nombre_control = ""
                                    End If
                                    Dim val_rango_control As Object = val_rango
                                    ' Range is hidden for digital channels and, under template 5,
                                    ' for channels outside 4 to 11. Min, max, their dates and the
                                    ' mean use the opposite template-5 test, so template 5 shows
                                    ' range only for channels 4 to 11 and the other statistics
                                    ' only for the rest.
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1) = "" Or lista_canal_digital(pos_estacion) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal < 4 Or strCanal > 11)) Then val_rango_control = Double.MinValue
                                    Dim str_numero_rango_control As String = ""
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                                        ' Example: the column name "Rango (2,5)" gives Val("2.5")
                                        ' = 2.5, written back with a comma as "2,5" whether the
                                        ' culture prints a dot or a comma. Without a trailing
                                        ' number the string stays empty.
                                        str_numero_rango_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                                    End If
                                    Dim val_min_control As Object = gvValMinDato(pos_estacion)
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2) = "" Or lista_canal_digital(pos_estacion) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_min_control = Double.MaxValue
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                                        ' For the min and max columns, a number in the column name
                                        ' replaces the channel's configured threshold.
                                        str_numero_min_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                                    End If
                                    ' Nothing for a Date is Date.MinValue, the same value a period
                                    ' without data leaves, so the writer receives a hidden date
                                    ' and a missing one alike.
                                    Dim fecha_min_control As Date = gvFechasMinDato(pos_estacion)
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(3) = "" Or lista_canal_digital(pos_estacion) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then fecha_min_control = Nothing
                                    Dim val_max_control As Object = gvValMaxDato(pos_estacion)
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4) = "" Or lista_canal_digital(pos_estacion) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_max_control = Double.MinValue
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                                        str_numero_max_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                                    End If
                                    Dim fecha_max_control As Date = gvFechasMaxDato(pos_estacion)
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(5) = "" Or lista_canal_digital(pos_estacion) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then fecha_max_control = Nothing
                                    Dim val_prom_control As Object = val_prom
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6) = "" Or lista_canal_digital(pos_estacion) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_prom_control = Double.MinValue
                                    Dim str_numero_prom_control As String = ""
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                                        str_numero_prom_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                                    End If
                                    ' Example: daily periods with minimum 10 and maximum 34 give
                                    ' (34 - 10) / 24 = 1 per hour. Unlike the cells above, this
                                    ' one ignores template 5.
                                    Dim val_rango_prom_hora_control As Object = If(gvNumDatosTodaLinea(pos_estacion) > 0, (gvValMaxDato(pos_estacion) - gvValMinDato(pos_estacion)) / total_horas_registros, Double.MinValue)
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7) = "" Or lista_canal_digital(pos_estacion) Then val_rango_prom_hora_control = Double.MinValue
                                    Dim str_rango_prom_hora_control As String = ""
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                                        str_rango_prom_hora_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                                    End If
                                    Dim val_tiempo_activo_control As Long = gvTiempoActivoCanal(pos_estacion)
                                    ' Active time, its interval list and the activation count are
                                    ' the reverse: they are shown only for digital channels, with
                                    ' Long.MinValue or an empty list when hidden.
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8) = "" Or Not lista_canal_digital(pos_estacion) Then val_tiempo_activo_control = Long.MinValue
                                    Dim str_tiempo_activo_control As String = ""
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                                        str_tiempo_activo_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                                    End If
                                    ' Removes the period's start date followed by a space. With
                                    ' daily periods, " (D 08:00:00 - D 08:10:00) " becomes "
                                    ' (08:00:00 - 08:10:00) ", while intervals on other days keep
                                    ' their dates.
                                    Dim str_obs_tiempo_activo_control As String = gvObservacionesTiempoActivoCanal(pos_estacion).Replace(fecha_minimo_resolucion_previo.ToString(separador_fechas) & " ", "")
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8) = "" Or Not lista_canal_digital(pos_estacion) Then str_obs_tiempo_activo_control = ""
                                    Dim val_num_activaciones_control As Long = gvNumActivacionesCanal(pos_estacion)
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9) = "" Or Not lista_canal_digital(pos_estacion) Then val_num_activaciones_control = Long.MinValue
                                    Dim str_num_activaciones_control As String = ""
                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                                        str_num_activaciones_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                                    End If

                                    If DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas Then

                                        ' The offset pos_estacion * 11 matches the header's slot
                                        ' numbering for this channel. The two literal extremes
                                        ' fill the average-of-minimums and average-of-maximums
                                        ' cells, which carry values only in the totals row.
                                        _insertar_datos_columnas_CSV_informes(SD, columnas_visibles, pos_estacion * 11, str_numero_min_control, str_numero_max_control, val_rango_control, val_min_control, fecha_min_control, val_max_control, fecha_max_control, Double.MaxValue, Double.MinValue, val_prom_control, val_rango_prom_hora_control, val_tiempo_activo_control, str_obs_tiempo_activo_control, val_num_activaciones_control, separador_minutos, str_numero_rango_control, str_numero_prom_control, str_rango_prom_hora_control, str_tiempo_activo_control, str_num_activaciones_control, lista_delimitador_lista_canales, separador_cadenas, separador_decimales, CodigoIdioma)

                                    Else
                                        ' Each ungrouped row repeats the period dates before the
                                        ' channel's station, channel and unit cells.
                                        _insertar_fechas_CSV_informes(SD, fecha_minimo_resolucion_previo, If(fecha_minimo_resolucion_actual.Hour <> 0 Or fecha_minimo_resolucion_actual.Minute <> 0, fecha_minimo_resolucion_actual, fecha_minimo_resolucion_actual.AddDays(-1)), separador_fechas, lista_delimitador_lista_canales, separador_cadenas, separador_decimales)

                                        _insertar_datos_fila_CSV_informes(SD, columnas_visibles, nemo_control, nombre_control, unidad_control, str_numero_min_control, str_numero_max_control, val_rango_control, val_min_control, fecha_min_control, val_max_control, fecha_max_control, Double.MaxValue, Double.MinValue, val_prom_control, val_rango_prom_hora_control, val_tiempo_activo_control, str_obs_tiempo_activo_control, val_num_activaciones_control, separador_minutos, str_numero_rango_control, str_numero_prom_control, str_rango_prom_hora_control, str_tiempo_activo_control, str_num_activaciones_control, lista_delimitador_lista_canales, separador_cadenas, separador_decimales, CodigoIdioma)

                                    End If

                                    'sumamos el total para cada estacion y canal
                                    If gvNumDatosTodaLinea(pos_estacion) > 0 Then
                                        ' Example: a counter rising from 100 to 124 on day one and
                                        ' from 124 to 150 on day two adds ranges 24 and 26, for 50
                                        ' in all. Template 5 keeps channels outside 4 to 11 out of
                                        ' SumaTotal, and gvNumMinutos counts periods with data.
                                        gvSumaPonderadaResolucion(pos_estacion) = gvSumaPonderadaResolucion(pos_estacion) + (gvValMaxDato(pos_estacion) - gvValMinDato(pos_estacion))
                                        If DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe <> 5 OrElse (strCanal >= 4 AndAlso strCanal <= 11) Then SumaTotal += gvValMaxDato(pos_estacion) - gvValMinDato(pos_estacion)
                                        gvSumaMinimos(pos_estacion) = gvSumaMinimos(pos_estacion) + gvValMinDato(pos_estacion)
                                        gvSumaMaximos(pos_estacion) = gvSumaMaximos(pos_estacion) + gvValMaxDato(pos_estacion)
                                        gvNumMinutos(pos_estacion) = gvNumMinutos(pos_estacion) + 1
                                    End If

                                    pos_estacion = pos_estacion + 1
                                Next

                                ' Steps the boundary by one resolution unit from the previous
                                ' boundary, not from Inicio, so months and years follow the
                                ' calendar.
                                fecha_minimo_resolucion_previo = fecha_minimo_resolucion_actual
                                Select Case id_resolucion
                                    Case 1
                                        fecha_minimo_resolucion_actual = fecha_minimo_resolucion_actual.AddDays(1)
                                    Case 2
                                        fecha_minimo_resolucion_actual = fecha_minimo_resolucion_actual.AddDays(7)
                                    Case 3
                                        fecha_minimo_resolucion_actual = fecha_minimo_resolucion_actual.AddMonths(1)
                                    Case 4
                                        fecha_minimo_resolucion_actual = fecha_minimo_resolucion_actual.AddYears(1)
                                    Case Else
                                        fecha_minimo_resolucion_actual = fecha_minimo_resolucion_actual.AddDays(1)
                                End Select

                                're-inicializamos las estaciones y canales
                                gvSuma = Enumerable.ToArray(System.Linq.Enumerable.Repeat(Of Double)(0, Enumerable.Count(gvSuma)))
                                ' Per-period values return to their starting extremes and zeros,
                                ' while report-wide totals and the last value per channel are left
                                ' as they are.
                                gvValMinDato = Enumerable.ToArray(System.Linq.Enumerable.Repeat(Double.MaxValue, Enumerable.Count(gvValMinDato)))
                                gvFechasMinDato = Enumerable.ToArray(System.Linq.Enumerable.Repeat(Date.MinValue, Enumerable.Count(gvFechasMinDato)))
                                gvValMaxDato = Enumerable.ToArray(System.Linq.Enumerable.Repeat(Double.MinValue, Enumerable.Count(gvValMaxDato)))
                                gvFechasMaxDato = Enumerable.ToArray(System.Linq.Enumerable.Repeat(Date.MinValue, Enumerable.Count(gvFechasMaxDato)))
                                gvNumDatosTodaLinea = Enumerable.ToArray(System.Linq.Enumerable.Repeat(Of Long)(0, Enumerable.Count(gvNumDatosTodaLinea)))

                                ' A channel whose last value was exactly 1 enters the new period
                                ' as on; any other last value, including one that is neither 0 nor
                                ' 1, makes it off.
                                For idx_actualizar_estado_est_anterior As Integer = 0 To gvControlActivo.Count - 1
                                    If gvControlActivo(idx_actualizar_estado_est_anterior) = 1 Then
                                        estados_plantillas_previo(idx_actualizar_estado_est_anterior) = True
                                    Else
                                        estados_plantillas_previo(idx_actualizar_estado_est_anterior) = False
                                    End If
                                Next

                                ' The three per-period on/off figures restart, so each row shows
                                ' only what ended within its own period.
                                gvTiempoActivoCanal = Enumerable.ToArray(System.Linq.Enumerable.Repeat(Of Long)(0, Enumerable.Count(gvTiempoActivoCanal)))
                                gvObservacionesTiempoActivoCanal = Enumerable.ToArray(System.Linq.Enumerable.Repeat("", Enumerable.Count(gvObservacionesTiempoActivoCanal)))
                                gvNumActivacionesCanal = Enumerable.ToArray(System.Linq.Enumerable.Repeat(Of Long)(0, Enumerable.Count(gvNumActivacionesCanal)))
                                ' A mark for values other than 0 or 1 lasts one period, so the
                                ' channel resumes on/off tracking in the next.
                                estados_plantillas_actual = Enumerable.ToArray(System.Linq.Enumerable.Repeat(Of Boolean)(False, Enumerable.Count(estados_plantillas_actual)))

                                fecha_dato_previo = fecha_variable

                            End While

                            ' Every counted record feeds both the current period and the
                            ' report-wide accumulators.
                            gvSuma(pos_estaciones(clave_variable)) += bd.obtener_dato_BD(variable_bd, "Dato", False)
                            gvSumaTotal(pos_estaciones(clave_variable)) += bd.obtener_dato_BD(variable_bd, "Dato", False)

                            ' The strict comparisons keep the time of the earliest occurrence when
                            ' an extreme value repeats.
                            If bd.obtener_dato_BD(variable_bd, "Dato", False) < gvValMinDato(pos_estaciones(clave_variable)) Then
                                gvValMinDato(pos_estaciones(clave_variable)) = bd.obtener_dato_BD(variable_bd, "Dato", False)
                                gvFechasMinDato(pos_estaciones(clave_variable)) = fecha_variable
                            End If

                            If bd.obtener_dato_BD(variable_bd, "Dato", False) < gvValMinTotal(pos_estaciones(clave_variable)) Then
                                gvValMinTotal(pos_estaciones(clave_variable)) = bd.obtener_dato_BD(variable_bd, "Dato", False)
                                gvFechasMinTotal(pos_estaciones(clave_variable)) = fecha_variable
                            End If

                            If bd.obtener_dato_BD(variable_bd, "Dato", False) > gvValMaxDato(pos_estaciones(clave_variable)) Then
                                gvValMaxDato(pos_estaciones(clave_variable)) = bd.obtener_dato_BD(variable_bd, "Dato", False)
                                gvFechasMaxDato(pos_estaciones(clave_variable)) = fecha_variable
                            End If

                            If bd.obtener_dato_BD(variable_bd, "Dato", False) > gvValMaxTotal(pos_estaciones(clave_variable)) Then
                                gvValMaxTotal(pos_estaciones(clave_variable)) = bd.obtener_dato_BD(variable_bd, "Dato", False)
                                gvFechasMaxTotal(pos_estaciones(clave_variable)) = fecha_variable
                            End If

                            'sumamos el dato
                            gvNumDatosTodaLinea(pos_estaciones(clave_variable)) += 1
                            ' gvNumDatosTotal decides whether the totals row shows values for the
                            ' channel.
                            gvNumDatosTotal(pos_estaciones(clave_variable)) += 1

                            'controlamos el tiempo activo y canal activo con la variable gvControlActivo que busca cambios en el estado
                            If Not estados_plantillas_actual(pos_estaciones(clave_variable)) AndAlso (gvControlActivo(pos_estaciones(clave_variable)) = 1 OrElse (gvControlFechaActivo(pos_estaciones(clave_variable)).Date <> fecha_variable.Date AndAlso estados_plantillas_previo(pos_estaciones(clave_variable)))) Then

                                ' Time is added when the channel has no mark this period and
                                ' either its previous value was 1, or it entered the period on and
                                ' this record's calendar day differs from that of its previous
                                ' record. gvControlFechaActivo starts at Date.MinValue, so a
                                ' channel's first record counts as a new day.
                                Dim fecha_inicio As Date

                                ' After a previous 1 the interval starts at that record's time;
                                ' otherwise it starts at midnight of the current record's day.
                                ' Example: left on the day before, a first record at 00:15 adds
                                ' 900 seconds.
                                If gvControlActivo(pos_estaciones(clave_variable)) = 1 Then
                                    fecha_inicio = gvControlFechaActivo(pos_estaciones(clave_variable))
                                Else
                                    fecha_inicio = fecha_variable.Date
                                End If

                                'acumulamos el tiempo
                                gvTiempoActivoCanal(pos_estaciones(clave_variable)) += (fecha_variable - fecha_inicio).TotalSeconds
                                ' The whole span is credited to the period of the record that ends
                                ' it, even when it began earlier. TotalSeconds is a Double added
                                ' to a Long, so fractions are rounded.
                                gvTiempoActivoMinuto(pos_estaciones(clave_variable)) += (fecha_variable - fecha_inicio).TotalSeconds

                                ' Touching intervals merge. Records at 08:00 = 1, 08:05 = 1 and
                                ' 08:10 = 0 first give " (08:00 - 08:05) "; since the list then
                                ' ends at 08:05, the end is rewritten to " (08:00 - 08:10) ", with
                                ' 600 seconds in total.
                                If Not gvObservacionesTiempoActivoCanal(pos_estaciones(clave_variable)).EndsWith(" - " & fecha_inicio.ToString(separador_fechas & " " & separador_minutos) & ") ") Then
                                    gvObservacionesTiempoActivoCanal(pos_estaciones(clave_variable)) = gvObservacionesTiempoActivoCanal(pos_estaciones(clave_variable)) & " (" & fecha_inicio.ToString(separador_fechas & " " & separador_minutos) & " - " & fecha_variable.ToString(separador_fechas & " " & separador_minutos) & ") "
                                Else
                                    gvObservacionesTiempoActivoCanal(pos_estaciones(clave_variable)) = Mid(gvObservacionesTiempoActivoCanal(pos_estaciones(clave_variable)), 1, gvObservacionesTiempoActivoCanal(pos_estaciones(clave_variable)).Length - (" - " & fecha_inicio.ToString(separador_fechas & " " & separador_minutos) & ") ").Length) & " - " & fecha_variable.ToString(separador_fechas & " " & separador_minutos) & ") "
                                End If

                            End If

                            'gestionamos el Número de Activaciones por estado digital
                            'empezando en 0
                            If Not estados_plantillas_actual(pos_estaciones(clave_variable)) AndAlso gvControlActivo(pos_estaciones(clave_variable)) = 0 AndAlso bd.obtener_dato_BD(variable_bd, "Dato", False) = 1 Then
                                ' An activation is a 1 after a 0. The last value starts at 0, so a
                                ' channel whose first record is 1 counts one. Example: the values
                                ' 0, 1, 1, 0, 1 give 2.
                                gvNumActivacionesCanal(pos_estaciones(clave_variable)) += 1
                                ' This counter is never reset, so it totals activations over the
                                ' whole report.
                                gvNumActivacionesMinuto(pos_estaciones(clave_variable)) += 1
                            End If

                            ' From here to the end of the period, the channel gets no active time
                            ' and no activations.
                            If bd.obtener_dato_BD(variable_bd, "Dato", False) <> 0 AndAlso bd.obtener_dato_BD(variable_bd, "Dato", False) <> 1 Then estados_plantillas_actual(pos_estaciones(clave_variable)) = True

                            ' Stored for every counted record, including values other than 0 and
                            ' 1; the channel's next record is compared against it.
                            gvControlActivo(pos_estaciones(clave_variable)) = bd.obtener_dato_BD(variable_bd, "Dato", False)
                            gvControlFechaActivo(pos_estaciones(clave_variable)) = fecha_variable

                        End If

                        ' Counted whether or not the motivo excluded the record.
                        num_variables += 1

                    End If

                    'avanzamos al siguiente registro
                    datos_fila = Await bd.fila_siguiente_bd(variable_bd).ConfigureAwait(False)
                    ' Reading stops when no row follows or at one million counted records.
                    variable_bd = datos_fila.base_datos

                Loop While datos_fila.hay_resultados And num_variables < 1000000

                'pintamos el último bloque de fechas (última fecha)
                If DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas Then

                    ' The end date keeps the boundary only when it has a time of day and the same
                    ' day of the month as Final; otherwise it is the day before.
                    _insertar_fechas_CSV_informes(SD, fecha_minimo_resolucion_previo, If((fecha_minimo_resolucion_actual.Hour <> 0 Or fecha_minimo_resolucion_actual.Minute <> 0) AndAlso fecha_minimo_resolucion_actual.Day = Final.Day, fecha_minimo_resolucion_actual, fecha_minimo_resolucion_actual.AddDays(-1)), separador_fechas, lista_delimitador_lista_canales, separador_cadenas, separador_decimales)

                End If

                'GENERAMOS LOS DATOS QUE FALTAN DE LA ÚLTIMA FILA QUE NO SE HAN PINTADO CON EL BUCLE ANTERIOR
                num_registros_canal += 1

                ' The last period has no closing record, so its rows are written here with the
                ' same rules as a period close, and nothing is reset afterwards.
                Dim pos_total As Integer = 0

                For Each nemo_canal As String In estaciones_a_consultar

                    Dim strNemo As String = Split(nemo_canal, ":")(0)
                    Dim strCanal As Integer = CInt(Split(nemo_canal, ":")(1))

                    'recogemos los nemos por separados para poder buscar el canal correspondiente
                    Dim nemo_sin_canal As String = ""
                    Dim nombre_canal_sin_unidades As String = ""
                    Dim unidad_sin_parentesis As String = ""
                    Dim str_numero_min As String = ""
                    Dim str_numero_max As String = ""

                    If strNemo IsNot Nothing AndAlso strNemo <> "" AndAlso Nemos.ContainsKey(strNemo) Then

                        nemo_sin_canal = Nemos(strNemo).nombre_alias
                        nombre_canal_sin_unidades = obtener_nombre_canal_sin_etiquetas_menor_mayor(Nemos(strNemo).Channels_configuration(strCanal)(True, -1))
                        unidad_sin_parentesis = Nemos(strNemo).Channels_configuration(strCanal).unit
                        str_numero_min = Nemos(strNemo).Channels_configuration(strCanal).GraphLOW_THRESHOLD
                        str_numero_max = Nemos(strNemo).Channels_configuration(strCanal).GraphHIGH_THRESHOLD

                        If Nemos(strNemo).Channels_configuration(strCanal).type = "Digital" Or Nemos(strNemo).Channels_configuration(strCanal).type = "Output" Then
                            unidad_sin_parentesis = Lang.Translate("Activaciones", CodigoIdioma)
                        End If

                        If strCanal >= 4 AndAlso strCanal <= 11 AndAlso (Nemos(strNemo).Model = NEMOS_ALIAS Or Nemos(strNemo).Model = NEMOS_LQ_ALIAS Or Nemos(strNemo).Model = NEMOS_LP_PLUS_ALIAS Or Nemos(strNemo).Model = NEMOS_N100_ALIAS Or Nemos(strNemo).Model = NEMOS_N100_PLUS_ALIAS Or Nemos(strNemo).Model = NEMOS_N200_ALIAS Or Nemos(strNemo).Model = NEMOS_N200_PLUS_ALIAS) Then
                            unidad_sin_parentesis = "m3"
                        End If

                        If DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 3 Then
                            unidad_sin_parentesis = Lang.Translate("Alivios", CodigoIdioma)
                        End If
                    End If

                    ' The last period's values follow the same hiding rules as at a period close;
                    ' here the values are held as Double rather than as boxed Object.
                    Dim val_rango As Double = If(gvNumDatosTodaLinea(pos_total) > 0, gvValMaxDato(pos_total) - gvValMinDato(pos_total), Double.MinValue)
                    Dim val_prom As Double = If(gvNumDatosTodaLinea(pos_total) > 0, gvSuma(pos_total) / gvNumDatosTodaLinea(pos_total), Double.MinValue)
                    ' Example as before: a range of 24 over a 24-hour first period gives 1 per
                    ' hour.
                    Dim val_rango_prom_hora As Double = If(gvNumDatosTodaLinea(pos_total) > 0, (gvValMaxDato(pos_total) - gvValMinDato(pos_total)) / total_horas_registros, Double.MinValue)

                    Dim nemo_control As String = nemo_sin_canal
                    Dim nombre_control As String = nombre_canal_sin_unidades
                    Dim unidad_control As String = unidad_sin_parentesis
                    Dim str_numero_min_control As String = str_numero_min
                    Dim str_numero_max_control As String = str_numero_max

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(0) = "" Then nombre_control = ""
                    Dim val_rango_control As Double = val_rango
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal < 4 Or strCanal > 11)) Then val_rango_control = Double.MinValue
                    Dim str_numero_rango_control As String = ""
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                        str_numero_rango_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                    End If
                    Dim val_min_control As Double = gvValMinDato(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_min_control = Double.MaxValue
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                        str_numero_min_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                    End If
                    Dim fecha_min_control As Date = gvFechasMinDato(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(3) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then fecha_min_control = Nothing
                    Dim val_max_control As Double = gvValMaxDato(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_max_control = Double.MinValue
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                        str_numero_max_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                    End If
                    Dim fecha_max_control As Date = gvFechasMaxDato(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(5) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then fecha_max_control = Nothing
                    Dim val_prom_control As Double = val_prom
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_prom_control = Double.MinValue
                    Dim str_numero_prom_control As String = ""
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                        str_numero_prom_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                    End If
                    Dim val_rango_prom_hora_control As Double = val_rango_prom_hora
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7) = "" Or lista_canal_digital(pos_total) Then val_rango_prom_hora_control = Double.MinValue
                    Dim str_rango_prom_hora_control As String = ""
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                        str_rango_prom_hora_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                    End If
                    Dim val_tiempo_activo_control As Long = gvTiempoActivoCanal(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8) = "" Or Not lista_canal_digital(pos_total) Then val_tiempo_activo_control = Long.MinValue
                    Dim str_tiempo_activo_control As String = ""
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                        str_tiempo_activo_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                    End If
                    Dim str_obs_tiempo_activo_control As String = gvObservacionesTiempoActivoCanal(pos_total).Replace(fecha_minimo_resolucion_previo.ToString(separador_fechas) & " ", "")
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8) = "" Or Not lista_canal_digital(pos_total) Then str_obs_tiempo_activo_control = ""
                    Dim val_num_activaciones_control As Long = gvNumActivacionesCanal(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9) = "" Or Not lista_canal_digital(pos_total) Then val_num_activaciones_control = Long.MinValue
                    Dim str_num_activaciones_control As String = ""
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9) <> "" AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).Contains("(") AndAlso DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).EndsWith(")") AndAlso Globales.CheckDecimal(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).Replace(")", "").LastIndexOf("(") + 2).Replace(",", ".")) Then
                        str_num_activaciones_control = CStr(Val(Mid(DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).Replace(")", ""), DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9).Replace(")", "").LastIndexOf("(") + 2).Replace(",", "."))).Replace(".", ",")
                    End If

                    ' Grouped, the channel's cells continue the single date row written above;
                    ' ungrouped, each channel gets its own dated row.
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas Then

                        _insertar_datos_columnas_CSV_informes(SD, columnas_visibles, pos_total * 11, str_numero_min_control, str_numero_max_control, val_rango_control, val_min_control, fecha_min_control, val_max_control, fecha_max_control, Double.MaxValue, Double.MinValue, val_prom_control, val_rango_prom_hora_control, val_tiempo_activo_control, str_obs_tiempo_activo_control, val_num_activaciones_control, separador_minutos, str_numero_rango_control, str_numero_prom_control, str_rango_prom_hora_control, str_tiempo_activo_control, str_num_activaciones_control, lista_delimitador_lista_canales, separador_cadenas, separador_decimales, CodigoIdioma)

                    Else

                        ' Uses the same end-date rule as the grouped date row above.
                        _insertar_fechas_CSV_informes(SD, fecha_minimo_resolucion_previo, If((fecha_minimo_resolucion_actual.Hour <> 0 Or fecha_minimo_resolucion_actual.Minute <> 0) AndAlso fecha_minimo_resolucion_actual.Day = Final.Day, fecha_minimo_resolucion_actual, fecha_minimo_resolucion_actual.AddDays(-1)), separador_fechas, lista_delimitador_lista_canales, separador_cadenas, separador_decimales)
                        _insertar_datos_fila_CSV_informes(SD, columnas_visibles, nemo_control, nombre_control, unidad_control, str_numero_min_control, str_numero_max_control, val_rango_control, val_min_control, fecha_min_control, val_max_control, fecha_max_control, Double.MaxValue, Double.MinValue, val_prom_control, val_rango_prom_hora_control, val_tiempo_activo_control, str_obs_tiempo_activo_control, val_num_activaciones_control, separador_minutos, str_numero_rango_control, str_numero_prom_control, str_rango_prom_hora_control, str_tiempo_activo_control, str_num_activaciones_control, lista_delimitador_lista_canales, separador_cadenas, separador_decimales, CodigoIdioma)

                    End If

                    'sumamos el total para cada estación y canal
                    If gvNumDatosTodaLinea(pos_total) > 0 Then
                        ' The same accumulation as at each period close, so the totals below
                        ' include the last period.
                        gvSumaPonderadaResolucion(pos_total) = gvSumaPonderadaResolucion(pos_total) + (gvValMaxDato(pos_total) - gvValMinDato(pos_total))
                        If DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe <> 5 OrElse (strCanal >= 4 AndAlso strCanal <= 11) Then SumaTotal += gvValMaxDato(pos_total) - gvValMinDato(pos_total)
                        gvSumaMinimos(pos_total) = gvSumaMinimos(pos_total) + gvValMinDato(pos_total)
                        gvSumaMaximos(pos_total) = gvSumaMaximos(pos_total) + gvValMaxDato(pos_total)
                        gvNumMinutos(pos_total) = gvNumMinutos(pos_total) + 1
                    End If

                    pos_total += 1
                Next

                'pintamos la fila de totales de cada estación y canal
                If DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas Then
                    ' The totals row passes one constant date for both date cells instead of a
                    ' period.
                    _insertar_fechas_CSV_informes(SD, New Date(1999, 1, 1), New Date(1999, 1, 1), separador_fechas, lista_delimitador_lista_canales, separador_cadenas, separador_decimales)
                End If

                pos_total = 0

                ' One totals entry per channel, in estaciones_a_consultar order.
                For Each nemo_canal As String In estaciones_a_consultar

                    Dim strNemo As String = Split(nemo_canal, ":")(0)
                    Dim strCanal As Integer = CInt(Split(nemo_canal, ":")(1))

                    Dim nemo_sin_canal As String = ""
                    Dim nombre_canal_sin_unidades As String = ""
                    Dim unidad_sin_parentesis As String = ""
                    Dim str_numero_min As String = ""
                    Dim str_numero_max As String = ""

                    If strNemo IsNot Nothing AndAlso strNemo <> "" AndAlso Nemos.ContainsKey(strNemo) Then

                        nemo_sin_canal = Nemos(strNemo).nombre_alias
                        nombre_canal_sin_unidades = obtener_nombre_canal_sin_etiquetas_menor_mayor(Nemos(strNemo).Channels_configuration(strCanal)(True, -1))
                        unidad_sin_parentesis = Nemos(strNemo).Channels_configuration(strCanal).unit
                        str_numero_min = Nemos(strNemo).Channels_configuration(strCanal).GraphLOW_THRESHOLD
                        str_numero_max = Nemos(strNemo).Channels_configuration(strCanal).GraphHIGH_THRESHOLD

                        If Nemos(strNemo).Channels_configuration(strCanal).type = "Digital" Or Nemos(strNemo).Channels_configuration(strCanal).type = "Output" Then
                            unidad_sin_parentesis = Lang.Translate("Activaciones", CodigoIdioma)
                        End If

                        If strCanal >= 4 AndAlso strCanal <= 11 AndAlso (Nemos(strNemo).Model = NEMOS_ALIAS Or Nemos(strNemo).Model = NEMOS_LQ_ALIAS Or Nemos(strNemo).Model = NEMOS_LP_PLUS_ALIAS Or Nemos(strNemo).Model = NEMOS_N100_ALIAS Or Nemos(strNemo).Model = NEMOS_N100_PLUS_ALIAS Or Nemos(strNemo).Model = NEMOS_N200_ALIAS Or Nemos(strNemo).Model = NEMOS_N200_PLUS_ALIAS) Then
                            unidad_sin_parentesis = "m3"
                        End If

                        If DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 3 Then
                            unidad_sin_parentesis = Lang.Translate("Alivios", CodigoIdioma)
                        End If
                    End If

                    Dim nombre_total As String = nombre_canal_sin_unidades
                    Dim nemo_total As String = nemo_sin_canal
                    Dim unidad_total As String = unidad_sin_parentesis
                    Dim str_numero_min_total As String = str_numero_min
                    Dim str_numero_max_total As String = str_numero_max

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(0) = "" Then nombre_total = ""
                    ' The total range is the sum of per-period ranges, passed as a string
                    ' formatted "0.###" in the current culture, so 50.1234 becomes "50.123" or
                    ' "50,123".
                    Dim val_rango_total As Object = If(gvNumDatosTotal(pos_total) > 0, gvSumaPonderadaResolucion(pos_total).ToString("0.###"), CObj(Double.MinValue))
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal < 4 Or strCanal > 11)) Then val_rango_total = Double.MinValue
                    ' The total min and max are the extremes over the whole report, each with the
                    ' time of its first occurrence.
                    Dim val_min_total As Object = gvValMinTotal(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(2) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_min_total = Double.MaxValue
                    Dim fecha_min_total As Date = gvFechasMinTotal(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(3) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then fecha_min_total = Nothing
                    Dim val_max_total As Object = gvValMaxTotal(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_max_total = Double.MinValue
                    Dim fecha_max_total As Date = gvFechasMaxTotal(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(5) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then fecha_max_total = Nothing
                    ' Mean of the per-period minimums: minimums 10, 12 and 14 give 12.
                    ' gvNumMinutos is at least 1 whenever gvNumDatosTotal is, because every period
                    ' a record joined gets closed.
                    Dim val_prom_minimos_total As Object = If(gvNumDatosTotal(pos_total) > 0, gvSumaMinimos(pos_total) / gvNumMinutos(pos_total), Double.MaxValue)
                    ' This cell is hidden by the same tests as the maximum column.
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(4) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_prom_minimos_total = Double.MaxValue
                    ' The mean of per-period maximums is hidden by the same tests as the
                    ' maximum-date column.
                    Dim val_prom_maximos_total As Object = If(gvNumDatosTotal(pos_total) > 0, gvSumaMaximos(pos_total) / gvNumMinutos(pos_total), Double.MinValue)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(5) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_prom_maximos_total = Double.MinValue
                    ' The overall mean weights every record equally, unlike a mean of the
                    ' per-period means.
                    Dim val_prom_total As Object = If(gvNumDatosTotal(pos_total) > 0, gvSumaTotal(pos_total) / gvNumDatosTotal(pos_total), Double.MinValue)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(6) = "" Or lista_canal_digital(pos_total) Or (DatosUsuarios(nombre_usuario).Reports(id_informe).id_plantilla_informe = 5 AndAlso (strCanal >= 4 AndAlso strCanal <= 11)) Then val_prom_total = Double.MinValue
                    ' Example: daily ranges 24, 26 and 22 over three closed periods give 72 / (24
                    ' * 3) = 1. A fourth period without data for this channel makes it 0.75, since
                    ' num_registros_canal counts every closed period.
                    Dim val_rango_prom_hora_total As Object = If(gvNumDatosTotal(pos_total) > 0, gvSumaPonderadaResolucion(pos_total) / (total_horas_registros * num_registros_canal), Double.MinValue)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(7) = "" Or lista_canal_digital(pos_total) Then val_rango_prom_hora_total = Double.MinValue
                    ' Report-wide active time and activations come from the counters that are
                    ' never reset per period; the totals row carries no interval list.
                    Dim val_tiempo_activo_total As Long = gvTiempoActivoMinuto(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(8) = "" Or Not lista_canal_digital(pos_total) Then val_tiempo_activo_total = Long.MinValue
                    Dim val_num_activaciones_total As Long = gvNumActivacionesMinuto(pos_total)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(9) = "" Or Not lista_canal_digital(pos_total) Then val_num_activaciones_total = Long.MinValue

                    If DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas Then

                        ' Totals use a full date-and-time format, year-first when CodigoIdioma is
                        ' 5, since the extremes can fall on any day even when daily rows show only
                        ' times.
                        _insertar_datos_columnas_CSV_informes(SD, columnas_visibles, pos_total * 11, str_numero_min_total, str_numero_max_total, val_rango_total, val_min_total, fecha_min_total, val_max_total, fecha_max_total, val_prom_minimos_total, val_prom_maximos_total, val_prom_total, val_rango_prom_hora_total, val_tiempo_activo_total, "", val_num_activaciones_total, If(CodigoIdioma <> 5, "dd\/MM\/yyyy HH\:mm\:ss.FFF", "yyyy\/MM\/dd HH\:mm\:ss.FFF"), "", "", "", "", "", lista_delimitador_lista_canales, separador_cadenas, separador_decimales, CodigoIdioma)

                    Else

                        ' Ungrouped, each channel's totals row repeats the constant date.
                        _insertar_fechas_CSV_informes(SD, New Date(1999, 1, 1), New Date(1999, 1, 1), separador_fechas, lista_delimitador_lista_canales, separador_cadenas, separador_decimales)
                        _insertar_datos_fila_CSV_informes(SD, columnas_visibles, nemo_total, nombre_total, unidad_total, str_numero_min_total, str_numero_max_total, val_rango_total, val_min_total, fecha_min_total, val_max_total, fecha_max_total, val_prom_minimos_total, val_prom_maximos_total, val_prom_total, val_rango_prom_hora_total, val_tiempo_activo_total, "", val_num_activaciones_total, If(CodigoIdioma <> 5, "dd\/MM\/yyyy HH\:mm\:ss.FFF", "yyyy\/MM\/dd HH\:mm\:ss.FFF"), "", "", "", "", "", lista_delimitador_lista_canales, separador_cadenas, separador_decimales, CodigoIdioma)

                    End If

                    pos_total += 1
                Next

                ' The grand-total line is written only in the ungrouped layout.
                If Not DatosUsuarios(nombre_usuario).Reports(id_informe).agrupar_por_columnas Then
                    ' Example: SumaTotal 1234.5678 gives "Total = 1234.568" with the culture's
                    ' decimal separator, since both '.' and ',' are replaced by it.
                    Dim str_total_promedios As String = Lang.Translate("Total", CodigoIdioma) & " = " & SumaTotal.ToString("0.###").Replace(".", separador_decimales).Replace(",", separador_decimales)
                    If DatosUsuarios(nombre_usuario).Reports(id_informe).nombres_columnas_informe(1) = "" Then str_total_promedios = ""
                    ' Nothing for both dates, then the total text in the range slot with every
                    ' other cell at its hidden value.
                    _insertar_fechas_CSV_informes(SD, Nothing, Nothing, separador_fechas, lista_delimitador_lista_canales, separador_cadenas, separador_decimales)
                    _insertar_datos_fila_CSV_informes(SD, columnas_visibles, "", "", "", "", "", str_total_promedios, Double.MaxValue, Nothing, Double.MinValue, Nothing, Double.MaxValue, Double.MinValue, Double.MinValue, Double.MinValue, Long.MinValue, "", Long.MinValue, If(CodigoIdioma <> 5, "dd\/MM\/yyyy HH\:mm\:ss.FFF", "yyyy\/MM\/dd HH\:mm\:ss.FFF"), "", "", "", "", "", lista_delimitador_lista_canales, separador_cadenas, separador_decimales, CodigoIdioma)
                End If

            End If

            ' The history database is closed once the rows have been read, or when reading fails.
            Finally
                ' Receives the handle stored by the last read, whichever pass it came from.
                bd.cerrar_base_datos_historicos(variable_bd)
            End Try

            ' Example: the id R7 gives R7 in double quotes, a CRLF, then the header and rows; with
            ' no records in the main range only the id line remains.
            Return separador_cadenas & id_informe & separador_cadenas & vbCrLf & SD.ToString

        End If

        ' Reached when the user, the report or its first channel entry fails the opening checks.
        Return ""

    End Function

End Module
