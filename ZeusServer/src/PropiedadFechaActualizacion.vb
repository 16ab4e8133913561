''' <summary>
''' This display element shows "Última actualización" plus m_fecha, translated, in the
''' initial-state colour. It overrides the state properties so they appear under the "aux"
''' category.
''' </summary>
Public Class PropiedadFechaActualizacion
    Inherits TransPicBox

    ''' <summary>
    ''' This date is shown until m_fecha is assigned.
    ''' </summary>
    Public m_fecha As Date = New Date(2001, 1, 1)
    Public m_alineacion As String = "left" 'puede ser left, center o right
    Public m_tamaño_texto As Single = 10.0

    <System.ComponentModel.Category("aux")>
    Public Overrides Property Tag_ID As String
        Get
            Return m_Tag_ID
        End Get
        Set(value As String)
            ' The old key is removed only when it is non-empty and actually changing.
            ' Assigning the same Tag_ID again keeps its current value in m_valor instead of
            ' resetting it to 0.
            If m_Tag_ID <> "" AndAlso m_Tag_ID <> value AndAlso m_valor.ContainsKey(m_Tag_ID) Then m_valor.Remove(m_Tag_ID) 'borro el valor del tag id que habia
            m_Tag_ID = value
            If m_tag_ID_estado_1 = value Then m_tag_ID_estado_1 = ""
            If m_tag_ID_estado_2 = value Then m_tag_ID_estado_2 = ""
            If m_tag_ID_estado_3 = value Then m_tag_ID_estado_3 = ""
            ' Every tag id in use has an entry in m_valor, seeded with 0. An existing entry is
            ' left as it is.
            If Not m_valor.ContainsKey(value) Then m_valor.Add(value, 0)

        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado__inicial_color As String
        Get
            Dim res As String = m_color_estado_inicial
            For Each col As String In PosiblesValoresColoreo
                res = res.Replace(Lang.Translate(col, 2), Lang.Translate(col, -1))
            Next
            Return res
        End Get
        Set(value As String)
            Dim res As String = value
            ' The setter turns the shown text (Translate(...,-1)) into the stored form
            ' (Translate(...,2)), and the getter reverses it. Replace works on substrings, so
            ' every entry of PosiblesValoresColoreo is tried in turn.
            For Each col As String In PosiblesValoresColoreo
                res = res.Replace(Lang.Translate(col, -1), Lang.Translate(col, 2))
            Next
            m_color_estado_inicial = res
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado__inicial_visible As Boolean
        Get
            Return m_visible_estado_inicial
        End Get
        Set(value As Boolean)
            m_visible_estado_inicial = value
        End Set
    End Property

    '***propiedades de estado 1
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_1_Tag_ID As String
        Get
            ' An unset state tag means this state is evaluated on the main tag.
            If m_tag_ID_estado_1 = "" Then Return m_Tag_ID
            Return m_tag_ID_estado_1
        End Get
        Set(value As String)
            ' Empty values, the main Tag_ID and the current value are all ignored here, so
            ' setting "" never clears a state tag. Only passing the main Tag_ID resets it to
            ' "", and the getter then falls back to Tag_ID.
            If value <> "" AndAlso m_Tag_ID <> value AndAlso m_tag_ID_estado_1 <> value Then
                ' The old key is dropped only after the new value passed the checks above. The
                ' main tag's entry in m_valor is kept, because a state tag never equals
                ' Tag_ID.
                If m_tag_ID_estado_1 <> "" AndAlso m_tag_ID_estado_1 <> m_tag_ID_estado_2 AndAlso m_tag_ID_estado_1 <> m_tag_ID_estado_3 AndAlso m_valor.ContainsKey(m_tag_ID_estado_1) Then m_valor.Remove(m_tag_ID_estado_1) 'borro el valor del tag id que habia
                m_tag_ID_estado_1 = value
                If Not m_valor.ContainsKey(value) Then m_valor.Add(value, 0)
            Else
                If m_Tag_ID = value Then
                    m_tag_ID_estado_1 = ""
                End If
            End If

        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_1_tipo_condicion As String
        Get
            Dim res As String = m_condicion_estado_1
            For Each cond As String In PosiblesValoresCondiciones
                res = res.Replace(Lang.Translate(cond, 2), Lang.Translate(cond, -1))
            Next
            Return res
        End Get
        Set(value As String)
            Dim res As String = value
            For Each cond As String In PosiblesValoresCondiciones
                res = res.Replace(Lang.Translate(cond, -1), Lang.Translate(cond, 2))
            Next
            m_condicion_estado_1 = res
        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_1_valor_condicion As Single
        Get
            Return m_valor_condicion_estado_1
        End Get
        Set(value As Single)
            m_valor_condicion_estado_1 = value
        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_1_color As String
        Get
            Dim res As String = m_color_estado_1
            For Each col As String In PosiblesValoresColoreo
                res = res.Replace(Lang.Translate(col, 2), Lang.Translate(col, -1))
            Next
            Return res
        End Get
        Set(value As String)
            Dim res As String = value
            For Each col As String In PosiblesValoresColoreo
                res = res.Replace(Lang.Translate(col, -1), Lang.Translate(col, 2))
            Next
            m_color_estado_1 = res
        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_1_parpadeo As Boolean
        Get
            Return m_parpadeo_estado_1
        End Get
        Set(value As Boolean)
            m_parpadeo_estado_1 = value
        End Set
    End Property


    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_1_visible As Boolean
        Get
            Return m_visible_estado_1
        End Get
        Set(value As Boolean)
            m_visible_estado_1 = value
        End Set
    End Property

    '***propiedades de estado 2
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_2_Tag_ID As String
        Get
            If m_tag_ID_estado_2 = "" Then Return m_Tag_ID
            Return m_tag_ID_estado_2
        End Get
        Set(value As String)
            If value <> "" AndAlso m_Tag_ID <> value AndAlso m_tag_ID_estado_2 <> value Then
                If m_tag_ID_estado_2 <> "" AndAlso m_tag_ID_estado_2 <> m_tag_ID_estado_1 AndAlso m_tag_ID_estado_2 <> m_tag_ID_estado_3 AndAlso m_valor.ContainsKey(m_tag_ID_estado_2) Then m_valor.Remove(m_tag_ID_estado_2) 'borro el valor del tag id que habia
                m_tag_ID_estado_2 = value
                If Not m_valor.ContainsKey(value) Then m_valor.Add(value, 0)
            Else
                If m_Tag_ID = value Then
                    m_tag_ID_estado_2 = ""
                End If
            End If

        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_2_tipo_condicion As String
        Get
            Dim res As String = m_condicion_estado_2
            For Each cond As String In PosiblesValoresCondiciones
                res = res.Replace(Lang.Translate(cond, 2), Lang.Translate(cond, -1))
            Next
            Return res
        End Get
        Set(value As String)
            Dim res As String = value
            For Each cond As String In PosiblesValoresCondiciones
                res = res.Replace(Lang.Translate(cond, -1), Lang.Translate(cond, 2))
            Next
            m_condicion_estado_2 = res
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_2_valor_condicion As Single
        Get
            Return m_valor_condicion_estado_2
        End Get
        Set(value As Single)
            m_valor_condicion_estado_2 = value
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_2_color As String
        Get
            Dim res As String = m_color_estado_2
            For Each col As String In PosiblesValoresColoreo
                res = res.Replace(Lang.Translate(col, 2), Lang.Translate(col, -1))
            Next
            Return res
        End Get
        Set(value As String)
            Dim res As String = value
            For Each col As String In PosiblesValoresColoreo
                res = res.Replace(Lang.Translate(col, -1), Lang.Translate(col, 2))
            Next
            m_color_estado_2 = res
        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_2_parpadeo As Boolean
        Get
            Return m_parpadeo_estado_2
        End Get
        Set(value As Boolean)
            m_parpadeo_estado_2 = value
        End Set
    End Property


    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_2_visible As Boolean
        Get
            Return m_visible_estado_2
        End Get
        Set(value As Boolean)
            m_visible_estado_2 = value
        End Set
    End Property

    '***propiedades de estado 3
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_3_Tag_ID As String
        Get
            If m_tag_ID_estado_3 = "" Then Return m_Tag_ID
            Return m_tag_ID_estado_3
        End Get
        Set(value As String)
            If value <> "" AndAlso m_Tag_ID <> value AndAlso m_tag_ID_estado_3 <> value Then
                If m_tag_ID_estado_3 <> "" AndAlso m_tag_ID_estado_3 <> m_tag_ID_estado_1 AndAlso m_tag_ID_estado_3 <> m_tag_ID_estado_2 AndAlso m_valor.ContainsKey(m_tag_ID_estado_3) Then m_valor.Remove(m_tag_ID_estado_3) 'borro el valor del tag id que habia
                m_tag_ID_estado_3 = value
                If Not m_valor.ContainsKey(value) Then m_valor.Add(value, 0)
            Else
                If m_Tag_ID = value Then
                    m_tag_ID_estado_3 = ""
                End If
            End If

        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_3_tipo_condicion As String
        Get
            Dim res As String = m_condicion_estado_3
            For Each cond As String In PosiblesValoresCondiciones
                res = res.Replace(Lang.Translate(cond, 2), Lang.Translate(cond, -1))
            Next
            Return res
        End Get
        Set(value As String)
            Dim res As String = value
            For Each cond As String In PosiblesValoresCondiciones
                res = res.Replace(Lang.Translate(cond, -1), Lang.Translate(cond, 2))
            Next
            m_condicion_estado_3 = res
        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_3_valor_condicion As Single
        Get
            Return m_valor_condicion_estado_3
        End Get
        Set(value As Single)
            m_valor_condicion_estado_3 = value
        End Set
    End Property


    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_3_color As String
        Get
            Dim res As String = m_color_estado_3
            For Each col As String In PosiblesValoresColoreo
                res = res.Replace(Lang.Translate(col, 2), Lang.Translate(col, -1))
            Next
            Return res
        End Get
        Set(value As String)
            Dim res As String = value
            For Each col As String In PosiblesValoresColoreo
                res = res.Replace(Lang.Translate(col, -1), Lang.Translate(col, 2))
            Next
            m_color_estado_3 = res
        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_3_parpadeo As Boolean
        Get
            Return m_parpadeo_estado_3
        End Get
        Set(value As Boolean)
            m_parpadeo_estado_3 = value
        End Set
    End Property


    <System.ComponentModel.Category("aux")>
    Public Overrides Property estado_3_visible As Boolean
        Get
            Return m_visible_estado_3
        End Get
        Set(value As Boolean)
            m_visible_estado_3 = value
        End Set
    End Property
    <System.ComponentModel.Category("aux")>
    Public Overrides Property angulo_rotacion As Single
        Get
            Return m_angulo_rotacion
        End Get
        Set(value As Single)
            m_angulo_rotacion = value
        End Set
    End Property

    ''' <summary>
    ''' This size is in font points, as passed to the Font constructor in OnPaint.
    ''' </summary>
    <System.ComponentModel.Category("General")>
    <Nombre("tamaño texto")>
    <Descripcion("El tamaño del texto.")>
    Public Property tamaño_texto As Single
        Get
            Return m_tamaño_texto
        End Get
        Set(value As Single)
            ' Zero and negative sizes are ignored and the previous size is kept. The Font
            ' built in OnPaint rejects sizes that are not positive.
            If value > 0 Then m_tamaño_texto = value
        End Set
    End Property

    <System.ComponentModel.Category("General")>
    <Nombre("alineación texto")>
    <System.ComponentModel.TypeConverterAttribute(GetType(ComboAlineacionTexto))>
    <Descripcion("La alineación del texto. Puede ser izquierda, derecha o centrado.")>
    Public Property alineacion As String
        Get
            Dim res As String = m_alineacion
            For Each col As String In PosiblesValoresAlineacionTexto
                res = res.Replace(Lang.Translate(col, 2), Lang.Translate(col, -1))
            Next
            Return res
        End Get
        Set(value As String)
            ' The stored alignment must end up as left, center or right, because OnPaint
            ' compares against those literals.
            Dim res As String = value
            For Each col As String In PosiblesValoresAlineacionTexto
                res = res.Replace(Lang.Translate(col, -1), Lang.Translate(col, 2))
            Next
            m_alineacion = res
        End Set
    End Property


    Public Sub New()
        MyBase.New()

        ' The white background is the default until color_fondo is changed.
        color_fondo = Color.White
        ' This goes through the property setter, so m_valor gets an entry for this tag id.
        Tag_ID = "_propiedad_fecha_actualizacion"

    End Sub


    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        graphics = e.Graphics

        If estoy_visible() AndAlso Dibujarme Then

            'Dibujo campo de fondo

            Dim brush2 As Brush = New SolidBrush(color_fondo)
            ' The background is inset by 1 pixel on each side, leaving a 1-pixel border
            ' unpainted.
            graphics.FillRectangle(brush2, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
            brush2.Dispose()

            Dim brush As Brush
            ' Only the initial-state colour picks the text brush. The stored value must equal
            ' one of these literals, and anything else falls back to blue. "green" is drawn as
            ' LimeGreen and "original" as black.
            Select Case m_color_estado_inicial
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
                Case "original"
                    brush = Brushes.Black
                Case Else
                    brush = Brushes.Blue
            End Select

            ' A new font is built on every paint from the current size and is disposed after
            ' drawing.
            Dim fuente As New Font("Arial", m_tamaño_texto)


            ' Only the exact stored values "left", "center" and "right" draw text. Any other
            ' alignment leaves just the background.
            Select Case m_alineacion
                Case "left"
                    ' The text is centred vertically with integer halves. For example, a
                    ' height of 40 with a text height of 15.3 gives CLng 15, then 15 \ 2 = 7,
                    ' so y = 20 - 7 = 13.
                    graphics.DrawString(Lang.Translate("Última actualización", -1) & ": " & m_fecha.ToString, fuente, brush, Me.ClientRectangle.X, (Me.ClientRectangle.Height \ 2) - (CLng(graphics.MeasureString(Lang.Translate("Última actualización", -1) & ": " & m_fecha.ToString, fuente).Height) \ 2))
                Case "center"
                    ' x = Width \ 2 - textWidth \ 2. For example, a width of 200 with a text
                    ' width of 121.6 gives CLng 122, then 61, so x = 100 - 61 = 39. Text wider
                    ' than the control gets a negative x and is clipped on both sides.
                    graphics.DrawString(Lang.Translate("Última actualización", -1) & ": " & m_fecha.ToString, fuente, brush, ((Me.ClientRectangle.Width \ 2)) - (CLng(graphics.MeasureString(Lang.Translate("Última actualización", -1) & ": " & m_fecha.ToString, fuente).Width) \ 2), (Me.ClientRectangle.Height \ 2) - (CLng(graphics.MeasureString(Lang.Translate("Última actualización", -1) & ": " & m_fecha.ToString, fuente).Height) \ 2))
                Case "right"
                    ' The right edge uses the unrounded float width, so the text ends exactly
                    ' at the client width. Text wider than the control starts at a negative x
                    ' and loses its left part.
                    graphics.DrawString(Lang.Translate("Última actualización", -1) & ": " & m_fecha.ToString, fuente, brush, Me.ClientRectangle.Width - graphics.MeasureString(Lang.Translate("Última actualización", -1) & ": " & m_fecha.ToString, fuente).Width, (Me.ClientRectangle.Height \ 2) - (CLng(graphics.MeasureString(Lang.Translate("Última actualización", -1) & ": " & m_fecha.ToString, fuente).Height) \ 2))
            End Select

            fuente.Dispose()

        End If


        ' The selection frame is drawn even when the control is hidden or Dibujarme is false,
        ' so it can still be found and moved in design mode.
        If Selected Then
            Dim pen As Pen = New Pen(Color.Black)
            pen.DashStyle = Drawing2D.DashStyle.Dash

            ' DrawRectangle covers width + 1 pixels, so Width - 1 and Height - 1 keep the
            ' right and bottom edges inside the control.
            graphics.DrawRectangle(pen, Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.Width - 1, Me.Height - 1)
            pen.Dispose()
            ' These are 5 x 5 handles in each corner, drawn over the dashed frame.
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, 0, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, 0, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, Me.ClientRectangle.Height - 5, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, Me.ClientRectangle.Height - 5, 5, 5)
        End If

    End Sub


End Class
