Imports iTextSharp.text
Imports iTextSharp.text.pdf

''' <summary>
''' Evento de celda de los informes PDF: pinta el fondo de la celda como un rectángulo de esquinas
''' redondeadas del color indicado.
''' </summary>
Public Class CellRoundRectangle
    Implements IPdfPCellEvent

    Private ReadOnly color_fondo As BaseColor
    Private Const RADIO_ESQUINAS As Single = 4

    Public Sub New(color As BaseColor)
        color_fondo = color
    End Sub

    Public Sub CellLayout(cell As PdfPCell, position As Rectangle, canvases As PdfContentByte()) Implements IPdfPCellEvent.CellLayout
        Dim canvas As PdfContentByte = canvases(PdfPTable.BACKGROUNDCANVAS)
        canvas.SaveState()
        canvas.SetColorFill(color_fondo)
        canvas.RoundRectangle(position.Left, position.Bottom, position.Width, position.Height, RADIO_ESQUINAS)
        canvas.Fill()
        canvas.RestoreState()
    End Sub

End Class
