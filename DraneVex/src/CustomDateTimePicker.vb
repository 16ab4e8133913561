' Repaints a date picker itself: it formats Value with the pattern that matches Format, draws the
' text, a combo arrow and a border, and shades one segment of the text. OnPaint splits the text on
' ':' or '/', measures each piece and stores those widths, plus the arrow width, in
' anchos_regiones_valores. OnMouseDown walks the same list to turn a click position into
' region_seleccionada, a 1-based segment number, and invalidates so the next paint shades it. A
' click therefore uses the widths from the previous paint.
Imports System.ComponentModel
Public Class CustomDateTimePicker
    Inherits DateTimePicker
    Private m_BackBrush As SolidBrush
    Private padding_izda_texto_valor As Integer = 2
    ''' <summary>
    ''' 1-based segment to shade; 0 means a click left of the text, and it is shaded like segment 1.
    ''' </summary>
    Private region_seleccionada As Short = 1
    Private anchos_regiones_valores As New List(Of Integer)
    Private ancho_separador As Integer = 0
    Public Sub New()
        MyBase.New()
        ' UserPaint routes drawing of the control through OnPaint below.
        Me.SetStyle(ControlStyles.UserPaint, True)
    End Sub

    ''' <summary>
    ''' Nuevos campos.
    ''' Si se desean usar en el diseñador habrá que usar sentencias como:
    ''' <Browsable(True)>
    ''' <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)>
    ''' ' otras declaraciones
    ''' End Property
    ''' si no, no se muestran en el IDE
    ''' </summary>
    <Browsable(True)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)>
    Public Overrides Property BackColor As Color
        Get
            BackColor = MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
            ' Because the control draws its own colours, a change needs an explicit repaint.
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)>
    Public Overrides Property ForeColor As Color
        Get
            ForeColor = MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
            MyBase.ForeColor = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim padding_izda_region = padding_izda_texto_valor
        Dim contador_regiones = 0
        For Each ancho_actual In Me.anchos_regiones_valores
            ' The left edge of entry n is checked before its width is added, so a click inside
            ' entry n yields n + 1. With widths 14, 14, 28, a separator of 1 and X = 20, the click
            ' is not below 2 or 17 but is below 32, giving region 2. A click past every entry
            ' leaves the selection as it was.
            If e.X < padding_izda_region Then
                Me.region_seleccionada = contador_regiones
                Me.Invalidate()
                Exit Sub
            End If
            padding_izda_region += (ancho_actual + ancho_separador)
            contador_regiones += 1
        Next
    End Sub

    Protected Overrides Sub OnValueChanged(eventargs As EventArgs)
        ' Repaints so the drawn text follows the new value.
        Me.Invalidate()
        MyBase.OnValueChanged(eventargs)
    End Sub

    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        Dim format_normalizado = ""
        ' Maps Format to the current culture's long date, short date or long time pattern; Custom
        ' uses CustomFormat as it is.
        Select Case Me.Format
            Case Windows.Forms.DateTimePickerFormat.Long
                format_normalizado = System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.LongDatePattern
            Case Windows.Forms.DateTimePickerFormat.Short
                format_normalizado = System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern
            Case Windows.Forms.DateTimePickerFormat.Time
                format_normalizado = System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.LongTimePattern
            Case Windows.Forms.DateTimePickerFormat.Custom
                format_normalizado = Me.CustomFormat
        End Select
        Dim valor_texto = Me.Value.ToString(format_normalizado)
        Dim ancho_flecha = 20
        Dim separador = ""
        ' A colon wins over a slash, so a text containing both is split only on colons.
        If valor_texto.Contains(":") Then
            separador = ":"
        ElseIf valor_texto.Contains("/") Then
            separador = "/"
        End If
        Dim brocha As Brush
        ' Widths are rebuilt on every paint; without a separator the whole text is one segment.
        ' The last entry is the 20px arrow: "12/05/2024" gives three segment widths followed by
        ' 20.
        If separador <> "" Then
            ancho_separador = 1
        End If
        Me.anchos_regiones_valores.Clear()
        For Each item In Split(Me.Value.ToString(format_normalizado), separador)
            Me.anchos_regiones_valores.Add(e.Graphics.MeasureString(item, Me.Font).Width)
        Next
        Me.anchos_regiones_valores.Add(ancho_flecha)
        ' Keeps the selection within the list when the text now has fewer segments, for example
        ' after Format changes.
        If region_seleccionada > Me.anchos_regiones_valores.Count Then
            region_seleccionada = CShort(Me.anchos_regiones_valores.Count)
        End If
        If Me.Enabled Then
            Dim padding_izda_region = 0
            ' Sums the widths of the entries before the selected one: for region 2 with widths 14,
            ' 14, 28 and separator 1 this gives 15, and the shaded width is 14.
            For i As Integer = 0 To region_seleccionada - 2
                padding_izda_region += (Me.anchos_regiones_valores(i) + Me.ancho_separador)
            Next
            ' This needs anchos_regiones_valores to hold at least region_seleccionada entries;
            ' the list is rebuilt above and region_seleccionada is kept within its size.
            Using relleno As New SolidBrush(Color.LightGray)
                e.Graphics.FillRectangle(relleno, padding_izda_region, 0, Me.anchos_regiones_valores(Math.Max(region_seleccionada - 1, 0)), Me.Height)
            End Using
        End If
        If Me.Enabled Then
            brocha = New SolidBrush(Me.ForeColor)
        Else
            brocha = New SolidBrush(Color.Gray)
        End If
        e.Graphics.DrawString(valor_texto, Me.Font, brocha, 0, Me.padding_izda_texto_valor)
        brocha.Dispose()
        ' The arrow occupies the rightmost ancho_flecha pixels, matching the 20 appended to the
        ' width list.
        ControlPaint.DrawComboButton(e.Graphics, New Rectangle(Me.ClientRectangle.Left + Me.ClientRectangle.Width - ancho_flecha, Me.ClientRectangle.Top, ancho_flecha, Me.ClientRectangle.Height), ButtonState.Flat)
        ControlPaint.DrawBorder(e.Graphics, Me.DisplayRectangle, Color.Gray, ButtonBorderStyle.Solid)
        MyBase.OnPaint(e)
    End Sub

End Class
