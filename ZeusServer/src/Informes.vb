' Appends one report entry's statistics to a shared StringBuilder as quoted CSV cells. The row
' helper also writes station, channel and unit cells; the column helper writes only the measured
' values, with visibility flags shifted by an offset w. Every cell starts with sepCharCSV, so the
' caller must already have written the line's first cell and must add the line break itself. A
' numeric value passed as a Double is printed with up to three decimals, followed by how far it
' exceeds its threshold; any other object is appended unformatted. The values
' Double.MinValue/MaxValue, Date.MinValue and Long.MinValue are treated as "no data" and produce
' an empty quoted cell, so the column count does not change.
Imports System.Data.SQLite
Imports SpreadsheetLight
Imports Newtonsoft.Json


Imports System.Data.Common

Partial Module Informes

    ''' <summary>
    ''' Writes the cells for flags 2 to 12 and 14 of columnas_visibles, in that order; index 13 is
    ''' never read because flag 12 writes two cells, active time and activation dates. The ByRef
    ''' parameters are only read, never reassigned. Any change to the cell order here must match the
    ''' header the caller writes, and the same change belongs in
    ''' _insertar_datos_columnas_CSV_informes.
    ''' </summary>
    Private Sub _insertar_datos_fila_CSV_informes(ByRef ContenidoCSV As System.Text.StringBuilder, ByRef columnas_visibles As Boolean(), ByRef estacion As String, ByRef nombre_canal As String, ByRef unidad As String, ByRef umbral_bajo_canal As String, ByRef umbral_alto_canal As String,
                                                  ByRef rango As Object, ByRef minimo As Object, ByRef fecha_minimo As Date, ByRef maximo As Object, ByRef fecha_maximo As Date, ByRef promedio_minimo As Object, ByRef promedio_maximo As Object, ByRef promedio As Object, ByRef rango_promedio_por_hora As Object, ByRef segundos_activo As Long, ByRef fechas_activaciones As String, ByRef num_activaciones As Long, ByRef formato_fechas_min_max As String,
                                                  ByRef umbral_alto_rango As String, ByRef umbral_alto_promedio As String, ByRef umbral_alto_rango_promedio As String, ByRef umbral_alto_segundos_activo As String, ByRef umbral_alto_num_activaciones As String,
                                                  ByRef sepCharCSV As String, ByRef ComillasCSV As String, ByRef decimalCharCSV As String, ByRef idioma As Short)
        ' Text cells are wrapped in ComillasCSV as given, so a separator inside the station or
        ' channel name is protected only when ComillasCSV is not empty.
        If columnas_visibles(2) Then ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(estacion).Append(ComillasCSV)
        If columnas_visibles(3) Then ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(nombre_canal).Append(ComillasCSV)
        ' The threshold range is added only when both thresholds are set, e.g. unit "bar" with "1"
        ' and "6" gives "bar [1 — 6]"; if either is empty, the unit appears alone.
        If columnas_visibles(4) Then ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(unidad).Append(If(umbral_bajo_canal = "" OrElse umbral_alto_canal = "", "", " [" & umbral_bajo_canal & " — " & umbral_alto_canal & "]")).Append(ComillasCSV)
        If columnas_visibles(5) Then
            ' A non-Double here is written into the cell unchanged. Only a Double gets formatting
            ' and the threshold check.
            If TypeOf rango Is Double Then
                ' Double.MinValue marks a range that was never computed and becomes an empty
                ' quoted cell.
                If rango <> Double.MinValue Then
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV)
                    ' "0.###" has no grouping, so the only "." or "," it can produce is the
                    ' culture's decimal mark. Both are replaced so the output follows
                    ' decimalCharCSV, e.g. 12.5 with "," gives "12,5".
                    ContenidoCSV.Append(CDbl(rango).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                    If umbral_alto_rango <> "" Then
                        ' Val only accepts "." as the decimal point and stops at the first
                        ' character it cannot read, so "," is changed to "." first. Example: range
                        ' 12.5 and threshold "10,2" give Val 10.2, and the suffix is " (+2.3)"
                        ' with the decimal mark swapped.
                        If CDbl(rango) > Val(umbral_alto_rango.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (CDbl(rango) - Val(umbral_alto_rango.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    ContenidoCSV.Append(ComillasCSV)
                Else
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
                End If
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(rango).Append(ComillasCSV)
            End If
        End If
        ' The quote opens before any test, so the minimum, its notes and the average-of-minimum
        ' note all share one cell, even when nothing is printed inside it.
        If columnas_visibles(6) Then
            ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV)
            If TypeOf minimo Is Double Then
                ' For the minimum the "no data" value is Double.MaxValue, not MinValue. If the two
                ' were swapped, the raw value would be printed as a number.
                If minimo <> Double.MaxValue Then
                    ContenidoCSV.Append(CDbl(minimo).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                    If umbral_bajo_canal <> "" Then
                        ' A minimum below the low threshold shows the shortfall, e.g. minimum 3
                        ' with low threshold "5" gives "3 (-2)".
                        If CDbl(minimo) < Val(umbral_bajo_canal.Replace(",", ".")) Then ContenidoCSV.Append(" (-" & (Val(umbral_bajo_canal.Replace(",", ".")) - CDbl(minimo)).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    If umbral_alto_canal <> "" Then
                        If CDbl(minimo) > Val(umbral_alto_canal.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (CDbl(minimo) - Val(umbral_alto_canal.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    ' Compares minimo with maximo as objects, so a channel that held a constant 4
                    ' reads "4 (= max)". The maximum cell makes the matching note.
                    If minimo = maximo Then ContenidoCSV.Append(" (= max)")
                End If
            Else
                ' A non-Double minimum is appended inside the already opened quotes.
                ContenidoCSV.Append(minimo)
            End If
            If TypeOf promedio_minimo Is Double Then
                ' promedio_minimo also uses Double.MaxValue as "no data". Otherwise the translated
                ' "Promedio" label and the value are added in parentheses to the minimum cell.
                If promedio_minimo <> Double.MaxValue Then ContenidoCSV.Append(" (" & Lang.Translate("Promedio", idioma) & " " & CDbl(promedio_minimo).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
            Else
                ContenidoCSV.Append(promedio_minimo)
            End If
            ContenidoCSV.Append(ComillasCSV)
        End If
        If columnas_visibles(7) Then
            ' Date.MinValue means no time was recorded for the minimum, and an empty cell keeps
            ' the columns aligned.
            If fecha_minimo <> Date.MinValue Then
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(fecha_minimo.ToString(formato_fechas_min_max)).Append(ComillasCSV)
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
            End If
        End If
        ' Same layout as the minimum cell, but the "no data" value is Double.MinValue and the note
        ' reads "(= min)".
        If columnas_visibles(8) Then
            ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV)
            If TypeOf maximo Is Double Then
                If maximo <> Double.MinValue Then
                    ContenidoCSV.Append(CDbl(maximo).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                    If umbral_bajo_canal <> "" Then
                        If CDbl(maximo) < Val(umbral_bajo_canal.Replace(",", ".")) Then ContenidoCSV.Append(" (-" & (Val(umbral_bajo_canal.Replace(",", ".")) - CDbl(maximo)).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    If umbral_alto_canal <> "" Then
                        ' A maximum above the high threshold shows the excess, e.g. 31.25 with
                        ' "30" gives "31.25 (+1.25)" with the decimal mark swapped.
                        If CDbl(maximo) > Val(umbral_alto_canal.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (CDbl(maximo) - Val(umbral_alto_canal.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    If maximo = minimo Then ContenidoCSV.Append(" (= min)")
                End If
            Else
                ContenidoCSV.Append(maximo)
            End If
            If TypeOf promedio_maximo Is Double Then
                ' promedio_maximo uses Double.MinValue as "no data", the mirror of
                ' promedio_minimo.
                If promedio_maximo <> Double.MinValue Then ContenidoCSV.Append(" (" & Lang.Translate("Promedio", idioma) & " " & CDbl(promedio_maximo).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
            Else
                ContenidoCSV.Append(promedio_maximo)
            End If
            ContenidoCSV.Append(ComillasCSV)
        End If
        If columnas_visibles(9) Then
            ' Dates use the caller's formato_fechas_min_max and are not passed through
            ' decimalCharCSV.
            If fecha_maximo <> Date.MinValue Then
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(fecha_maximo.ToString(formato_fechas_min_max)).Append(ComillasCSV)
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
            End If
        End If
        ' Overall average, checked only against umbral_alto_promedio; there is no low-side check
        ' for this value.
        If columnas_visibles(10) Then
            If TypeOf promedio Is Double Then
                If promedio <> Double.MinValue Then
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV)
                    ContenidoCSV.Append(CDbl(promedio).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                    If umbral_alto_promedio <> "" Then
                        If CDbl(promedio) > Val(umbral_alto_promedio.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (CDbl(promedio) - Val(umbral_alto_promedio.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    ContenidoCSV.Append(ComillasCSV)
                Else
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
                End If
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(promedio).Append(ComillasCSV)
            End If
        End If
        If columnas_visibles(11) Then
            ' Hourly average range, compared only with umbral_alto_rango_promedio and built the
            ' same way as the range cell.
            If TypeOf rango_promedio_por_hora Is Double Then
                If rango_promedio_por_hora <> Double.MinValue Then
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV)
                    ContenidoCSV.Append(CDbl(rango_promedio_por_hora).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                    If umbral_alto_rango_promedio <> "" Then
                        If CDbl(rango_promedio_por_hora) > Val(umbral_alto_rango_promedio.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (CDbl(rango_promedio_por_hora) - Val(umbral_alto_rango_promedio.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    ContenidoCSV.Append(ComillasCSV)
                Else
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
                End If
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(rango_promedio_por_hora).Append(ComillasCSV)
            End If
        End If
        If columnas_visibles(12) Then
            ' Long.MinValue marks missing activity data. Otherwise secondsToString renders the
            ' duration, but the excess is printed as a plain count of seconds, e.g. 3700 against
            ' "3600" gives " (+100)".
            If segundos_activo <> Long.MinValue Then
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(secondsToString(segundos_activo))
                If umbral_alto_segundos_activo <> "" Then
                    If segundos_activo > Val(umbral_alto_segundos_activo.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (segundos_activo - Val(umbral_alto_segundos_activo.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                End If
                ContenidoCSV.Append(ComillasCSV)
                ' Flag 12 also writes the activation dates cell, so a single flag controls two
                ' columns.
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(fechas_activaciones).Append(ComillasCSV)
            Else
                ' Two empty cells are written so that both columns controlled by flag 12 stay in
                ' place.
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
            End If
        End If
        If columnas_visibles(14) Then
            If num_activaciones <> Long.MinValue Then
                ' The count is an integer, so "0.###" prints no decimals, e.g. 7 activations
                ' against "5" gives "7 (+2)".
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(num_activaciones.ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                If umbral_alto_num_activaciones <> "" Then
                    If num_activaciones > Val(umbral_alto_num_activaciones.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (num_activaciones - Val(umbral_alto_num_activaciones.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                End If
                ContenidoCSV.Append(ComillasCSV)
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the same values as _insertar_datos_fila_CSV_informes but without station, channel or
    ''' unit cells. Flags are read at w+2 through w+9 and at w+11; w+10 is skipped because w+9
    ''' writes two cells. Example: w = 10 reads flags 12 to 19 and 21. w is only read, so the caller
    ''' decides how far apart the blocks are.
    ''' </summary>
    Private Sub _insertar_datos_columnas_CSV_informes(ByRef ContenidoCSV As System.Text.StringBuilder, ByRef columnas_visibles As Boolean(), ByRef w As Integer,
                                                      ByRef umbral_bajo_canal As String, ByRef umbral_alto_canal As String, ByRef rango As Object, ByRef minimo As Object, ByRef fecha_minimo As Date, ByRef maximo As Object, ByRef fecha_maximo As Date, ByRef promedio_minimo As Object, ByRef promedio_maximo As Object, ByRef promedio As Object, ByRef rango_promedio_por_hora As Object, ByRef segundos_activo As Long, ByRef fechas_activaciones As String, ByRef num_activaciones As Long, ByRef formato_fechas_min_max As String,
                                                  ByRef umbral_alto_rango As String, ByRef umbral_alto_promedio As String, ByRef umbral_alto_rango_promedio As String, ByRef umbral_alto_segundos_activo As String, ByRef umbral_alto_num_activaciones As String,
                                                  ByRef sepCharCSV As String, ByRef ComillasCSV As String, ByRef decimalCharCSV As String, ByRef idioma As Short)

        If columnas_visibles(w + 2) Then
            If TypeOf rango Is Double Then
                ' Double.MinValue again means no range and gives an empty quoted cell.
                If rango <> Double.MinValue Then
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV)
                    ContenidoCSV.Append(CDbl(rango).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                    If umbral_alto_rango <> "" Then
                        If CDbl(rango) > Val(umbral_alto_rango.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (CDbl(rango) - Val(umbral_alto_rango.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    ContenidoCSV.Append(ComillasCSV)
                Else
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
                End If
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(rango).Append(ComillasCSV)
            End If
        End If
        ' The minimum cell opens its quote first, so the value, the threshold notes and the
        ' average-of-minimum note stay inside one cell.
        If columnas_visibles(w + 3) Then
            ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV)
            If TypeOf minimo Is Double Then
                ' As in the row helper, the minimum treats Double.MaxValue as "no data".
                If minimo <> Double.MaxValue Then
                    ContenidoCSV.Append(CDbl(minimo).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                    If umbral_bajo_canal <> "" Then
                        If CDbl(minimo) < Val(umbral_bajo_canal.Replace(",", ".")) Then ContenidoCSV.Append(" (-" & (Val(umbral_bajo_canal.Replace(",", ".")) - CDbl(minimo)).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    If umbral_alto_canal <> "" Then
                        If CDbl(minimo) > Val(umbral_alto_canal.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (CDbl(minimo) - Val(umbral_alto_canal.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    If minimo = maximo Then ContenidoCSV.Append(" (= max)")
                End If
            Else
                ContenidoCSV.Append(minimo)
            End If
            If TypeOf promedio_minimo Is Double Then
                ' The label and value are appended in two calls, but the text is the same as in
                ' the row helper.
                If promedio_minimo <> Double.MaxValue Then ContenidoCSV.Append(" (" & Lang.Translate("Promedio", idioma) & " ").Append(CDbl(promedio_minimo).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
            Else
                ContenidoCSV.Append(promedio_minimo)
            End If
            ContenidoCSV.Append(ComillasCSV)
        End If
        If columnas_visibles(w + 4) Then
            ' Date.MinValue gives an empty cell instead of a formatted default date.
            If fecha_minimo <> Date.MinValue Then
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(fecha_minimo.ToString(formato_fechas_min_max)).Append(ComillasCSV)
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
            End If
        End If
        If columnas_visibles(w + 5) Then
            ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV)
            If TypeOf maximo Is Double Then
                ' The maximum treats Double.MinValue as "no data". Its threshold notes match those
                ' of the minimum.
                If maximo <> Double.MinValue Then
                    ContenidoCSV.Append(CDbl(maximo).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                    If umbral_bajo_canal <> "" Then
                        If CDbl(maximo) < Val(umbral_bajo_canal.Replace(",", ".")) Then ContenidoCSV.Append(" (-" & (Val(umbral_bajo_canal.Replace(",", ".")) - CDbl(maximo)).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    If umbral_alto_canal <> "" Then
                        If CDbl(maximo) > Val(umbral_alto_canal.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (CDbl(maximo) - Val(umbral_alto_canal.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    If maximo = minimo Then ContenidoCSV.Append(" (= min)")
                End If
            Else
                ContenidoCSV.Append(maximo)
            End If
            If TypeOf promedio_maximo Is Double Then
                ' promedio_maximo keeps the Double.MinValue convention here too.
                If promedio_maximo <> Double.MinValue Then ContenidoCSV.Append(" (" & Lang.Translate("Promedio", idioma) & " ").Append(CDbl(promedio_maximo).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
            Else
                ContenidoCSV.Append(promedio_maximo)
            End If
            ContenidoCSV.Append(ComillasCSV)
        End If
        If columnas_visibles(w + 6) Then
            If fecha_maximo <> Date.MinValue Then
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(fecha_maximo.ToString(formato_fechas_min_max)).Append(ComillasCSV)
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
            End If
        End If
        If columnas_visibles(w + 7) Then
            If TypeOf promedio Is Double Then
                ' Overall average, written only if it was computed, with the excess over
                ' umbral_alto_promedio when there is one.
                If promedio <> Double.MinValue Then
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV)
                    ContenidoCSV.Append(CDbl(promedio).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                    If umbral_alto_promedio <> "" Then
                        If CDbl(promedio) > Val(umbral_alto_promedio.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (CDbl(promedio) - Val(umbral_alto_promedio.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    ContenidoCSV.Append(ComillasCSV)
                Else
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
                End If
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(promedio).Append(ComillasCSV)
            End If
        End If
        If columnas_visibles(w + 8) Then
            If TypeOf rango_promedio_por_hora Is Double Then
                ' The hourly average range follows the same pattern, with its own threshold.
                If rango_promedio_por_hora <> Double.MinValue Then
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV)
                    ContenidoCSV.Append(CDbl(rango_promedio_por_hora).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                    If umbral_alto_rango_promedio <> "" Then
                        If CDbl(rango_promedio_por_hora) > Val(umbral_alto_rango_promedio.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (CDbl(rango_promedio_por_hora) - Val(umbral_alto_rango_promedio.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                    End If
                    ContenidoCSV.Append(ComillasCSV)
                Else
                    ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
                End If
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(rango_promedio_por_hora).Append(ComillasCSV)
            End If
        End If
        If columnas_visibles(w + 9) Then
            ' The duration is shown by secondsToString, while any excess over the threshold is
            ' shown in plain seconds.
            If segundos_activo <> Long.MinValue Then
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(secondsToString(segundos_activo))
                If umbral_alto_segundos_activo <> "" Then
                    If segundos_activo > Val(umbral_alto_segundos_activo.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (segundos_activo - Val(umbral_alto_segundos_activo.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                End If
                ContenidoCSV.Append(ComillasCSV)
                ' The activation dates go into a second cell controlled by the w+9 flag.
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(fechas_activaciones).Append(ComillasCSV)
            Else
                ' Two empty cells replace the duration and dates when there is no activity data.
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
            End If
        End If
        ' The activation count is read at offset 11 because offset 10 is the dates cell already
        ' written above.
        If columnas_visibles(w + 11) Then
            If num_activaciones <> Long.MinValue Then
                ' The integer count is formatted like the other numbers and gets the excess suffix
                ' when it is above its threshold.
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(num_activaciones.ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV))
                If umbral_alto_num_activaciones <> "" Then
                    If num_activaciones > Val(umbral_alto_num_activaciones.Replace(",", ".")) Then ContenidoCSV.Append(" (+" & (num_activaciones - Val(umbral_alto_num_activaciones.Replace(",", "."))).ToString("0.###").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV) & ")")
                End If
                ContenidoCSV.Append(ComillasCSV)
            Else
                ContenidoCSV.Append(sepCharCSV).Append(ComillasCSV).Append(ComillasCSV)
            End If
        End If
    End Sub

End Module
