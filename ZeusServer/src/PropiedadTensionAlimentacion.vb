''' <summary>
''' Display element for the supply voltage. The main tag and up to three state tags each hold a key
''' in m_valor, so the set of keys there follows the tags currently assigned.
''' </summary>
Public Class PropiedadTensionAlimentacion
    Inherits TransPicBox

#Region "alias auxiliares"
    <System.ComponentModel.Category("aux")>
    Overrides Property Tag_ID() As String
        Get
            Return Me.m_Tag_ID
        End Get
        Set(value As String)
            ' The old key is dropped only when it is non-empty and actually changes. Assigning the
            ' same tag again keeps its current value instead of resetting it to 0.
            If Me.m_Tag_ID <> "" AndAlso Me.m_Tag_ID <> value AndAlso Me.m_valor.ContainsKey(Me.m_Tag_ID) Then
                Me.m_valor.Remove(Me.m_Tag_ID)
            End If

            Me.m_Tag_ID = value
            ' A state tag equal to the new main tag is cleared, so it follows the main tag.
            If Me.m_tag_ID_estado_1 = value Then Me.m_tag_ID_estado_1 = ""
            If Me.m_tag_ID_estado_2 = value Then Me.m_tag_ID_estado_2 = ""
            If Me.m_tag_ID_estado_3 = value Then Me.m_tag_ID_estado_3 = ""
            ' New tags start at 0, and an existing key keeps its value. An empty value is also
            ' added as a key.
            If Not m_valor.ContainsKey(value) Then
                Me.m_valor.Add(value, 0)
            End If
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado__inicial_color() As String
        Get
            ' Stored text uses the form Lang.Translate gives with 2, and the property shows the
            ' form it gives with -1. Replace works on substrings and runs over every entry in list
            ' order, so a word that sits inside a longer one can be rewritten first.
            Dim arreglo_retorno As String = Me.m_color_estado_inicial
            For Each posibleColor As String In PosiblesValoresColoreo
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, 2), Lang.Translate(posibleColor, -1))
            Next
            Return arreglo_retorno
        End Get
        Set(value As String)
            ' This is the inverse of the getter, so text written back is stored in the 2 form.
            ' Text that matches no entry is stored unchanged.
            Dim arreglo_retorno As String = value
            For Each posibleColor As String In PosiblesValoresColoreo
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, -1), Lang.Translate(posibleColor, 2))
            Next
            Me.m_color_estado_inicial = arreglo_retorno
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado__inicial_visible() As Boolean
        Get
            Return Me.m_visible_estado_inicial
        End Get
        Set(ByVal value As Boolean)
            Me.m_visible_estado_inicial = value
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_1_Tag_ID() As String
        Get
            ' An empty state tag means the state follows the main tag.
            Return If(Me.m_tag_ID_estado_1 = "", Me.m_Tag_ID, Me.m_tag_ID_estado_1)
        End Get
        Set(ByVal value As String)
            ' An empty value matches neither branch and is ignored, unless the main tag is empty
            ' too. So a state tag is cleared only by assigning the main tag. A state tag equal to
            ' the main tag never gets its own key, so changing that state tag later never removes
            ' the main tag's key.
            If value <> "" AndAlso Me.m_Tag_ID <> value AndAlso Me.m_tag_ID_estado_1 <> value Then
                ' The key of the previous state tag is released, unless another state tag still uses
                ' it, before the new one is registered.
                If Me.m_tag_ID_estado_1 <> "" AndAlso Me.m_tag_ID_estado_1 <> Me.m_tag_ID_estado_2 AndAlso Me.m_tag_ID_estado_1 <> Me.m_tag_ID_estado_3 AndAlso Me.m_valor.ContainsKey(Me.m_tag_ID_estado_1) Then
                    Me.m_valor.Remove(Me.m_tag_ID_estado_1)
                End If

                Me.m_tag_ID_estado_1 = value

                If Not m_valor.ContainsKey(value) Then
                    Me.m_valor.Add(value, 0)
                End If
            ElseIf Me.m_Tag_ID = value Then
                ' Clearing the state tag makes the getter fall back to the main tag.
                Me.m_tag_ID_estado_1 = ""
            End If
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_1_tipo_condicion() As String
        Get
            ' This uses the same stored/shown mapping as the colors, over the condition list.
            Dim arreglo_retorno As String = Me.m_condicion_estado_1
            For Each posibleColor As String In PosiblesValoresCondiciones
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, 2), Lang.Translate(posibleColor, -1))
            Next
            Return arreglo_retorno
        End Get
        Set(value As String)
            ' Condition text that matches no entry is stored as typed.
            Dim arreglo_retorno As String = value
            For Each posibleColor As String In PosiblesValoresCondiciones
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, -1), Lang.Translate(posibleColor, 2))
            Next
            Me.m_condicion_estado_1 = arreglo_retorno
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_1_valor_condicion() As Single
        Get
            Return Me.m_valor_condicion_estado_1
        End Get
        Set(ByVal value As Single)
            Me.m_valor_condicion_estado_1 = value
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_1_color() As String
        Get
            Dim arreglo_retorno As String = Me.m_color_estado_1
            For Each posibleColor As String In PosiblesValoresColoreo
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, 2), Lang.Translate(posibleColor, -1))
            Next
            Return arreglo_retorno
        End Get
        Set(value As String)
            Dim arreglo_retorno As String = value
            For Each posibleColor As String In PosiblesValoresColoreo
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, -1), Lang.Translate(posibleColor, 2))
            Next
            Me.m_color_estado_1 = arreglo_retorno
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_1_parpadeo() As Boolean
        Get
            Return Me.m_parpadeo_estado_1
        End Get
        Set(ByVal value As Boolean)
            Me.m_parpadeo_estado_1 = value
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_1_visible() As Boolean
        Get
            Return Me.m_visible_estado_1
        End Get
        Set(ByVal value As Boolean)
            Me.m_visible_estado_1 = value
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_2_Tag_ID() As String
        Get
            ' Same fallback to the main tag as estado_1_Tag_ID.
            Return If(Me.m_tag_ID_estado_2 = "", Me.m_Tag_ID, Me.m_tag_ID_estado_2)
        End Get
        Set(ByVal value As String)
            ' Same rules as estado_1_Tag_ID: empty is ignored, and the main tag clears the state
            ' tag.
            If value <> "" AndAlso Me.m_Tag_ID <> value AndAlso Me.m_tag_ID_estado_2 <> value Then
                If Me.m_tag_ID_estado_2 <> "" AndAlso Me.m_tag_ID_estado_2 <> Me.m_tag_ID_estado_1 AndAlso Me.m_tag_ID_estado_2 <> Me.m_tag_ID_estado_3 AndAlso Me.m_valor.ContainsKey(Me.m_tag_ID_estado_2) Then
                    Me.m_valor.Remove(Me.m_tag_ID_estado_2)
                End If

                Me.m_tag_ID_estado_2 = value

                If Not m_valor.ContainsKey(value) Then
                    Me.m_valor.Add(value, 0)
                End If
            ElseIf Me.m_Tag_ID = value Then
                Me.m_tag_ID_estado_2 = ""
            End If
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_2_tipo_condicion() As String
        Get
            ' Same stored/shown mapping as the colors, over the condition list.
            Dim arreglo_retorno As String = Me.m_condicion_estado_2
            For Each posibleColor As String In PosiblesValoresCondiciones
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, 2), Lang.Translate(posibleColor, -1))
            Next
            Return arreglo_retorno
        End Get
        Set(value As String)
            Dim arreglo_retorno As String = value
            For Each posibleColor As String In PosiblesValoresCondiciones
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, -1), Lang.Translate(posibleColor, 2))
            Next
            Me.m_condicion_estado_2 = arreglo_retorno
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_2_valor_condicion() As Single
        Get
            Return Me.m_valor_condicion_estado_2
        End Get
        Set(ByVal value As Single)
            Me.m_valor_condicion_estado_2 = value
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_2_color() As String
        Get
            Dim arreglo_retorno As String = Me.m_color_estado_2
            For Each posibleColor As String In PosiblesValoresColoreo
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, 2), Lang.Translate(posibleColor, -1))
            Next
            Return arreglo_retorno
        End Get
        Set(value As String)
            Dim arreglo_retorno As String = value
            For Each posibleColor As String In PosiblesValoresColoreo
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, -1), Lang.Translate(posibleColor, 2))
            Next
            Me.m_color_estado_2 = arreglo_retorno
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_2_parpadeo() As Boolean
        Get
            Return Me.m_parpadeo_estado_2
        End Get
        Set(ByVal value As Boolean)
            Me.m_parpadeo_estado_2 = value
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_2_visible() As Boolean
        Get
            Return Me.m_visible_estado_2
        End Get
        Set(ByVal value As Boolean)
            Me.m_visible_estado_2 = value
        End Set
    End Property


    <System.ComponentModel.Category("aux")>
    Overrides Property estado_3_Tag_ID() As String
        Get
            ' Same fallback to the main tag as estado_1_Tag_ID.
            Return If(Me.m_tag_ID_estado_3 = "", Me.m_Tag_ID, Me.m_tag_ID_estado_3)
        End Get
        Set(ByVal value As String)
            ' Same rules as estado_1_Tag_ID: empty is ignored, and the main tag clears the state
            ' tag.
            If value <> "" AndAlso Me.m_Tag_ID <> value AndAlso Me.m_tag_ID_estado_3 <> value Then
                If Me.m_tag_ID_estado_3 <> "" AndAlso Me.m_tag_ID_estado_3 <> Me.m_tag_ID_estado_1 AndAlso Me.m_tag_ID_estado_3 <> Me.m_tag_ID_estado_2 AndAlso Me.m_valor.ContainsKey(Me.m_tag_ID_estado_3) Then
                    Me.m_valor.Remove(Me.m_tag_ID_estado_3)
                End If

                Me.m_tag_ID_estado_3 = value

                If Not m_valor.ContainsKey(value) Then
                    Me.m_valor.Add(value, 0)
                End If
            ElseIf Me.m_Tag_ID = value Then
                Me.m_tag_ID_estado_3 = ""
            End If
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_3_tipo_condicion() As String
        Get
            ' Same stored/shown mapping as the colors, over the condition list.
            Dim arreglo_retorno As String = Me.m_condicion_estado_3
            For Each posibleColor As String In PosiblesValoresCondiciones
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, 2), Lang.Translate(posibleColor, -1))
            Next
            Return arreglo_retorno
        End Get
        Set(value As String)
            Dim arreglo_retorno As String = value
            For Each posibleColor As String In PosiblesValoresCondiciones
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, -1), Lang.Translate(posibleColor, 2))
            Next
            Me.m_condicion_estado_3 = arreglo_retorno
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_3_valor_condicion() As Single
        Get
            Return Me.m_valor_condicion_estado_3
        End Get
        Set(ByVal value As Single)
            Me.m_valor_condicion_estado_3 = value
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_3_color() As String
        Get
            Dim arreglo_retorno As String = Me.m_color_estado_3
            For Each posibleColor As String In PosiblesValoresColoreo
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, 2), Lang.Translate(posibleColor, -1))
            Next
            Return arreglo_retorno
        End Get
        Set(value As String)
            Dim arreglo_retorno As String = value
            For Each posibleColor As String In PosiblesValoresColoreo
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, -1), Lang.Translate(posibleColor, 2))
            Next
            Me.m_color_estado_3 = arreglo_retorno
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_3_parpadeo() As Boolean
        Get
            Return Me.m_parpadeo_estado_3
        End Get
        Set(ByVal value As Boolean)
            Me.m_parpadeo_estado_3 = value
        End Set
    End Property

    <System.ComponentModel.Category("aux")>
    Overrides Property estado_3_visible() As Boolean
        Get
            Return Me.m_visible_estado_3
        End Get
        Set(ByVal value As Boolean)
            Me.m_visible_estado_3 = value
        End Set
    End Property


    <System.ComponentModel.Category("aux")>
    Overrides Property angulo_rotacion() As Single
        Get
            Return Me.m_angulo_rotacion
        End Get
        Set(ByVal value As Single)
            Me.m_angulo_rotacion = value

        End Set
    End Property

#End Region

#Region "propiedades visibles"

    ''' <summary>
    ''' This field holds the stored form of the alignment. The alignment property converts it to and
    ''' from the shown form.
    ''' </summary>
    Public m_alineacion As String = "left"
    ''' <summary>
    ''' Default size used until a positive value is set.
    ''' </summary>
    Public m_tamaño_texto As Single = 10

    <System.ComponentModel.Category("General"),
     Nombre("tamaño texto"),
     Descripcion("El tamaño del texto.")>
    Public Property tamaño_texto As Single
        Get
            Return Me.m_tamaño_texto
        End Get
        Set(ByVal value As Single)
            ' Zero or negative sizes are ignored, and the previous size stays (10 by default).
            If value > 0 Then
                Me.m_tamaño_texto = value
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     Nombre("alineación texto"),
     System.ComponentModel.TypeConverter(GetType(ZeusServer.ComboAlineacionTexto)),
     Descripcion("La alineación del texto. Puede ser izquierda, derecha o centrado.")>
    Public Property alineacion As String
        Get
            ' Same substring mapping as the colors, over PosiblesValoresAlineacionTexto.
            Dim arreglo_retorno As String = m_alineacion
            For Each posibleColor As String In PosiblesValoresAlineacionTexto
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, 2), Lang.Translate(posibleColor, -1))
            Next
            Return arreglo_retorno
        End Get
        Set(ByVal value As String)
            ' Alignment text that matches no entry is stored as typed.
            Dim arreglo_retorno As String = value
            For Each posibleColor As String In PosiblesValoresAlineacionTexto
                arreglo_retorno = arreglo_retorno.Replace(Lang.Translate(posibleColor, -1), Lang.Translate(posibleColor, 2))
            Next
            m_alineacion = arreglo_retorno
        End Set
    End Property

    Public Sub New()
        color_fondo = Color.White
        ' Going through the property registers this fixed tag in m_valor with value 0. Assigning
        ' m_Tag_ID directly would leave it unregistered.
        Tag_ID = "_propiedad_tension_alimentacion"
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)

    End Sub

#End Region


End Class
