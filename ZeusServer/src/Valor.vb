' Draws a numeric tag value as bold Arial text on a filled background. The value and the font
' colour come from one of four states reported by estado_actual. The text size and alignment
' properties set the font size and the horizontal position used in OnPaint. Alignment is stored in
' English and translated to and from the current language inside the property, so the painting
' code can compare it against fixed English words. When Selected, a dashed border and corner
' handles are drawn over the content.
Imports ZeusServer.Controles


Public Class Valor
    Inherits TransPicBox


    ''' <summary>
    ''' Font size in points used by OnPaint; the tamaño_texto setter keeps it positive.
    ''' </summary>
    Public m_tamaño_texto As Single = 10

    ''' <summary>
    ''' Held in English ("left", "center" or "right") because OnPaint matches these literals; any
    ''' other stored value leaves the text undrawn.
    ''' </summary>
    Public m_alineacion As String = "left"

    <ComponentModel.Category("aux")>
    Public Overrides Property angulo_rotacion As Single
        Get
            Return m_angulo_rotacion
        End Get
        Set(value As Single)
            m_angulo_rotacion = value
        End Set
    End Property

    <ComponentModel.Category("General")>
    <Nombre("tamaño texto")>
    <Descripcion("El tamaño del texto.")>
    Public Property tamaño_texto As Single
        Get
            Return m_tamaño_texto
        End Get
        Set(value As Single)
            ' Zero or negative sizes are ignored and the previous size is kept, since a Font
            ' cannot be built with a non-positive size.
            If value > 0 Then
                m_tamaño_texto = value
            End If
        End Set
    End Property

    <ComponentModel.Category("General")>
    <Nombre("alineación texto")>
    <ComponentModel.TypeConverter(GetType(ComboAlineacionTexto))>
    <Descripcion("La alineación del texto. Puede ser izquierda, derecha o centrado.")>
    Public Property alineacion As String
        Get
            Dim valor_a_devolver As String = m_alineacion
            ' Replaces each English alignment word with its translation, so the property grid
            ' shows the current language; Replace works on substrings, so the whole text is
            ' rewritten word by word.
            For Each posible In PosiblesValoresAlineacionTexto
                valor_a_devolver = valor_a_devolver.Replace(Lang.Translate(posible, EN), Lang.Translate(posible))
            Next
            Return valor_a_devolver
        End Get
        Set(value As String)
            Dim valor_a_guardar As String = value
            ' Inverse of the getter: translated words are turned back into English before storing,
            ' keeping m_alineacion in the form OnPaint matches.
            For Each posible In PosiblesValoresAlineacionTexto
                valor_a_guardar = valor_a_guardar.Replace(Lang.Translate(posible), Lang.Translate(posible, EN))
            Next
            m_alineacion = valor_a_guardar
        End Set
    End Property


    Sub New()
        MyBase.New()
        color_fondo = Color.White
    End Sub


    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        graphics = e.Graphics

        If estoy_visible() AndAlso Dibujarme Then
            Dim color_f As SolidBrush = New SolidBrush(color_fondo)
            ' Leaves a one-pixel margin unpainted on every side of the client area.
            graphics.FillRectangle(color_f, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
            color_f.Dispose()

            Dim color_fuente = "original"
            Dim valor As Single
            ' Each of states 0 to 3 pairs a colour name with a tag; any other state leaves the
            ' colour as "original", which falls to black below, and the value at 0.
            Select Case estado_actual()
                Case 0
                    color_fuente = m_color_estado_inicial
                    valor = Me(Tag_ID)
                Case 1
                    color_fuente = m_color_estado_1
                    valor = Me(estado_1_Tag_ID)
                Case 2
                    color_fuente = m_color_estado_2
                    valor = Me(estado_2_Tag_ID)
                Case 3
                    color_fuente = m_color_estado_3
                    valor = Me(estado_3_Tag_ID)
            End Select

            Dim brush As Brush
            brush = Brushes.Blue

            ' Unknown names, including "original", give black; "green" deliberately maps to
            ' LimeGreen.
            Select Case color_fuente
                Case "gray"
                    brush = Brushes.Gray
                Case "white"
                    brush = Brushes.White
                Case "red"
                    brush = Brushes.Red
                Case "green"
                    brush = Brushes.LimeGreen
                Case "blue"
                    brush = Brushes.Blue
                Case "brown"
                    brush = Brushes.Brown
                Case "yellow"
                    brush = Brushes.Yellow
                Case "orange"
                    brush = Brushes.Orange
                Case Else
                    brush = Brushes.Black
            End Select

            ' Create font.
            Dim drawFont As New Font("Arial", m_tamaño_texto, FontStyle.Bold)

            Dim alineacion = m_alineacion

            Select Case alineacion

                Case "left" ' izquierda
                    ' Formats with up to three decimals under es-ES, which uses a comma, then
                    ' swaps it for a dot: 3.14159 becomes "3,142" then "3.142". Vertical centring
                    ' halves both heights with integer division: a 30-pixel client with 16-pixel
                    ' text gives y = 15 - 8 = 7.
                    graphics.DrawString(valor.ToString("0.###", New Globalization.CultureInfo("es-ES")).Replace(",", "."), drawFont, brush, Me.ClientRectangle.X, Me.ClientRectangle.Height \ 2 - graphics.MeasureString(valor.ToString("0.###", New Globalization.CultureInfo("es-ES")), drawFont).Height \ 2)
                Case "center"
                    ' Horizontal centring halves the client width and the measured text width the
                    ' same way.
                    graphics.DrawString(valor.ToString("0.###", New Globalization.CultureInfo("es-ES")).Replace(",", "."), drawFont, brush, Me.ClientRectangle.Width \ 2 - graphics.MeasureString(valor.ToString("0.###", New Globalization.CultureInfo("es-ES")), drawFont).Width \ 2, Me.ClientRectangle.Height \ 2 - graphics.MeasureString(valor.ToString("0.###", New Globalization.CultureInfo("es-ES")), drawFont).Height \ 2)
                Case "right" ' derecha
                    ' Subtracting the measured width makes the text end at the client's right
                    ' edge.
                    graphics.DrawString(valor.ToString("0.###", New Globalization.CultureInfo("es-ES")).Replace(",", "."), drawFont, brush, Me.ClientRectangle.Width - graphics.MeasureString(valor.ToString("0.###", New Globalization.CultureInfo("es-ES")), drawFont).Width, Me.ClientRectangle.Height \ 2 - graphics.MeasureString(valor.ToString("0.###", New Globalization.CultureInfo("es-ES")), drawFont).Height \ 2)
            End Select
            drawFont.Dispose()
        End If

        ' Drawn even when estoy_visible or Dibujarme is false, so a selected control still shows
        ' its frame.
        If Selected Then
            'borde exterior
            Dim pen As Pen = New Pen(Color.Black)
            pen.DashStyle = Drawing2D.DashStyle.Dash
            graphics.DrawRectangle(pen, Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.Width - 1, Me.Height - 1)
            'puntos seleccion
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, 0, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, 0, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, Me.ClientRectangle.Height - 5, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, Me.ClientRectangle.Height - 5, 5, 5)
            pen.Dispose()
        End If


    End Sub

End Class
