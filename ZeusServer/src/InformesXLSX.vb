Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Partial Module Informes

    ''' <summary>
    ''' Libro XLSX de una hoja con las filas del CSV de InformeUsuarioToCSV, una celda por campo: se
    ''' parte como lo hace InformeUsuarioToPDF (separador de listas de la cultura actual, sin las
    ''' comillas); los campos que son números en esa cultura van como números.
    ''' </summary>
    Public Function CSVToXLSX(csv As String) As Byte()
        Dim separador As String = Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
        Using memoria As New MemoryStream
            Using libro = SpreadsheetDocument.Create(memoria, SpreadsheetDocumentType.Workbook)
                Dim datos As New SheetData
                For Each linea In If(csv, "").Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim fila As New Row
                    For Each campo In linea.Split({separador}, StringSplitOptions.None)
                        Dim valor As String = campo.Replace("""", "")
                        Dim numero As Double
                        If Double.TryParse(valor, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, numero) Then
                            fila.AppendChild(New Cell With {.DataType = CellValues.Number, .CellValue = New CellValue(numero.ToString("R", Globalization.CultureInfo.InvariantCulture))})
                        Else
                            fila.AppendChild(New Cell With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New DocumentFormat.OpenXml.Spreadsheet.Text(valor))})
                        End If
                    Next
                    datos.AppendChild(fila)
                Next
                Dim parte_libro = libro.AddWorkbookPart()
                parte_libro.Workbook = New Workbook
                Dim parte_hoja = parte_libro.AddNewPart(Of WorksheetPart)()
                parte_hoja.Worksheet = New Worksheet(datos)
                parte_libro.Workbook.AppendChild(New Sheets(New Sheet With {.Id = parte_libro.GetIdOfPart(parte_hoja), .SheetId = 1UI, .Name = "Informe"}))
            End Using
            Return memoria.ToArray
        End Using
    End Function

End Module
