' Turns CSV report text into a PDF file in a cache folder under the user's application data and
' returns the file's path. It also provides a helper that starts a CSV row with two leading date
' cells. The PDF is built top to bottom: an optional logo, an invisible spacer, a coloured title
' bar, header text with warnings, and then a table parsed from the CSV using the current culture's
' list and decimal separators. Both functions share one convention. The helper writes a quoted
' "Global" first cell, and the PDF builder looks for that cell to hide or highlight global rows.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports System.Data.SQLite
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Drawing.Color
Imports System.IO
Imports System.Globalization

Partial Module Informes
   ''' <summary>
   ''' Returns the path of the new PDF. If anything throws while the PDF is built, the partial file
   ''' is deleted and the exception is rethrown, so the caller gets either a complete file or an
   ''' exception.
   ''' </summary>
   Public Function InformeUsuarioToPDF(titulo_informe As String, ByRef contenido_csv As String, ByRef contenido_cabecera As String, ByRef imagen_cabecera_jpg() As Byte, id_color_informe As Short, ByRef mostrar_calculos_globales As Boolean, valores_agrupados_por_columnas As Boolean, CodigoIdioma As Short, estaciones_sin_conexion As List(Of String)) As String

      'usar formato A4:
      Dim pdfDoc As New Document(PageSize.A4)
      ' Rows grouped by columns are usually wider, so the page is turned to A4 landscape.
      If valores_agrupados_por_columnas Then pdfDoc = New Document(PageSize.A4.Rotate())


      ' A GUID file name keeps concurrent reports from writing to the same cache file.
      Dim ficheroSalida As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\reports_cache\" & Guid.NewGuid().ToString & ".pdf"

      ' CreateDirectory does nothing when the folder already exists, but it must run before the
      ' FileStream is opened on a path inside it.
      System.IO.Directory.CreateDirectory(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ApplicationDataPath & "\reports_cache\")

      ' The stream stays open until the end of the Try block and is disposed on both the success
      ' and the failure path.
      Dim fs As New IO.FileStream(ficheroSalida, FileMode.OpenOrCreate)
      Try
      Dim writer As PdfWriter = PdfWriter.GetInstance(pdfDoc, fs)
      pdfDoc.Open()

      ' The CSV is split with the current culture's separator, so it must have been written under
      ' the same culture. Otherwise the first line holds no separator and the "No hay registros"
      ' branch is taken.
      Dim sepCharCSV As String = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator 'coma o punto y coma, etc
      Dim decimalCharCSV As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
      Dim ComillasCSV As String = """"

      'logotipo de la cabecera
      If imagen_cabecera_jpg.Length > 0 Then
         ' The logo is scaled to fit inside a 100x100 box while keeping its aspect ratio. It is
         ' placed at a fixed spot measured from the top-right corner, so it does not move with the
         ' page flow.
         Dim logotipo As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(imagen_cabecera_jpg)
         logotipo.ScaleToFit(100, 100)
         ' On portrait A4 (595x842 points) this puts the image's lower-left corner at x=458,
         ' y=784.
         logotipo.SetAbsolutePosition(pdfDoc.PageSize.Width - 137, pdfDoc.PageSize.Height - 58)
         pdfDoc.Add(logotipo)
      End If

      'título
      Dim logoTable As New PdfPTable(1)
      logoTable.WidthPercentage = 70
      logoTable.HorizontalAlignment = iTextSharp.text.Element.ALIGN_LEFT

      Dim logoCell As New PdfPCell
      ' The text is white on white, so this cell only takes up vertical space below the logo and
      ' shows nothing.
      logoCell.Phrase = New Phrase("report" & vbCrLf & vbCrLf, New Font(Font.HELVETICA, 12, Font.NORMAL, BaseColor.WHITE))
      logoCell.BackgroundColor = BaseColor.WHITE

      logoCell.BorderWidthBottom = 0
      logoCell.BorderWidthLeft = 0
      logoCell.BorderWidthTop = 0
      logoCell.BorderWidthRight = 0

      logoTable.AddCell(logoCell)
      pdfDoc.Add(logoTable)

      'barra color titulo
      Dim colorBarTable As New PdfPTable(1)
      colorBarTable.WidthPercentage = 100
      colorBarTable.HorizontalAlignment = iTextSharp.text.Element.ALIGN_LEFT

      Dim colorBarCell As New PdfPCell

      ' Dark blue is the default, so any id outside 0 to 7 gets the same colour as case 5.
      Dim header_background As BaseColor = New BaseColor(3, 64, 166)
      Select Case id_color_informe
         Case 0
            header_background = New BaseColor(250, 120, 36)
         Case 1
            header_background = New BaseColor(247, 57, 61)
         Case 2
            header_background = New BaseColor(255, 195, 47)
         Case 3
            header_background = New BaseColor(32, 187, 135)
         Case 4
            header_background = New BaseColor(55, 145, 224)
         Case 5
            header_background = New BaseColor(3, 64, 166)
         Case 6
            header_background = New BaseColor(69, 34, 114)
         Case 7
            header_background = New BaseColor(147, 0, 77)

      End Select

      Dim factor As Single = 0.4
      ' Each channel is lightened by 255*0.4 = 102, capped at 255, and then averaged with a grey
      ' using integer division. For the default blue (3,64,166), the lightened colour is
      ' (105,166,255) before averaging. The light colour fills alternating table rows, and the
      ' darker mix colours the cell borders.
      Dim LightHeaderColor = New BaseColor((CInt(Math.Min(255, header_background.R + 255 * factor)) + BaseColor.LightGray.R) \ 2,
                                           (CInt(Math.Min(255, header_background.G + 255 * factor)) + BaseColor.LightGray.G) \ 2,
                                           (CInt(Math.Min(255, header_background.B + 255 * factor)) + BaseColor.LightGray.B) \ 2)
      Dim BorderDarkColor = New BaseColor((CInt(Math.Min(255, header_background.R + 255 * factor)) + iTextSharp.text.BaseColor.GRAY.R) \ 2,
                          (CInt(Math.Min(255, header_background.G + 255 * factor)) + iTextSharp.text.BaseColor.GRAY.G) \ 2,
                           (CInt(Math.Min(255, header_background.B + 255 * factor)) + iTextSharp.text.BaseColor.GRAY.B) \ 2)

      colorBarCell.Phrase = New Phrase(titulo_informe, New Font(Font.HELVETICA, 10, Font.BOLD, New BaseColor(255, 255, 255)))
      colorBarCell.Border = 0
      ' The bar's coloured background is painted by the CellRoundRectangle cell event with the
      ' chosen colour, not by BackgroundColor.
      colorBarCell.CellEvent = New CellRoundRectangle(header_background)
      colorBarCell.PaddingTop = 5
      colorBarCell.PaddingBottom = 8
      colorBarCell.PaddingLeft = 10
      colorBarCell.PaddingRight = 10

      colorBarCell.Border = 0

      colorBarTable.AddCell(colorBarCell)
      pdfDoc.Add(colorBarTable)

      'Sólo texto
      Dim textTable As New PdfPTable(1)
      textTable.WidthPercentage = 100
      textTable.HorizontalAlignment = iTextSharp.text.Element.ALIGN_LEFT

      Dim avisos_cabecera As String = ""
      For Each estacion In estaciones_sin_conexion
         ' One warning line is added for each station that has gone silent, with the date of its
         ' last known values. Language code 5 gets a year-first date and every other language gets
         ' day-first. The escaped slashes and colons come out literally whatever the culture.
         avisos_cabecera &= "!! " & Lang.Translate("AVISO", CodigoIdioma) & ": " & Nemos(estacion).nombre_alias & " " & Lang.Translate("lleva demasiado tiempo sin conectar", CodigoIdioma) & " - " & Nemos(estacion).Channels_last_known_values.DateOfValues.ToString(If(CodigoIdioma = 5, "yyyy\/MM\/dd", "dd\/MM\/yyyy") & " HH\:mm\:ss") & vbCrLf
      Next

      ' The marker at the end of the CSV is matched with language -1, while the warning shown to
      ' the reader is translated into the report's language.
      If contenido_csv.EndsWith(Lang.Translate("Se ha superado el límite de registros permitidos por email", -1)) Then avisos_cabecera &= "!! " & Lang.Translate("AVISO", CodigoIdioma) & ": " & Lang.Translate("Se ha superado el límite de registros permitidos por email", CodigoIdioma) & vbCrLf

      Dim textCell As New PdfPCell

      textCell.Phrase = New Phrase(contenido_cabecera & vbCrLf & avisos_cabecera & vbCrLf & vbCrLf, New Font(Font.HELVETICA, 8.5))

      textCell.BorderWidthBottom = 0
      textCell.BorderWidthLeft = 0
      textCell.BorderWidthTop = 0
      textCell.BorderWidthRight = 0

      colorBarCell.Border = 0
      textTable.AddCell(textCell)
      pdfDoc.Add(textTable)

      'Tabla
      'Contenido csv a tabla:
      Dim columnas() As String = Split(contenido_csv, vbCrLf)

      ' Each element of columnas is one CSV line. The table's column count comes from the first
      ' line, so later lines are expected to have the same number of fields.
      If columnas.Count > 0 AndAlso columnas(0).Contains(sepCharCSV) Then

         Dim table As New PdfPTable(columnas(0).Split(sepCharCSV).Count)
         table.WidthPercentage = 100

         Dim FontTable As New Font(iTextSharp.text.Font.HELVETICA, 6)
         Dim FontTableRed As New Font(iTextSharp.text.Font.HELVETICA, 6, Font.NORMAL, BaseColor.RED)
         Dim FontTableBody As New Font(iTextSharp.text.Font.HELVETICA, 8)
         Dim FontTotales As New Font(iTextSharp.text.Font.HELVETICA, 7, iTextSharp.text.Font.BOLD)
         Dim encabezado As Boolean = True
         Dim primeraFila As Boolean = True
         Dim backgroundFila As Boolean = False
         ' These remember the last date seen in the first two columns, so that repeats further
         ' down can be blanked out.
         Dim fechaAnteriorFila1 As String = ""
         Dim fechaAnteriorFila2 As String = ""
         Dim FECHACONFECHA As Boolean = False
         Dim AceptaSubtotales As Boolean = False
         Dim contadorFilasImpresas As Integer = 0
         For Each fila As String In columnas
            FECHACONFECHA = False
            AceptaSubtotales = False

            If fila.Contains(sepCharCSV) Then

               ' Rows whose first cell is the quoted "Global" marker are dropped entirely when
               ' global calculations are turned off.
               If mostrar_calculos_globales = False AndAlso fila.StartsWith(ComillasCSV & "Global" & ComillasCSV) Then
                  Continue For
               End If

               Dim contadorColumnas As Short = 0
               Dim columnas_fila As String() = fila.Split(sepCharCSV)

               For Each columna As String In columnas_fila
                  Dim newCell As New PdfPCell
                  ' Quotes are removed, and both "." and "," become the culture's decimal
                  ' separator. For example, 12.5 shows as 12,5 under a comma culture. This also
                  ' changes any text cell that contains those characters.
                  Dim valor As String = columna.Replace(ComillasCSV, "").Replace(".", decimalCharCSV).Replace(",", decimalCharCSV)
                  'Insertamos la fecha sólo en la primera columna:
                  If contadorColumnas = 0 AndAlso valor.Contains("/") AndAlso Not valor.Contains(":") AndAlso valor = fechaAnteriorFila1 Then
                     ' A date in the first column that repeats the previous row's date is blanked.
                     ' Values containing ":" count as date-times and are never blanked.
                     valor = ""
                  End If
                  ' The second column is blanked when it matches the previous date in either of
                  ' the first two columns.
                  If contadorColumnas = 1 AndAlso valor.Contains("/") AndAlso Not valor.Contains(":") AndAlso (valor = fechaAnteriorFila2 Or valor = fechaAnteriorFila1) Then valor = ""
                  ' The header cells above the two date columns are left empty.
                  If primeraFila AndAlso (contadorColumnas = 0 Or contadorColumnas = 1) Then valor = ""
                  ' Line breaks are inserted before the "(+", "(-", "(=" and " [" annotations. The
                  ' header row uses 8pt. Body rows use bold 7pt for Global or Total values, red
                  ' 6pt for annotated values, and plain 6pt otherwise.
                  newCell.Phrase = New Phrase(valor.Replace("(+", vbCrLf & "(+").Replace("(-", vbCrLf & "(-").Replace(" [", vbCrLf & " [").Replace("(=", vbCrLf & "(="), (If(primeraFila = False, If(valor.StartsWith("Global") Or valor.StartsWith(Lang.Translate("Total", CodigoIdioma)), FontTotales, If(valor.Contains("(+") Or valor.Contains("(-") Or valor.Contains("(="), FontTableRed, FontTable)), FontTableBody)))
                  ' The row counts as having content once any of its cells produces a non-empty
                  ' phrase. This drives the row banding further down.
                  If newCell.Phrase.Count > 0 Then AceptaSubtotales = True
                  If contadorColumnas = 0 Or contadorColumnas = 1 Then
                     ' This runs after blanking, so only a date that is new to the row (two
                     ' slashes) draws a top rule. Blanked repeats stay joined to the group above.
                     If valor.Count(Function(x) x = "/") >= 2 Then FECHACONFECHA = True
                  End If
                  ' Blanked values contain no "/", so the remembered date only changes when a new
                  ' date appears.
                  If contadorColumnas = 0 AndAlso valor.Contains("/") AndAlso Not valor.Contains(":") Then fechaAnteriorFila1 = valor
                  If contadorColumnas = 1 AndAlso valor.Contains("/") AndAlso Not valor.Contains(":") Then fechaAnteriorFila2 = valor
                  newCell.HorizontalAlignment = Element.ALIGN_CENTER
                  newCell.VerticalAlignment = Element.ALIGN_MIDDLE
                  newCell.BorderColor = BorderDarkColor
                  newCell.BorderWidthBottom = 0
                  newCell.BorderWidthTop = If(FECHACONFECHA, 0.5, 0)
                  newCell.BorderWidthLeft = 0
                  newCell.BorderWidthRight = 0.5
                  If primeraFila Then newCell.BorderWidthTop = 1
                  ' Body rows alternate between the light colour and white, but the two date
                  ' columns are always white.
                  If backgroundFila = False Then
                     newCell.BackgroundColor = LightHeaderColor
                  Else
                     newCell.BackgroundColor = iTextSharp.text.BaseColor.WHITE
                  End If
                  If contadorColumnas = 0 Or contadorColumnas = 1 Then newCell.BackgroundColor = iTextSharp.text.BaseColor.WHITE

                  If contadorColumnas = 0 Then
                     newCell.BorderWidthLeft = 0.5
                     If encabezado Then newCell.BorderWidthLeft = 0
                     newCell.BorderWidthRight = 0
                     newCell.HorizontalAlignment = Element.ALIGN_RIGHT
                  End If
                  ' Global rows are always shaded and have no left border on any cell.
                  If fila.StartsWith(ComillasCSV & "Global" & ComillasCSV) Then newCell.BackgroundColor = LightHeaderColor : newCell.BorderWidthLeft = 0
                  ' The header row is drawn plain white with no borders, so the visible grid
                  ' starts at the first data row.
                  If primeraFila Then newCell.BorderWidthLeft = 0 : newCell.BorderWidthRight = 0 : newCell.BorderWidthTop = 0 : newCell.BorderWidthBottom = 0 : newCell.BackgroundColor = iTextSharp.text.BaseColor.WHITE

                  If contadorFilasImpresas = columnas.Count - 1 Then newCell.BorderWidthBottom = 0.5

                  table.AddCell(newCell)
                  contadorColumnas += 1

               Next

               If primeraFila Then
                  ' Setting HeaderRows to 1 makes the first row repeat at the top of every page
                  ' the table spans.
                  table.HeaderRows = 1
                  primeraFila = False
               Else
                  If encabezado Then encabezado = False
               End If

               If AceptaSubtotales Then contadorFilasImpresas += 1

            End If

            ' The banding toggles only after rows with content. After a Global row the flag is
            ' forced to True, so the next row is white.
            If AceptaSubtotales Then
               If backgroundFila Then
                  backgroundFila = False
               Else
                  backgroundFila = True
               End If
               If fila.StartsWith(ComillasCSV & "Global" & ComillasCSV) Then backgroundFila = True
            End If

         Next

         ' The last row added to the table gets the bottom rule.
         If table.Rows.Count > 0 Then
            ' Cells can be Nothing where an earlier cell spans over that position, so they are
            ' skipped.
            For Each celdaFinal As PdfPCell In table.Rows(table.Rows.Count - 1).GetCells()
               If celdaFinal IsNot Nothing Then celdaFinal.BorderWidthBottom = 0.5
            Next
         End If

         pdfDoc.Add(table)

      Else
         'NO CSV DATA

         Dim table As New PdfPTable(1)
         table.WidthPercentage = 100
         table.HorizontalAlignment = iTextSharp.text.Element.ALIGN_LEFT

         Dim newCell As New PdfPCell

         ' This fallback also appears when the CSV is empty.
         newCell.Phrase = New Phrase(Lang.Translate("No hay registros", CodigoIdioma), New Font(Font.HELVETICA, 10))
         newCell.BorderWidthBottom = 0
         newCell.BorderWidthLeft = 0
         newCell.BorderWidthTop = 0
         newCell.BorderWidthRight = 0

         table.AddCell(newCell)
         pdfDoc.Add(table)

      End If

      ' Closing the document writes the rest of the PDF to the stream, so it must happen before
      ' the stream is disposed.
      pdfDoc.Close()
      pdfDoc.Dispose()
      fs.Dispose()
      Catch
         ' The stream is released first, because the file cannot be deleted while it is still
         ' open.
         fs.Dispose()
         File.Delete(ficheroSalida)
         Throw
      End Try

      Return ficheroSalida

   End Function

   ''' <summary>
   ''' Starts a new CSV line with two quoted cells: the formatted start and end dates, or "Global"
   ''' and an empty cell when the start is 1/1/1999, or two empty cells when the start is the
   ''' default DateTime. The caller then appends the remaining fields to the same line.
   ''' </summary>
   Private Sub _insertar_fechas_CSV_informes(ByRef ContenidoCSV As StringBuilder, ByRef fecha_inicio As DateTime, ByRef fecha_fin As DateTime, ByRef formato_fechas As String, ByRef sepCharCSV As String, ByRef ComillasCSV As String, ByRef decimalCharCSV As String)

      ContenidoCSV.Append(vbCrLf)

      ' Comparing with Nothing tests for DateTime's default value, so an unset start date falls
      ' through to the empty-cells branch.
      If fecha_inicio <> Nothing AndAlso fecha_inicio <> New Date(1999, 1, 1) Then

         ContenidoCSV.Append(ComillasCSV).Append(fecha_inicio.ToString(formato_fechas)).Append(ComillasCSV)
         ContenidoCSV.Append(sepCharCSV)
         ContenidoCSV.Append(ComillasCSV).Append(fecha_fin.ToString(formato_fechas)).Append(ComillasCSV)

      ElseIf fecha_inicio = New Date(1999, 1, 1) Then

         ' This is the quoted "Global" first cell that InformeUsuarioToPDF matches to hide or
         ' highlight global rows.
         ContenidoCSV.Append(ComillasCSV).Append("Global").Append(ComillasCSV)
         ContenidoCSV.Append(sepCharCSV)
         ContenidoCSV.Append(ComillasCSV).Append(ComillasCSV)

      Else

         ContenidoCSV.Append(ComillasCSV).Append(ComillasCSV)
         ContenidoCSV.Append(sepCharCSV)
         ContenidoCSV.Append(ComillasCSV).Append(ComillasCSV)

      End If


   End Sub

End Module
