Imports System.ComponentModel


''' <summary>
''' Signal-strength symbol. It picks one of five coverage icons from the "_propiedad_RSSI" reading,
''' draws it centred, and prints "RSSI:&lt;value&gt;" 3 px below it.
''' </summary>
Public Class PropiedadRSSI
    Inherits TransPicBox
    ''' <summary>
    ''' The control owns these icons and disposes them in Dispose, so an image still used elsewhere
    ''' must not be assigned here.
    ''' </summary>
    Public imagen_cobertura_1 As Image
    Public imagen_cobertura_2 As Image
    Public imagen_cobertura_3 As Image
    Public imagen_cobertura_4 As Image
    Public imagen_cobertura_5 As Image
    ''' <summary>
    ''' Font size in points for the value text, with a default of 7.
    ''' </summary>
    Public m_tamaño_texto As Single = 7
    Private disposed As Boolean = False

    ''' <summary>
    ''' Disposes every cached image and then clears the references, so a second call finds nothing
    ''' left to release. The disposed flag is set only on the disposing path. The base cleanup
    ''' runs after it.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposed Then
            If disposing Then

                ' Eliminar el gestionado.
                If m_Image IsNot Nothing Then m_Image.Dispose()
                If m_Image_original IsNot Nothing Then m_Image_original.Dispose()
                If m_Image_coloreada_verde IsNot Nothing Then m_Image_coloreada_verde.Dispose()
                If m_Image_coloreada_rojo IsNot Nothing Then m_Image_coloreada_rojo.Dispose()
                If m_Image_coloreada_azul IsNot Nothing Then m_Image_coloreada_azul.Dispose()
                If m_Image_coloreada_marron IsNot Nothing Then m_Image_coloreada_marron.Dispose()
                If m_Image_coloreada_amarillo IsNot Nothing Then m_Image_coloreada_amarillo.Dispose()
                If m_Image_coloreada_naranja IsNot Nothing Then m_Image_coloreada_naranja.Dispose()
                If m_Image_coloreada_grises IsNot Nothing Then m_Image_coloreada_grises.Dispose()
                ' Each custom image is disposed before the dictionary is emptied, because Clear
                ' alone would leave the bitmaps to be freed later.
                If m_Imagenes_coloreadas_customs.Count > 0 Then
                    For Each var As KeyValuePair(Of String, Image) In m_Imagenes_coloreadas_customs
                        var.Value.Dispose()
                    Next
                    m_Imagenes_coloreadas_customs.Clear()
                End If

                If imagen_cobertura_1 IsNot Nothing Then imagen_cobertura_1.Dispose()
                If imagen_cobertura_2 IsNot Nothing Then imagen_cobertura_2.Dispose()
                If imagen_cobertura_3 IsNot Nothing Then imagen_cobertura_3.Dispose()
                If imagen_cobertura_4 IsNot Nothing Then imagen_cobertura_4.Dispose()
                If imagen_cobertura_5 IsNot Nothing Then imagen_cobertura_5.Dispose()

                m_Image = Nothing
                m_Image_original = Nothing
                m_Image_coloreada_verde = Nothing
                m_Image_coloreada_rojo = Nothing
                m_Image_coloreada_azul = Nothing
                m_Image_coloreada_marron = Nothing
                m_Image_coloreada_amarillo = Nothing
                m_Image_coloreada_naranja = Nothing
                m_Image_coloreada_grises = Nothing
                ' This assigns a fresh empty dictionary instead of Nothing, so later code that
                ' reads Count or enumerates the dictionary still works after disposal.
                m_Imagenes_coloreadas_customs = New Dictionary(Of String, Image)

                imagen_cobertura_1 = Nothing
                imagen_cobertura_2 = Nothing
                imagen_cobertura_3 = Nothing
                imagen_cobertura_4 = Nothing
                imagen_cobertura_5 = Nothing

                ' Note la disposición.
                Me.disposed = True
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub

#Region "PROPIEDADES"
    <CategoryAttribute("aux")>
    Public Overrides Property Tag_ID As String
        Get
            Return (Me.m_Tag_ID)
        End Get
        Set(value As String)
            ' The old key is dropped only when a non-empty ID is replaced by a different one, and
            ' its reading goes with it. The new key starts at 0 only if it is absent, so an
            ' existing reading is kept.
            If Me.m_Tag_ID <> "" AndAlso Me.m_Tag_ID <> value AndAlso m_valor.ContainsKey(Me.m_Tag_ID) Then
                m_valor.Remove(Me.m_Tag_ID)
            End If
            Me.m_Tag_ID = value
            If Me.m_tag_ID_estado_1 = value Then Me.m_tag_ID_estado_1 = ""
            If Me.m_tag_ID_estado_2 = value Then Me.m_tag_ID_estado_2 = ""
            If Me.m_tag_ID_estado_3 = value Then Me.m_tag_ID_estado_3 = ""
            If Not m_valor.ContainsKey(value) Then
                m_valor.Add(value, 0)
            End If
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado__inicial_color As String
        Get
            ' The field holds the form given by Lang.Translate(..., 2), and the property grid
            ' shows the form given by Lang.Translate(..., -1). The setter converts the other way,
            ' and OnPaint compares against the stored form.
            Dim cadena As String = Me.m_color_estado_inicial
            For Each color As String In TransPicBox.PosiblesValoresColoreo
                cadena = cadena.Replace(Lang.Translate(color, 2), Lang.Translate(color, -1))
            Next
            Return cadena
        End Get
        Set(value As String)
            Dim cadena As String = value
            For Each color As String In TransPicBox.PosiblesValoresColoreo
                cadena = cadena.Replace(Lang.Translate(color, -1), Lang.Translate(color, 2))
            Next
            Me.m_color_estado_inicial = cadena
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado__inicial_visible As Boolean
        Get
            Return (Me.m_visible_estado_inicial)
        End Get
        Set(value As Boolean)
            Me.m_visible_estado_inicial = value
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_1_Tag_ID As String
        Get
            ' An empty per-state tag means the state follows the main Tag_ID, and that ID is what
            ' gets shown.
            If Me.m_tag_ID_estado_1 = "" Then
                Return Me.m_Tag_ID
            Else
                Return Me.m_tag_ID_estado_1
            End If
        End Get
        Set(value As String)
            ' A state gets its own m_valor entry only for a non-empty ID that differs from both
            ' the main tag and its current tag. Its previous key is removed first. Assigning the
            ' main tag's ID clears the override back to "". An empty value otherwise leaves the
            ' override unchanged.
            If value <> "" AndAlso Me.m_Tag_ID <> value AndAlso Me.m_tag_ID_estado_1 <> value Then
                If Me.m_tag_ID_estado_1 <> "" AndAlso Me.m_tag_ID_estado_1 <> Me.m_tag_ID_estado_2 AndAlso Me.m_tag_ID_estado_1 <> Me.m_tag_ID_estado_3 AndAlso m_valor.ContainsKey(Me.m_tag_ID_estado_1) Then
                    m_valor.Remove(Me.m_tag_ID_estado_1)
                End If
                Me.m_tag_ID_estado_1 = value
                If Not m_valor.ContainsKey(value) Then
                    m_valor.Add(value, 0)
                End If
            ElseIf Me.m_Tag_ID = value Then
                Me.m_tag_ID_estado_1 = ""
            End If
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_1_tipo_condicion As String
        Get
            Dim cadena As String = Me.m_condicion_estado_1
            ' Same two-way conversion as the colours, but applied to condition names from
            ' PosiblesValoresCondiciones.
            For Each condicion As String In TransPicBox.PosiblesValoresCondiciones
                cadena = cadena.Replace(Lang.Translate(condicion, 2), Lang.Translate(condicion, -1))
            Next
            Return cadena
        End Get
        Set(value As String)
            Dim cadena As String = value
            For Each condicion As String In TransPicBox.PosiblesValoresCondiciones
                cadena = cadena.Replace(Lang.Translate(condicion, -1), Lang.Translate(condicion, 2))
            Next
            Me.m_condicion_estado_1 = cadena
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_1_valor_condicion As Single
        Get
            Return (Me.m_valor_condicion_estado_1)
        End Get
        Set(value As Single)
            Me.m_valor_condicion_estado_1 = value
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_1_color As String
        Get
            Dim cadena As String = Me.m_color_estado_1
            For Each color As String In TransPicBox.PosiblesValoresColoreo
                cadena = cadena.Replace(Lang.Translate(color, 2), Lang.Translate(color, -1))
            Next

            Return cadena
        End Get
        Set(value As String)
            Dim cadena As String = value
            For Each color As String In TransPicBox.PosiblesValoresColoreo
                cadena = cadena.Replace(Lang.Translate(color, -1), Lang.Translate(color, 2))
            Next
            Me.m_color_estado_1 = cadena
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_1_parpadeo As Boolean
        Get
            Return (Me.m_parpadeo_estado_1)
        End Get
        Set(value As Boolean)
            Me.m_parpadeo_estado_1 = value
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_1_visible As Boolean
        Get
            Return (Me.m_visible_estado_1)
        End Get
        Set(value As Boolean)
            Me.m_visible_estado_1 = value
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_2_Tag_ID As String
        Get
            If Me.m_tag_ID_estado_2 = "" Then
                Return Me.m_Tag_ID
            Else
                Return Me.m_tag_ID_estado_2
            End If
        End Get
        Set(value As String)
            ' Same rules as estado_1_Tag_ID, applied to state 2.
            If value <> "" AndAlso Me.m_Tag_ID <> value AndAlso Me.m_tag_ID_estado_2 <> value Then
                If Me.m_tag_ID_estado_2 <> "" AndAlso Me.m_tag_ID_estado_2 <> Me.m_tag_ID_estado_1 AndAlso Me.m_tag_ID_estado_2 <> Me.m_tag_ID_estado_3 AndAlso m_valor.ContainsKey(Me.m_tag_ID_estado_2) Then
                    m_valor.Remove(Me.m_tag_ID_estado_2)
                End If
                Me.m_tag_ID_estado_2 = value
                If Not m_valor.ContainsKey(value) Then
                    m_valor.Add(value, 0)
                End If
            ElseIf Me.m_Tag_ID = value Then
                Me.m_tag_ID_estado_2 = ""
            End If
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_2_tipo_condicion As String
        Get
            Dim cadena As String = Me.m_condicion_estado_2
            For Each condicion As String In TransPicBox.PosiblesValoresCondiciones
                cadena = cadena.Replace(Lang.Translate(condicion, 2), Lang.Translate(condicion, -1))
            Next
            Return cadena
        End Get
        Set(value As String)
            Dim cadena As String = value
            For Each condicion As String In TransPicBox.PosiblesValoresCondiciones
                cadena = cadena.Replace(Lang.Translate(condicion, -1), Lang.Translate(condicion, 2))
            Next
            Me.m_condicion_estado_2 = cadena
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_2_valor_condicion As Single
        Get
            Return (Me.m_valor_condicion_estado_2)
        End Get
        Set(value As Single)
            Me.m_valor_condicion_estado_2 = value
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_2_color As String
        Get
            Dim cadena As String = Me.m_color_estado_2
            For Each color As String In TransPicBox.PosiblesValoresColoreo
                cadena = cadena.Replace(Lang.Translate(color, 2), Lang.Translate(color, -1))
            Next

            Return cadena
        End Get
        Set(value As String)
            Dim cadena As String = value
            For Each color As String In TransPicBox.PosiblesValoresColoreo
                cadena = cadena.Replace(Lang.Translate(color, -1), Lang.Translate(color, 2))
            Next
            Me.m_color_estado_2 = cadena
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_2_parpadeo As Boolean
        Get
            Return (Me.m_parpadeo_estado_2)
        End Get
        Set(value As Boolean)
            Me.m_parpadeo_estado_2 = value
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_2_visible As Boolean
        Get
            Return (Me.m_visible_estado_2)
        End Get
        Set(value As Boolean)
            Me.m_visible_estado_2 = value
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_3_Tag_ID As String
        Get
            If Me.m_tag_ID_estado_3 = "" Then
                Return Me.m_Tag_ID
            Else
                Return Me.m_tag_ID_estado_3
            End If
        End Get
        Set(value As String)
            ' Same rules as estado_1_Tag_ID, applied to state 3.
            If value <> "" AndAlso Me.m_Tag_ID <> value AndAlso Me.m_tag_ID_estado_3 <> value Then
                If Me.m_tag_ID_estado_3 <> "" AndAlso Me.m_tag_ID_estado_3 <> Me.m_tag_ID_estado_1 AndAlso Me.m_tag_ID_estado_3 <> Me.m_tag_ID_estado_2 AndAlso m_valor.ContainsKey(Me.m_tag_ID_estado_3) Then
                    m_valor.Remove(Me.m_tag_ID_estado_3)
                End If
                Me.m_tag_ID_estado_3 = value
                If Not m_valor.ContainsKey(value) Then
                    m_valor.Add(value, 0)
                End If
            ElseIf Me.m_Tag_ID = value Then
                Me.m_tag_ID_estado_3 = ""
            End If
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_3_tipo_condicion As String
        Get
            Dim cadena As String = Me.m_condicion_estado_3
            For Each condicion As String In TransPicBox.PosiblesValoresCondiciones
                cadena = cadena.Replace(Lang.Translate(condicion, 2), Lang.Translate(condicion, -1))
            Next
            Return cadena
        End Get
        Set(value As String)
            Dim cadena As String = value
            For Each condicion As String In TransPicBox.PosiblesValoresCondiciones
                cadena = cadena.Replace(Lang.Translate(condicion, -1), Lang.Translate(condicion, 2))
            Next
            Me.m_condicion_estado_3 = cadena
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_3_valor_condicion As Single
        Get
            Return (Me.m_valor_condicion_estado_3)
        End Get
        Set(value As Single)
            Me.m_valor_condicion_estado_3 = value
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_3_color As String
        Get
            Dim cadena As String = Me.m_color_estado_3
            For Each color As String In TransPicBox.PosiblesValoresColoreo
                cadena = cadena.Replace(Lang.Translate(color, 2), Lang.Translate(color, -1))
            Next

            Return cadena
        End Get
        Set(value As String)
            Dim cadena As String = value
            For Each color As String In TransPicBox.PosiblesValoresColoreo
                cadena = cadena.Replace(Lang.Translate(color, -1), Lang.Translate(color, 2))
            Next
            Me.m_color_estado_3 = cadena
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_3_parpadeo As Boolean
        Get
            Return (Me.m_parpadeo_estado_3)
        End Get
        Set(value As Boolean)
            Me.m_parpadeo_estado_3 = value
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property estado_3_visible As Boolean
        Get
            Return (Me.m_visible_estado_3)
        End Get
        Set(value As Boolean)
            Me.m_visible_estado_3 = value
        End Set
    End Property
    <CategoryAttribute("aux")>
    Public Overrides Property angulo_rotacion As Single
        Get
            Return (Me.m_angulo_rotacion)
        End Get
        Set(value As Single)
            Me.m_angulo_rotacion = value
        End Set
    End Property
#End Region
    Public Sub New()
        MyBase.New()
        Me.color_fondo = Color.White
        ' The order matters. Setting Tag_ID first registers "_propiedad_RSSI" in m_valor with 0,
        ' and only then is the initial reading of 32 written.
        Me.Tag_ID = "_propiedad_RSSI"
        Me("_propiedad_RSSI") = 32
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim imagen_usar As Image = Nothing
        Dim fuente_texto As Font
        Dim altura_del_texto As Single
        Dim brush_fondo As SolidBrush
        Dim brush_texto As Brush

        Me.graphics = e.Graphics

        ' When the symbol is hidden or Dibujarme is False, neither the icon nor the text is drawn.
        ' The selection frame below is still drawn.
        If Me.estoy_visible() AndAlso Me.Dibujarme Then


            ' The reading maps to icons as follows: 7 or less gives icon 1, 8–9 gives icon 2,
            ' 10–11 gives icon 3, 12–14 gives icon 4, and 15 or more gives icon 5. For example,
            ' the constructor's 32 selects imagen_cobertura_5.
            If Me("_propiedad_RSSI") <= 7 Then
                imagen_usar = Me.imagen_cobertura_1
            ElseIf Me("_propiedad_RSSI") >= 8 AndAlso Me("_propiedad_RSSI") <= 9 Then
                imagen_usar = Me.imagen_cobertura_2
            ElseIf Me("_propiedad_RSSI") >= 10 AndAlso Me("_propiedad_RSSI") <= 11 Then
                imagen_usar = Me.imagen_cobertura_3
            ElseIf Me("_propiedad_RSSI") >= 12 AndAlso Me("_propiedad_RSSI") <= 14 Then
                imagen_usar = Me.imagen_cobertura_4
            ElseIf Me("_propiedad_RSSI") >= 15 Then
                imagen_usar = Me.imagen_cobertura_5
            End If

            ' A new font is created on every paint, so it is disposed once the text has been
            ' drawn.
            fuente_texto = New Font("Arial", m_tamaño_texto)
            ' This is the height of the image and the text as one block, used to centre both
            ' vertically. With a client height of 100 and a block of 40, the image top is 50 - 20
            ' = 30 and the text starts at 30 + image height + 3.
            altura_del_texto = Me.graphics.MeasureString("RSSI:" & Me("_propiedad_RSSI"), fuente_texto).Height + imagen_usar.Height

            brush_fondo = New SolidBrush(Me.color_fondo)
            ' The background is filled with a 1 px inset on every side, leaving the outer pixel
            ' ring unpainted.
            Me.graphics.FillRectangle(brush_fondo, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
            brush_fondo.Dispose()

            ' Brushes.* are shared stock brushes and must not be disposed, unlike brush_fondo
            ' above.
            brush_texto = Brushes.Blue
            ' Only the initial-state colour tints the text; the conditional states do not change
            ' it here. The comparison uses the stored form written by the estado__inicial_color
            ' setter. Any value not listed keeps the blue default, and "original" draws black.
            Select Case Me.m_color_estado_inicial
                Case "gray" : brush_texto = Brushes.Gray
                Case "white" : brush_texto = Brushes.White
                Case "red" : brush_texto = Brushes.Red
                Case "green" : brush_texto = Brushes.LimeGreen
                Case "blue" : brush_texto = Brushes.Blue
                Case "brown" : brush_texto = Brushes.Brown
                Case "yellow" : brush_texto = Brushes.Yellow
                Case "orange" : brush_texto = Brushes.Orange
                Case "original" : brush_texto = Brushes.Black
            End Select

            'dibujar texto
            Me.graphics.DrawImage(imagen_usar, Me.ClientRectangle.Width \ 2 - imagen_usar.Width \ 2, CSng(Me.ClientRectangle.Height \ 2 - altura_del_texto \ 2), imagen_usar.Width, imagen_usar.Height)
            ' The text is centred on its own measured width. The integer division "\" puts the
            ' image and the text on whole-pixel offsets.
            Me.graphics.DrawString("RSSI:" & Me("_propiedad_RSSI"), fuente_texto, brush_texto, _
                                    CSng(Me.ClientRectangle.Width \ 2 - Me.graphics.MeasureString("RSSI:" & Me("_propiedad_RSSI"), fuente_texto).Width \ 2), Me.ClientRectangle.Height \ 2 - altura_del_texto \ 2 + imagen_usar.Height + 3)

            fuente_texto.Dispose()

        End If

        'Si esta seleccionada, la marco
        If Me.Selected Then
            ' A dashed 1 px frame marks the selected control. Using Width - 1 and Height - 1 keeps
            ' its right and bottom edges inside the client area.
            Dim pen_borde_seleccionado As New Pen(Color.Black)
            pen_borde_seleccionado.DashStyle = Drawing2D.DashStyle.Dash
            Me.graphics.DrawRectangle(pen_borde_seleccionado, Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.Width - 1, Me.Height - 1)
            pen_borde_seleccionado.Dispose()

            ' These are four 5x5 corner handles. This branch runs only while Selected is True, so
            ' every handle is filled black.
            Me.graphics.FillRectangle(If(Me.Selected, Brushes.Black, Brushes.Transparent), 0, 0, 5, 5)
            Me.graphics.FillRectangle(If(Me.Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, 0, 5, 5)
            Me.graphics.FillRectangle(If(Me.Selected, Brushes.Black, Brushes.Transparent), 0, Me.ClientRectangle.Height - 5, 5, 5)
            Me.graphics.FillRectangle(If(Me.Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, Me.ClientRectangle.Height - 5, 5, 5)
        End If

    End Sub

End Class

''' <summary>
''' Declares no members, so it converts values exactly as StringConverter does.
''' </summary>
Public Class ComboAlineacionTexto
    Inherits StringConverter
End Class

Public Class ComboOrientacionNivel
    Inherits StringConverter
End Class

Public Class ComboOrientacionTiposPeriodosReles
    Inherits StringConverter
End Class

Public Class ComboTags
    Inherits StringConverter
End Class

Public Class ComboVistas
    Inherits StringConverter
End Class
Public Class ComboSalidas
    Inherits StringConverter
End Class

Public Class ComboCondiciones
    Inherits StringConverter
End Class

Public Class ComboColorear
    Inherits StringConverter
End Class

Public Class ComboColorearSinOriginal
    Inherits StringConverter
End Class

''' <summary>
''' Lookup returns the key unchanged, so the displayed name is exactly the key passed in.
''' </summary>
Public Class Nombre
    Inherits DisplayNameAttribute

    Public Sub New(ByVal key As String)
        MyBase.New(Lookup(key))
    End Sub

    Private Shared Function Lookup(ByVal key As String) As String
        Return key
    End Function
End Class

''' <summary>
''' Lookup returns the key unchanged, so the description text is exactly the key passed in.
''' </summary>
Public Class Descripcion
    Inherits DescriptionAttribute

    Public Sub New(ByVal key As String)
        MyBase.New(Lookup(key))
    End Sub

    Private Shared Function Lookup(ByVal key As String) As String
        Return key
    End Function
End Class
