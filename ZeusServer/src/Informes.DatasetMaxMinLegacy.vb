' Builds a DataSet holding one "Informe" table of daily minimum and maximum figures for one
' station over the range Inicio..Final, with every cell stored as a formatted string. The
' station's model in Globales.Nemos picks the path: "Sumas" stations either scan the stored sum
' channel 0 in memory or run a grouped SQL query over their source channels, and every other model
' runs one nested SQL query giving per-day, per-channel extremes, their times, average, range and
' count. SQL is written in a generic dialect and then rewritten by string replacement according to
' bd.MyDBMS. Query rows are read through bd.abrir_historicos and bd.fila_siguiente_bd, and each
' cursor is closed with bd.cerrar_base_datos_historicos before EndLoadData. A Nothing, empty or
' unknown station returns a DataSet with no tables.
Partial Module Informes

    REM Genera el informe diario de minimos y maximos de una estacion para el cliente software (formato antiguo)
    Public Async Function GenerarDatasetInformeMaxMinEstacionClientSoftwareLegacy(ByVal Estacion As String,
                                                                                  ByVal CanalesParaVer As Short(),
                                                                                  ByVal Inicio As Date,
                                                                                  ByVal Final As Date,
                                                                                  ByVal con_unidades As Boolean) As Task(Of DataSet)

        ' Returned as it stands on every early exit, so callers may receive it with no table, or
        ' with columns but no rows.
        Dim dsInforme As New DataSet

        ' OrElse short-circuits, so ContainsKey is never reached with Nothing.
        If Estacion Is Nothing OrElse Estacion = "" OrElse Not Globales.Nemos.ContainsKey(Estacion) Then
            Return dsInforme
        End If

        dsInforme.Tables.Add("Informe")

        ' Only the model "Sumas" takes this branch; any other model gets the per-channel report in
        ' the Else part.
        If Globales.Nemos(Estacion).Model = "Sumas" Then

            REM Estaciones de sumas: minimo y maximo diario de la suma
            dsInforme.Tables("Informe").Columns.Add("Estacion", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Fecha", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Minimo", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Maximo", System.Type.GetType("System.String"))
            ' Load mode is shared by both sub-branches below and ended once, after them.
            dsInforme.Tables("Informe").BeginLoadData()

            Dim FechaDia As Date
            Dim Minimo As Double
            Dim Maximo As Double

            ' When set, the daily extremes come from the stored sum values; otherwise they are
            ' rebuilt from each source channel listed in Sumas.
            If Globales.Nemos(Estacion).ReportsMinimumOfAdds Then

                Dim ListaCanales As New List(Of String)
                ListaCanales.Add(CStr(0))
                ' Asks only for channel "0" with "asc" ordering, as a Dataset; the day-grouping
                ' loop below depends on the rows arriving oldest first.
                Dim dsHistorico As DataSet = Await Globales.HistoricoToDataset_o_JSON_o_CSV(Nothing, Estacion, Inicio, Final, ListaCanales, Globales.ModoRecuperacionHistorico.Dataset, 0, 0, 0, "asc", 0, "0", False, -1, True, False, False, Date.MinValue, 0).ConfigureAwait(False)

                ' PrimeraFila stops the loop from flushing the Date.MinValue sentinel as a real
                ' day before any row has been read.
                Dim PrimeraFila As Boolean = True
                FechaDia = Date.MinValue

                For Each Fila As DataRow In dsHistorico.Tables(0).Rows
                    ' A change of date flushes the previous day and resets the extremes; e.g. a
                    ' row at day D 23:50 worth 5 followed by one at day D+1 00:00 adds the row for
                    ' D with "5.000"/"5.000". Unsorted input would split one day into several
                    ' rows.
                    If Fila("Fecha/Hora").date <> FechaDia.Date Then
                        If Not PrimeraFila Then dsInforme.Tables("Informe").Rows.Add(Estacion, FechaDia.ToString("dd\/MM\/yyyy"), Minimo.ToString("0.000"), Maximo.ToString("0.000"))
                        PrimeraFila = False
                        FechaDia = CDate(Fila("Fecha/Hora").date)
                        ' Starting from the extreme opposite values guarantees the first reading
                        ' of the day replaces both.
                        Minimo = Double.MaxValue
                        Maximo = Double.MinValue
                    End If
                    ' Fila("Sumas") is an Object, so these comparisons are late-bound; the value
                    ' is converted with CDbl only when stored.
                    If Fila("Sumas") < Minimo Then Minimo = CDbl(Fila("Sumas"))
                    If Fila("Sumas") > Maximo Then Maximo = CDbl(Fila("Sumas"))
                Next

                ' The loop flushes only on a date change, so the last day is added here; if no row
                ' was read, PrimeraFila is still True and nothing is added.
                If Not PrimeraFila Then dsInforme.Tables("Informe").Rows.Add(Estacion, FechaDia.ToString("dd\/MM\/yyyy"), Minimo.ToString("0.000"), Maximo.ToString("0.000"))

            Else

                Dim FechaInicio As String
                Dim FechaFin As String

                ' SQL Server gets the unseparated yyyyMMdd form, the other engines the dashed
                ' form; the escaped colons stay literal whatever the culture's time separator.
                If bd.MyDBMS = bd.tipo_DBMS.SQLServer Then
                    FechaInicio = Inicio.ToString("yyyyMMdd HH\:mm\:ss") & ".000"
                    FechaFin = Final.ToString("yyyyMMdd HH\:mm\:ss") & ".000"
                Else
                    FechaInicio = Inicio.ToString("yyyy-MM-dd HH\:mm\:ss") & ".000"
                    FechaFin = Final.ToString("yyyy-MM-dd HH\:mm\:ss") & ".000"
                End If

                Dim HayEstaciones As Boolean = False
                ' The inner query takes each source channel's daily min and max, and the outer one
                ' adds them per day, so SumaMinimo is the sum of the minimums, not the minimum of
                ' the sum: channel A 2..5 plus channel B 1..4 gives 3 and 9.
                Dim Consulta As String = "select Dia, sum(Minimo) as SumaMinimo, sum(Maximo) as SumaMaximo from (select Estacion, date(Fecha) as Dia, Canal, Min(Dato) as Minimo, Max(Dato) as Maximo from Historicos where ("

                ' Sumas entries have the form "station:channel"; at most 32 slots are read and the
                ' scan stops at the first entry with an empty station part, so later entries are
                ' ignored.
                For i As Short = 0 To 31
                    Dim EstacionSuma As String = Split(Globales.Nemos(Estacion).Sumas(i), ":")(0)
                    If EstacionSuma = "" Then Exit For
                    ' Val yields 0 for text that is not numeric, so such a channel part becomes
                    ' channel 0.
                    Dim CanalSuma As Short = CShort(Val(Split(Globales.Nemos(Estacion).Sumas(i), ":")(1)))
                    HayEstaciones = True
                    Consulta &= "(Estacion = '" & EstacionSuma & "' and Canal = " & CanalSuma & " and Motivo NOT IN (7,8,11)) or "
                Next

                If HayEstaciones Then
                    ' Drops the trailing " or " (four characters) left by the last term before the
                    ' OR group is closed.
                    Consulta = Left(Consulta, Consulta.Length - 4)
                    Consulta &= ") AND "
                Else
                    ' With no source stations there is nothing to query, and the table goes back
                    ' with its columns but no rows.
                    Return dsInforme
                End If

                ' BETWEEN includes both ends, so readings at exactly Inicio and Final are counted.
                Consulta &= "Fecha BETWEEN '" & FechaInicio & "' AND '" & FechaFin & "' group by Estacion, date(Fecha), Canal) AS T1 group by Dia order by Dia ASC;"

                ' Replace touches every occurrence, so the SELECT and GROUP BY expressions stay
                ' identical. "select Dia" matches only the outer query because the inner one
                ' begins with "select Estacion"; style 126 cut to ten characters gives yyyy-mm-dd.
                If bd.MyDBMS = bd.tipo_DBMS.MySQL Then Consulta = Consulta.Replace("date(Fecha)", "DATE_FORMAT(Fecha, '%Y-%m-%d')")
                If bd.MyDBMS = bd.tipo_DBMS.SQLServer Then
                    Consulta = Consulta.Replace("select Dia", "select CONVERT(char(10), Dia,126) as Dia")
                    Consulta = Consulta.Replace("date(Fecha)", "DATEADD(dd, 0, DATEDIFF(dd, 0, Fecha))")
                End If

                Dim BaseDatos As Object = bd.nueva_variable_bd(Nothing)
                ' The channel list passed is just {0}; the source channels are chosen by the query
                ' text itself.
                Dim CanalesSuma(0) As Short
                CanalesSuma(0) = 0

                ' The handle travels in the returned structure and is reassigned after every call,
                ' so each later read and the close use the current one.
                Dim Resultado As bd.valores_devueltos_funcion_bd = Await bd.abrir_historicos(BaseDatos, bd.LecturaEscritura.Lectura, Estacion, bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", CanalesSuma.Select(Function(x) CStr(x)).ToList, Consulta, True, "", "00:00:00", 0).ConfigureAwait(False)
                BaseDatos = Resultado.base_datos

                If Resultado.hay_resultados Then
                    Dim ResultadoSiguiente As bd.valores_devueltos_funcion_bd
                    ' Do...Loop While reads the current row before advancing; it is entered only
                    ' when the first call reported a row.
                    Do
                        FechaDia = CDate(bd.obtener_dato_BD(BaseDatos, "Dia", False))
                        Minimo = CDbl(bd.obtener_dato_BD(BaseDatos, "SumaMinimo", False))
                        Maximo = CDbl(bd.obtener_dato_BD(BaseDatos, "SumaMaximo", False))
                        dsInforme.Tables("Informe").Rows.Add(Estacion, FechaDia.ToString("dd\/MM\/yyyy"), Minimo.ToString("0.000"), Maximo.ToString("0.000"))
                        ResultadoSiguiente = Await bd.fila_siguiente_bd(BaseDatos).ConfigureAwait(False)
                        BaseDatos = ResultadoSiguiente.base_datos
                    Loop While ResultadoSiguiente.hay_resultados
                End If

                ' Reached whether or not rows came back, so the handle is closed in both cases.
                bd.cerrar_base_datos_historicos(BaseDatos)

            End If

            dsInforme.Tables("Informe").EndLoadData()

        Else

            REM Resto de estaciones: minimo, maximo, horas, promedio, rango y numero de medidas por dia y canal
            dsInforme.Tables("Informe").Columns.Add("Estacion", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Fecha", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Canal", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Minimo", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Hora min", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Maximo", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Hora max", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Promedio", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Rango", System.Type.GetType("System.String"))
            dsInforme.Tables("Informe").Columns.Add("Num medidas", System.Type.GetType("System.String"))

            Dim FiltroCanales As String = ""
            Dim Canales As Short()

            ' A single DEFAULT_VIEW entry means the station's default channel group; in that case
            ' FiltroCanales stays empty and the SQL is not limited by channel.
            If CanalesParaVer.Count = 1 AndAlso CanalesParaVer(0) = TipoGrupoCanales.DEFAULT_VIEW Then
                Canales = Globales.ChannelGroupToChannelList(Estacion, TipoGrupoCanales.DEFAULT_VIEW, False).Select(Function(x) CShort(x)).ToArray
            Else
                Canales = CanalesParaVer
                ' For channels 1 and 3 this builds " AND ((Canal = 1) or (Canal = 3))" once the
                ' trailing " or " is cut.
                FiltroCanales = " AND ("
                For Each Canal As Short In Canales
                    FiltroCanales &= "(Canal = " & Canal & ") or "
                Next
                FiltroCanales = Left(FiltroCanales, FiltroCanales.Length - 4)
                FiltroCanales &= ")"
            End If

            Dim FechaInicioConsulta As String
            Dim FechaFinConsulta As String

            If bd.MyDBMS = bd.tipo_DBMS.SQLServer Then
                FechaInicioConsulta = Inicio.ToString("yyyyMMdd HH\:mm\:ss") & ".000"
                FechaFinConsulta = Final.ToString("yyyyMMdd HH\:mm\:ss") & ".000"
            Else
                FechaInicioConsulta = Inicio.ToString("yyyy-MM-dd HH\:mm\:ss") & ".000"
                FechaFinConsulta = Final.ToString("yyyy-MM-dd HH\:mm\:ss") & ".000"
            End If

            ' T1 aggregates min, max, average and count per day and channel; T2 and T4 rejoin the
            ' raw readings on value equal to the max or min to find their times. When an extreme
            ' repeats, the outer MIN keeps the earliest time, since HH:mm:ss text sorts
            ' chronologically: a max at 09:10 and 14:30 gives 09:10.
            Dim ConsultaInforme As String = "Select Dia5 as Dia, Canal5 as Canal, MIN(Minimo) as Minimo, MIN(HoraMin) as HoraMin, MIN(Maximo) as Maximo, MIN(HoraMax) as HoraMax, MIN(ifnull(NumTransAlto,0)) as NumTransAlto, MIN(ifnull(NumTransBajo,0)) as NumTransBajo, MIN(Promedio)as Promedio, MIN(NumMedidas) as NumMedidas from " & vbCrLf
            ConsultaInforme &= "(Select Dia5, Canal5, Minimo, HoraMin, Maximo, HoraMax, NumTransAlto, Promedio, NumMedidas from " & vbCrLf
            ConsultaInforme &= "(select Dia5, Canal5, HoraMin, HoraMax, Minimo, Maximo, Promedio, NumMedidas from (" & vbCrLf
            ConsultaInforme &= "(select Dia5, Canal5, HoraMax, Minimo, Maximo, Promedio, NumMedidas from (" & vbCrLf
            ConsultaInforme &= "(select date(Fecha) as Dia5, Canal as Canal5, Max(Dato) as Maximo, Min(Dato) as Minimo, AVG(Dato) as Promedio, COUNT(Dato) as NumMedidas from Historicos where Estacion = '" & Estacion & "' AND Fecha BETWEEN '" & FechaInicioConsulta & "' AND '" & FechaFinConsulta & "'" & FiltroCanales & " AND Motivo NOT IN (7,8,11) group by date(Fecha), Canal) AS T1 JOIN" & vbCrLf
            ConsultaInforme &= "(select date(Fecha) as Dia2, Canal as Canal2, time(Fecha) as HoraMax, Dato as DatoMax from Historicos where Estacion = '" & Estacion & "' AND Fecha BETWEEN '" & FechaInicioConsulta & "' AND '" & FechaFinConsulta & "'" & FiltroCanales & " AND Motivo NOT IN (7,8,11)) AS T2" & vbCrLf
            ConsultaInforme &= "on (DatoMax=Maximo and Dia5=Dia2 AND Canal2=Canal5)) group by Dia5, Canal5, HoraMax, Minimo, Maximo, Promedio, NumMedidas) AS T3 JOIN" & vbCrLf
            ConsultaInforme &= "(select date(Fecha) as Dia1, Canal as Canal1, time(Fecha) as HoraMin, Dato as DatoMin from Historicos where Estacion = '" & Estacion & "' AND Fecha BETWEEN '" & FechaInicioConsulta & "' AND '" & FechaFinConsulta & "'" & FiltroCanales & " AND Motivo NOT IN (7,8,11)) AS T4" & vbCrLf
            ConsultaInforme &= "on (DatoMin=Minimo and Dia5=Dia1 AND Canal1=Canal5)) group by Dia5, Canal5, HoraMin, HoraMax, Minimo, Maximo, Promedio, NumMedidas) AS T5" & vbCrLf

            REM Transiciones por encima del umbral alto
            Dim ConsultaUmbrales As String = ""
            ' One subquery per channel with a high threshold counts that day's readings above it;
            ' the UNION is LEFT JOINed as T8, so days without a match give NULL, turned into 0 by
            ' ifnull.
            ConsultaUmbrales &= "LEFT JOIN" & vbCrLf
            ConsultaUmbrales &= "(" & vbCrLf

            ' Indexed by channel number up to CHANNEL_LAST, holding each channel's raw threshold
            ' text as configured.
            Dim UmbralesAltos(Channel_IDs.CHANNEL_LAST) As String
            Dim UmbralesBajos(Channel_IDs.CHANNEL_LAST) As String
            Dim Umbral As String

            Dim HayUmbralAlto As Boolean = False
            For Each CanalAlto As Short In Canales
                Umbral = Globales.Nemos(Estacion).Channels_configuration(CanalAlto).GraphHIGH_THRESHOLD
                UmbralesAltos(CanalAlto) = Umbral
                If Umbral <> "" Then
                    HayUmbralAlto = True
                    ' A decimal comma becomes a point so the SQL literal reads as a number: "12,5"
                    ' becomes "12.5".
                    Umbral = Umbral.Replace(",", ".")
                    ConsultaUmbrales &= "select date(Fecha) as Dia3, Canal as Canal3, Count(Dato) as NumTransAlto from Historicos where Estacion = '" & Estacion & "' AND Fecha BETWEEN '" & FechaInicioConsulta & "' AND '" & FechaFinConsulta & "' AND Canal = " & CanalAlto & " AND Motivo NOT IN (7,8,11) AND Dato > '" & Umbral & "' group by date(Fecha), Canal" & vbCrLf
                    ConsultaUmbrales &= "UNION" & vbCrLf
                End If
            Next

            If HayUmbralAlto Then
                ConsultaInforme &= ConsultaUmbrales
                ' Cuts the trailing "UNION" plus vbCrLf, seven characters, after the last
                ' subquery.
                ConsultaInforme = Left(ConsultaInforme, ConsultaInforme.Length - 7)
                ConsultaInforme &= ") AS T8" & vbCrLf
                ConsultaInforme &= "ON Dia3=Dia5 AND Canal3=Canal5" & vbCrLf
            End If

            ' Closes the derived table opened at the second line of the query text.
            ConsultaInforme &= ") AS T6"

            REM Transiciones por debajo del umbral bajo
            ConsultaUmbrales = ""
            ConsultaUmbrales &= " LEFT JOIN" & vbCrLf
            ConsultaUmbrales &= "(" & vbCrLf

            Dim HayUmbralBajo As Boolean = False
            For Each CanalBajo As Short In Canales
                Umbral = Globales.Nemos(Estacion).Channels_configuration(CanalBajo).GraphLOW_THRESHOLD
                UmbralesBajos(CanalBajo) = Umbral
                If Umbral <> "" Then
                    HayUmbralBajo = True
                    Umbral = Umbral.Replace(",", ".")
                    ConsultaUmbrales &= "select date(Fecha) as Dia4, Canal as Canal4, Count(Dato) as NumTransBajo from Historicos where Estacion = '" & Estacion & "' AND Fecha BETWEEN '" & FechaInicioConsulta & "' AND '" & FechaFinConsulta & "' AND Canal = " & CanalBajo & " AND Motivo NOT IN (7,8,11) AND Dato < '" & Umbral & "' group by date(Fecha), Canal" & vbCrLf
                    ConsultaUmbrales &= "UNION" & vbCrLf
                End If
            Next

            ' The low-threshold counts join as T7 the same way; the final GROUP BY and ORDER BY
            ' are added in both cases.
            If HayUmbralBajo Then
                ConsultaInforme &= ConsultaUmbrales
                ConsultaInforme = Left(ConsultaInforme, ConsultaInforme.Length - 7)
                ConsultaInforme &= ") AS T7" & vbCrLf
                ConsultaInforme &= "ON Dia4=Dia5 AND Canal4=Canal5 group by Dia5, Canal5 order by Dia, Canal"
            Else
                ConsultaInforme &= " group by Dia5, Canal5 order by Dia, Canal ASC"
            End If

            ConsultaInforme &= ";"

            ' Without T8, NumTransAlto must leave both select lists. The outer MIN(...) is removed
            ' first, because the shorter pattern would otherwise match inside it and leave a
            ' broken "MIN(ifnull(NumTransAlto,0)) as".
            If Not HayUmbralAlto Then
                ConsultaInforme = ConsultaInforme.Replace(" MIN(ifnull(NumTransAlto,0)) as NumTransAlto,", "")
                ConsultaInforme = ConsultaInforme.Replace(" NumTransAlto,", "")
            End If
            ' NumTransBajo appears only in the outer select list, so one removal is enough.
            If Not HayUmbralBajo Then ConsultaInforme = ConsultaInforme.Replace(" MIN(ifnull(NumTransBajo,0)) as NumTransBajo,", "")

            ' MySQL gets DATE_FORMAT text for the day and time, and SQL Server gets
            ' DATEADD/DATEDIFF truncation, style 108 times and isnull in place of ifnull.
            If bd.MyDBMS = bd.tipo_DBMS.MySQL Then
                ConsultaInforme = ConsultaInforme.Replace("date(Fecha)", "DATE_FORMAT(Fecha, '%Y-%m-%d')")
                ConsultaInforme = ConsultaInforme.Replace("time(Fecha)", "DATE_FORMAT(Fecha,'%H:%i:%s')")
            End If
            If bd.MyDBMS = bd.tipo_DBMS.SQLServer Then
                ' "Dia5 as Dia" occurs only in the outer select, so only the reported day is
                ' turned into yyyy-mm-dd text.
                ConsultaInforme = ConsultaInforme.Replace("Dia5 as Dia", "CONVERT(char(10), Dia5,126) as Dia")
                ConsultaInforme = ConsultaInforme.Replace("date(Fecha)", "DATEADD(dd, 0, DATEDIFF(dd, 0, Fecha))")
                ConsultaInforme = ConsultaInforme.Replace("time(Fecha)", "convert(char(8), Fecha, 108)")
                ConsultaInforme = ConsultaInforme.Replace("ifnull", "isnull")
            End If

            Dim BaseDatosInforme As Object = bd.nueva_variable_bd(Nothing)
            dsInforme.Tables("Informe").BeginLoadData()

            ' Same read protocol as the sums branch, this time passing the resolved channel list.
            Dim ResultadoInforme As bd.valores_devueltos_funcion_bd = Await bd.abrir_historicos(BaseDatosInforme, bd.LecturaEscritura.Lectura, Estacion, bd.MetodoOrdenacionBD.PrimeroMasAntiguo, "", "", "", "", Canales.Select(Function(x) CStr(x)).ToList, ConsultaInforme, True, "", "00:00:00", 0).ConfigureAwait(False)
            BaseDatosInforme = ResultadoInforme.base_datos

            If ResultadoInforme.hay_resultados Then
                Dim ResultadoInformeSiguiente As bd.valores_devueltos_funcion_bd
                Do
                    Dim Dia As Date = CDate(bd.obtener_dato_BD(BaseDatosInforme, "Dia", False))
                    Dim CanalFila As Short = CShort(bd.obtener_dato_BD(BaseDatosInforme, "Canal", False))
                    Dim UmbralAlto As String = UmbralesAltos(CanalFila)
                    Dim UmbralBajo As String = UmbralesBajos(CanalFila)
                    Dim NombreCanal As String = Globales.Nemos(Estacion).Channels_configuration(CanalFila)(True, -1)
                    ' The unit is appended after a space only when con_unidades is set and the
                    ' channel has a non-empty unit.
                    Dim Unidad As String = If(con_unidades AndAlso Globales.Nemos(Estacion).Channels_configuration(CanalFila).unit IsNot Nothing AndAlso Globales.Nemos(Estacion).Channels_configuration(CanalFila).unit <> "", " " & Globales.Nemos(Estacion).Channels_configuration(CanalFila).unit, "")
                    Dim MinimoDia As Double = CDbl(bd.obtener_dato_BD(BaseDatosInforme, "Minimo", False))
                    Dim MaximoDia As Double = CDbl(bd.obtener_dato_BD(BaseDatosInforme, "Maximo", False))
                    Dim HoraMinimo As String = CStr(bd.obtener_dato_BD(BaseDatosInforme, "HoraMin", False))
                    Dim HoraMaximo As String = CStr(bd.obtener_dato_BD(BaseDatosInforme, "HoraMax", False))
                    Dim Promedio As Double = CDbl(bd.obtener_dato_BD(BaseDatosInforme, "Promedio", False))
                    Dim NumMedidas As UInteger = CUInt(bd.obtener_dato_BD(BaseDatosInforme, "NumMedidas", False))

                    ' Rango is |max - min|: min 3.2 and max 7.25 give "4.050". All figures use
                    ' three decimals with the current culture's separator.
                    dsInforme.Tables("Informe").Rows.Add(Estacion, Dia.ToString("dd\/MM\/yyyy"), NombreCanal, MinimoDia.ToString("0.000") & Unidad, HoraMinimo, MaximoDia.ToString("0.000") & Unidad, HoraMaximo, Promedio.ToString("0.000") & Unidad, Math.Abs(MaximoDia - MinimoDia).ToString("0.000") & Unidad, CStr(NumMedidas))

                    ResultadoInformeSiguiente = Await bd.fila_siguiente_bd(BaseDatosInforme).ConfigureAwait(False)
                    BaseDatosInforme = ResultadoInformeSiguiente.base_datos
                Loop While ResultadoInformeSiguiente.hay_resultados
            End If

            ' Closed before load mode ends, whether or not rows came back.
            bd.cerrar_base_datos_historicos(BaseDatosInforme)
            dsInforme.Tables("Informe").EndLoadData()

        End If

        Return dsInforme
    End Function

End Module
