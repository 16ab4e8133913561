Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports ZeusServer.PictureBoxExtension
Partial Public Class PropiedadNombreEquipo
    Inherits TransPicBox


	Public m_texto As String = ""
	Public m_alineacion As String = "left"

	<Category("aux")>
	Public Overrides Property Tag_ID() As String
		Get
			Return m_Tag_ID
		End Get
		Set(ByVal value As String)
			' The old key is dropped only when it was set and differs from the new one, so
			' assigning the same tag again keeps its current value.
			If m_Tag_ID <> "" AndAlso m_Tag_ID <> value AndAlso m_valor.ContainsKey(m_Tag_ID) Then
				m_valor.Remove(m_Tag_ID)
			End If
			m_Tag_ID = value
			If m_tag_ID_estado_1 = value Then m_tag_ID_estado_1 = ""
			If m_tag_ID_estado_2 = value Then m_tag_ID_estado_2 = ""
			If m_tag_ID_estado_3 = value Then m_tag_ID_estado_3 = ""
			' Each tag in use needs an entry in m_valor; a new one starts at 0 and an existing one
			' keeps its value.
			If m_valor.ContainsKey(value) = False Then
				m_valor.Add(value, 0)
			End If
		End Set
	End Property

	<Category("aux")> _
	Public Overrides Property estado__inicial_color() As String
		Get
			' Values are stored in the form Lang.Translate(..., 2) gives and shown in the form
			' Lang.Translate(..., -1) gives; the getter and setter convert each way. Replace works
			' on substrings, so if one option's text lies inside another's, the order of
			' PosiblesValoresColoreo decides the result.
			Dim aux As String = m_color_estado_inicial
			For Each txt In TransPicBox.PosiblesValoresColoreo
				aux = aux.Replace(Lang.Translate(txt, 2), Lang.Translate(txt, -1))
			Next
			Return aux
		End Get
		Set(ByVal value As String)
			Dim aux As String = value
			For Each txt In TransPicBox.PosiblesValoresColoreo
				aux = aux.Replace(Lang.Translate(txt, -1), Lang.Translate(txt, 2))
			Next
			' OnPaint compares this stored value with fixed names such as "red" and "original", so
			' it must be in that form for the colour to apply.
			m_color_estado_inicial = aux
		End Set
	End Property

	<Category("aux")> _
	Public Overrides Property estado__inicial_visible() As Boolean
		Get
			Return m_visible_estado_inicial
		End Get
		Set(ByVal value As Boolean)
			m_visible_estado_inicial = value
		End Set
	End Property

	<Category("aux")> _
	Public Overrides Property estado_1_Tag_ID() As String
		Get
			' A state with no tag of its own follows the main tag.
			If m_tag_ID_estado_1 = "" Then Return m_Tag_ID
			Return m_tag_ID_estado_1
		End Get
		Set(ByVal value As String)
			' Empty values and the state's current tag are ignored. Naming the main tag clears the
			' override instead, so the state falls back to it and no second key is made.
			If value <> "" AndAlso m_Tag_ID <> value AndAlso m_tag_ID_estado_1 <> value Then
				' The previous override's key is removed before the new one is added, so its old
				' value is not left behind in m_valor.
				If (m_tag_ID_estado_1 <> "") AndAlso m_tag_ID_estado_1 <> m_tag_ID_estado_2 AndAlso m_tag_ID_estado_1 <> m_tag_ID_estado_3 AndAlso m_valor.ContainsKey(m_tag_ID_estado_1) Then m_valor.Remove(m_tag_ID_estado_1)
				m_tag_ID_estado_1 = value
				If m_valor.ContainsKey(value) = False Then m_valor.Add(value, 0)
			ElseIf m_Tag_ID = value Then
				m_tag_ID_estado_1 = ""
			End If
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_1_tipo_condicion() As String
		Get
			' Same two-way conversion as the colours, over PosiblesValoresCondiciones.
			Dim aux As String = m_condicion_estado_1
			For Each txt In TransPicBox.PosiblesValoresCondiciones
				aux = aux.Replace(Lang.Translate(txt, 2), Lang.Translate(txt, -1))
			Next

			Return aux
		End Get
		Set(ByVal value As String)
			Dim aux As String = value
			For Each txt In TransPicBox.PosiblesValoresCondiciones
				aux = aux.Replace(Lang.Translate(txt, -1), Lang.Translate(txt, 2))
			Next

			m_condicion_estado_1 = aux
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_1_valor_condicion() As Single
		Get
			Return m_valor_condicion_estado_1
		End Get
		Set(ByVal value As Single)
			m_valor_condicion_estado_1 = value
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_1_color() As String
		Get
			Dim aux As String = m_color_estado_1
			For Each txt In TransPicBox.PosiblesValoresColoreo
				aux = aux.Replace(Lang.Translate(txt, 2), Lang.Translate(txt, -1))
			Next
			Return aux
		End Get
		Set(ByVal value As String)
			Dim aux As String = value
			For Each txt In TransPicBox.PosiblesValoresColoreo
				aux = aux.Replace(Lang.Translate(txt, -1), Lang.Translate(txt, 2))
			Next
			m_color_estado_1 = aux
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_1_parpadeo() As Boolean
		Get
			Return m_parpadeo_estado_1
		End Get
		Set(ByVal value As Boolean)
			m_parpadeo_estado_1 = value
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_1_visible() As Boolean
		Get
			Return m_visible_estado_1
		End Get
		Set(ByVal value As Boolean)
			m_visible_estado_1 = value
		End Set
	End Property
	''' <summary>
	''' States 2 and 3 follow the same tag rules as state 1.
	''' </summary>
	<Category("aux")> _
	Public Overrides Property estado_2_Tag_ID() As String
		Get
			If m_tag_ID_estado_2 = "" Then Return m_Tag_ID
			Return m_tag_ID_estado_2
		End Get
		Set(ByVal value As String)
			If value <> "" AndAlso m_Tag_ID <> value AndAlso m_tag_ID_estado_2 <> value Then
				If (m_tag_ID_estado_2 <> "") AndAlso m_tag_ID_estado_2 <> m_tag_ID_estado_1 AndAlso m_tag_ID_estado_2 <> m_tag_ID_estado_3 AndAlso m_valor.ContainsKey(m_tag_ID_estado_2) Then m_valor.Remove(m_tag_ID_estado_2)
				m_tag_ID_estado_2 = value
				If m_valor.ContainsKey(value) = False Then m_valor.Add(value, 0)
			ElseIf m_Tag_ID = value Then
				m_tag_ID_estado_2 = ""
			End If
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_2_tipo_condicion() As String
		Get
			Dim aux As String = m_condicion_estado_2
			For Each txt In TransPicBox.PosiblesValoresCondiciones
				aux = aux.Replace(Lang.Translate(txt, 2), Lang.Translate(txt, -1))
			Next

			Return aux
		End Get
		Set(ByVal value As String)
			Dim aux As String = value
			For Each txt In TransPicBox.PosiblesValoresCondiciones
				aux = aux.Replace(Lang.Translate(txt, -1), Lang.Translate(txt, 2))
			Next

			m_condicion_estado_2 = aux
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_2_valor_condicion() As Single
		Get
			Return m_valor_condicion_estado_2
		End Get
		Set(ByVal value As Single)
			m_valor_condicion_estado_2 = value
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_2_color() As String
		Get
			Dim aux As String = m_color_estado_2
			For Each txt In TransPicBox.PosiblesValoresColoreo
				aux = aux.Replace(Lang.Translate(txt, 2), Lang.Translate(txt, -1))
			Next
			Return aux
		End Get
		Set(ByVal value As String)
			Dim aux As String = value
			For Each txt In TransPicBox.PosiblesValoresColoreo
				aux = aux.Replace(Lang.Translate(txt, -1), Lang.Translate(txt, 2))
			Next
			m_color_estado_2 = aux
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_2_parpadeo() As Boolean
		Get
			Return m_parpadeo_estado_2
		End Get
		Set(ByVal value As Boolean)
			m_parpadeo_estado_2 = value
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_2_visible() As Boolean
		Get
			Return m_visible_estado_2
		End Get
		Set(ByVal value As Boolean)
			m_visible_estado_2 = value
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_3_Tag_ID() As String
		Get
			If m_tag_ID_estado_3 = "" Then Return m_Tag_ID
			Return m_tag_ID_estado_3
		End Get
		Set(ByVal value As String)
			If value <> "" AndAlso m_Tag_ID <> value AndAlso m_tag_ID_estado_3 <> value Then
				If (m_tag_ID_estado_3 <> "") AndAlso m_tag_ID_estado_3 <> m_tag_ID_estado_1 AndAlso m_tag_ID_estado_3 <> m_tag_ID_estado_2 AndAlso m_valor.ContainsKey(m_tag_ID_estado_3) Then m_valor.Remove(m_tag_ID_estado_3)
				m_tag_ID_estado_3 = value
				If m_valor.ContainsKey(value) = False Then m_valor.Add(value, 0)
			ElseIf m_Tag_ID = value Then
				m_tag_ID_estado_3 = ""
			End If
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_3_tipo_condicion() As String
		Get
			Dim aux As String = m_condicion_estado_3
			For Each txt In TransPicBox.PosiblesValoresCondiciones
				aux = aux.Replace(Lang.Translate(txt, 2), Lang.Translate(txt, -1))
			Next

			Return aux
		End Get
		Set(ByVal value As String)
			Dim aux As String = value
			For Each txt In TransPicBox.PosiblesValoresCondiciones
				aux = aux.Replace(Lang.Translate(txt, -1), Lang.Translate(txt, 2))
			Next

			m_condicion_estado_3 = aux
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_3_valor_condicion() As Single
		Get
			Return m_valor_condicion_estado_3
		End Get
		Set(ByVal value As Single)
			m_valor_condicion_estado_3 = value
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_3_color() As String
		Get
			Dim aux As String = m_color_estado_3
			For Each txt In TransPicBox.PosiblesValoresColoreo
				aux = aux.Replace(Lang.Translate(txt, 2), Lang.Translate(txt, -1))
			Next
			Return aux
		End Get
		Set(ByVal value As String)
			Dim aux As String = value
			For Each txt In TransPicBox.PosiblesValoresColoreo
				aux = aux.Replace(Lang.Translate(txt, -1), Lang.Translate(txt, 2))
			Next
			m_color_estado_3 = aux
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_3_parpadeo() As Boolean
		Get
			Return m_parpadeo_estado_3
		End Get
		Set(ByVal value As Boolean)
			m_parpadeo_estado_3 = value
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property estado_3_visible() As Boolean
		Get
			Return m_visible_estado_3
		End Get
		Set(ByVal value As Boolean)
			m_visible_estado_3 = value
		End Set
	End Property
	<Category("aux")> _
	Public Overrides Property angulo_rotacion() As Single
		Get
			Return m_angulo_rotacion
		End Get
		Set(ByVal value As Single)
			m_angulo_rotacion = value
		End Set
	End Property


End Class
