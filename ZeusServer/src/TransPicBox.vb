Option Explicit On

Imports System.ComponentModel

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Timers

<Serializable()> Partial Public Class TransPicBox
    Inherits Panel


#Region "Declarations and datos"
    ''' <summary>
    ''' Holds only the Graphics of the paint in progress, and is valid only while OnPaint runs.
    ''' </summary>
    Protected graphics As Graphics



    ''' <summary>
    ''' Maps each tag ID this object watches to its latest value. The main tag and the three state
    ''' tags are added here by their setters.
    ''' </summary>
    Public m_valor As New Dictionary(Of String, Single)
    Public m_Image As Image
    Public m_Image_coloreada_verde As Image = Nothing
    Public m_Image_coloreada_rojo As Image = Nothing
    Public m_Image_coloreada_azul As Image = Nothing
    Public m_Image_coloreada_marron As Image = Nothing
    Public m_Image_coloreada_amarillo As Image = Nothing
    Public m_Image_coloreada_naranja As Image = Nothing
    Public m_Image_coloreada_grises As Image = Nothing
    Public m_Imagenes_coloreadas_customs As New Dictionary(Of String, Image)
    Public m_Image_original As Image

    Private m_temporizador_parpadeo As Timers.Timer

    Private animandoImagen As Boolean = False
    Private disposed As Boolean = False


    'Propiedades comunes a todos los objetos 

    Public m_dibujarme As Boolean = True

    Public m_Tag_ID As String = ""
    Public m_angulo_rotacion As Single = 0.0

    Private m_color_fondo As Color = Color.Transparent

    Public m_color_estado_inicial As String = "original"
    Public m_visible_estado_inicial As Boolean = True

    Public m_tag_ID_estado_1 As String = ""
    Public m_condicion_estado_1 As String = ""
    Public m_valor_condicion_estado_1 As Single = 0.0
    Public m_color_estado_1 As String = ""
    Public m_parpadeo_estado_1 As Boolean = False
    Public m_visible_estado_1 As Boolean = True

    Public m_tag_ID_estado_2 As String = ""
    Public m_condicion_estado_2 As String = ""
    Public m_valor_condicion_estado_2 As Single = 0.0
    Public m_color_estado_2 As String = ""
    Public m_parpadeo_estado_2 As Boolean = False
    Public m_visible_estado_2 As Boolean = True

    Public m_tag_ID_estado_3 As String = ""
    Public m_condicion_estado_3 As String = ""
    Public m_valor_condicion_estado_3 As Single = 0.0
    Public m_color_estado_3 As String = ""
    Public m_parpadeo_estado_3 As Boolean = False
    Public m_visible_estado_3 As Boolean = True

    ''' <summary>
    ''' Colour names offered to the user. The property setters translate the chosen name back to the
    ''' form that devolver_imagen_coloreada matches.
    ''' </summary>
    Public Shared PosiblesValoresColoreo() As String = {"original", "rojo", "azul", "verde", "marron", "amarillo", "naranja", "grises", "blanco"}
    Public Shared PosiblesValoresAlineacionTexto() As String = {"izquierda", "centro", "derecha"}
    Public Shared PosiblesValoresOrientacionNivel() As String = {"vertical", "horizontal"}
    Public Shared PosiblesValoresTiposPeriodosReles() As String = {"misma salida", "salidas consecutivas"}

    Public Shared PosiblesValoresCondiciones() As String = {"menor que", "mayor que", "menor o igual que", "mayor o igual que", "igual"}


#End Region

#Region "Funciones De objeto"

    <Category("General"),
    Nombre("Tag ID"),
    Descripcion("El identificador de tag asociado al valor representado. Puede escribir un tag nuevo o seleccionar uno de los previamente creados."),
    TypeConverter(GetType(ComboTags))>
    Public Overridable Property Tag_ID() As String
        Get
            Return m_Tag_ID
        End Get
        Set(value As String)
            ' Assigning the current tag again changes nothing. A new tag replaces the old key in
            ' m_valor and starts at 0 until a value arrives.
            If value <> "" AndAlso Not m_Tag_ID = value Then
                If m_Tag_ID <> "" Then
                    If m_valor.ContainsKey(m_Tag_ID) Then m_valor.Remove(m_Tag_ID)
                End If
                m_Tag_ID = value
                If m_tag_ID_estado_1 = value Then m_tag_ID_estado_1 = ""
                If m_tag_ID_estado_2 = value Then m_tag_ID_estado_2 = ""
                If m_tag_ID_estado_3 = value Then m_tag_ID_estado_3 = ""
                If Not m_valor.ContainsKey(value) Then m_valor.Add(value, 0)
            ElseIf value = "" Then
                m_Tag_ID = ""
            End If
        End Set
    End Property

    <Category("General"),
       Nombre("ángulo de rotación"),
        Descripcion("El ángulo de rotación para girar el objeto. Puede ser positivo o negativo.")>
    Public Overridable Property angulo_rotacion() As Single
        Get
            Return m_angulo_rotacion
        End Get
        Set(ByVal value As Single)
            m_angulo_rotacion = value
        End Set
    End Property

    <Category("General"),
        Nombre("ancho")>
    Public Overridable Property ancho() As Integer
        Get
            Return Me.Width
        End Get
        Set(ByVal value As Integer)
            ' Sizes are clamped to at least 10 pixels, so setting 4 gives 10.
            Me.Width = If(value >= 10, value, 10)
        End Set
    End Property

    <Category("General"),
        Nombre("alto")>
    Public Overridable Property alto() As Integer
        Get
            Return Me.Height
        End Get
        Set(ByVal value As Integer)
            Me.Height = If(value >= 10, value, 10)
        End Set
    End Property

    <Category("General"),
        Nombre("posición x")>
    Public Property posicion_x() As Integer
        Get
            Return Me.Left
        End Get
        Set(ByVal value As Integer)
            Me.Left = value
        End Set
    End Property

    <Category("General"),
        Nombre("posición y")>
    Public Property posicion_y() As Integer
        Get
            Return Me.Top
        End Get
        Set(ByVal value As Integer)
            Me.Top = value
        End Set
    End Property

    Public Property color_fondo() As Color
        Get
            Return m_color_fondo
        End Get
        Set(ByVal value As Color)
            m_color_fondo = value
        End Set
    End Property


    <Category("General"),
     Nombre("estado inicial color"),
         Descripcion("El color que tiene el objeto inicialmente."),
         TypeConverter(GetType(ComboColorear))>
    Public Overridable Property estado__inicial_color() As String
        Get
            Dim resultado As String = m_color_estado_inicial
            For Each valor_posible As String In PosiblesValoresColoreo
                ' Stored text is turned into display text for each known value, and the setter
                ' does the reverse. The field therefore keeps one form whatever the interface
                ' language. For a colour to take effect, that stored form must be one of the
                ' literals matched in devolver_imagen_coloreada.
                resultado = resultado.Replace(Lang.Translate(valor_posible, 2), Lang.Translate(valor_posible, -1))
            Next
            Return resultado
        End Get
        Set(ByVal value As String)
            Dim nuevo_valor As String = value
            For Each valor_posible As String In PosiblesValoresColoreo
                nuevo_valor = nuevo_valor.Replace(Lang.Translate(valor_posible, -1), Lang.Translate(valor_posible, 2))
            Next
            m_color_estado_inicial = nuevo_valor
        End Set
    End Property

    <Category("General"),
     Nombre("estado inicial visible"),
    Descripcion("Indica si el objeto es visible o no inicialmente.")>
    Public Overridable Property estado__inicial_visible() As Boolean
        Get
            Return m_visible_estado_inicial
        End Get
        Set(ByVal value As Boolean)
            m_visible_estado_inicial = value
        End Set
    End Property

    <Category("General"),
     Nombre("estado 1 tag ID"),
     Descripcion("El identificador de tag asociado a esta condición. Puede escribir un tag nuevo o seleccionar uno de los previamente creados."),
     TypeConverter(GetType(ComboTags))>
    Public Overridable Property estado_1_Tag_ID() As String
        Get
            ' An empty per-state tag means the state follows the main Tag_ID. Setting the main tag
            ' here stores "" for the same reason.
            If m_tag_ID_estado_1 = "" Then Return m_Tag_ID
            Return m_tag_ID_estado_1
        End Get
        Set(value As String)
            ' A new state tag is registered in m_valor with 0 and the previous one is removed,
            ' unless another state tag still uses it. A value equal to the main tag is not stored
            ' separately.
            If value <> "" AndAlso Not m_Tag_ID = value AndAlso Not m_tag_ID_estado_1 = value Then
                If m_tag_ID_estado_1 <> "" AndAlso m_tag_ID_estado_1 <> m_tag_ID_estado_2 AndAlso m_tag_ID_estado_1 <> m_tag_ID_estado_3 Then
                    If m_valor.ContainsKey(m_tag_ID_estado_1) Then m_valor.Remove(m_tag_ID_estado_1)
                End If
                m_tag_ID_estado_1 = value
                If Not m_valor.ContainsKey(value) Then m_valor.Add(value, 0)
            ElseIf m_Tag_ID = value Or value = "" Then
                m_tag_ID_estado_1 = ""
            End If
        End Set
    End Property


    <Category("General"),
     Nombre("estado 1 condición"),
      Descripcion("La condición para el estado 1, puede ser menor, mayor, igual al valor indicado en la propiedad 'valor condición estado 1'."),
      TypeConverter(GetType(ComboCondiciones))>
    Public Overridable Property estado_1_tipo_condicion() As String
        Get
            Dim resultado As String = m_condicion_estado_1
            ' Same translation as for colours. The stored form must match the literals in
            ' estado_actual.
            For Each valor_posible As String In PosiblesValoresCondiciones
                resultado = resultado.Replace(Lang.Translate(valor_posible, 2), Lang.Translate(valor_posible, -1))
            Next
            Return resultado
        End Get
        Set(ByVal value As String)
            Dim nuevo_valor As String = value
            For Each valor_posible As String In PosiblesValoresCondiciones
                nuevo_valor = nuevo_valor.Replace(Lang.Translate(valor_posible, -1), Lang.Translate(valor_posible, 2))
            Next
            m_condicion_estado_1 = nuevo_valor
        End Set
    End Property

    <Category("General"),
     Nombre("estado 1 valor condición"),
    Descripcion("El valor para que se de la condición del estado 1.")>
    Public Overridable Property estado_1_valor_condicion() As Single
        Get
            Return m_valor_condicion_estado_1
        End Get
        Set(ByVal value As Single)
            m_valor_condicion_estado_1 = value
        End Set
    End Property

    <Category("General"),
     Nombre("estado 1 color"),
     TypeConverter(GetType(ComboColorear)),
    Descripcion("El color que tendrá el objeto en el estado 1.")>
    Public Overridable Property estado_1_color() As String
        Get
            Dim resultado As String = m_color_estado_1
            For Each valor_posible As String In PosiblesValoresColoreo
                resultado = resultado.Replace(Lang.Translate(valor_posible, 2), Lang.Translate(valor_posible, -1))
            Next
            Return resultado
        End Get
        Set(ByVal value As String)
            Dim nuevo_valor As String = value
            For Each valor_posible As String In PosiblesValoresColoreo
                nuevo_valor = nuevo_valor.Replace(Lang.Translate(valor_posible, -1), Lang.Translate(valor_posible, 2))
            Next
            m_color_estado_1 = nuevo_valor
        End Set
    End Property


    <Category("General"),
     Nombre("estado 1 parpadeo"),
    Descripcion("Indica si el objeto parpadeará en el estado 1.")>
    Public Overridable Property estado_1_parpadeo() As Boolean
        Get
            Return m_parpadeo_estado_1
        End Get
        Set(ByVal value As Boolean)
            m_parpadeo_estado_1 = value
        End Set
    End Property

    <Category("General"),
     Nombre("estado 1 visible"),
    Descripcion("Indica si el objeto será visible en el estado 1.")>
    Public Overridable Property estado_1_visible() As Boolean
        Get
            Return m_visible_estado_1
        End Get
        Set(ByVal value As Boolean)
            m_visible_estado_1 = value
        End Set
    End Property


    <Category("General"),
     Nombre("estado 2 tag ID"),
    Descripcion("El identificador de tag asociado a esta condición. Puede escribir un tag nuevo o seleccionar uno de los previamente creados."),
    TypeConverter(GetType(ComboTags))>
    Public Overridable Property estado_2_Tag_ID() As String
        Get
            If m_tag_ID_estado_2 = "" Then Return m_Tag_ID
            Return m_tag_ID_estado_2
        End Get
        Set(value As String)
            If value <> "" AndAlso Not m_Tag_ID = value AndAlso Not m_tag_ID_estado_2 = value Then
                If m_tag_ID_estado_2 <> "" AndAlso m_tag_ID_estado_2 <> m_tag_ID_estado_1 AndAlso m_tag_ID_estado_2 <> m_tag_ID_estado_3 Then
                    If m_valor.ContainsKey(m_tag_ID_estado_2) Then m_valor.Remove(m_tag_ID_estado_2)
                End If
                m_tag_ID_estado_2 = value
                If Not m_valor.ContainsKey(value) Then m_valor.Add(value, 0)
            ElseIf m_Tag_ID = value Or value = "" Then
                m_tag_ID_estado_2 = ""
            End If
        End Set
    End Property


    <Category("General"),
     Nombre("estado 2 condición"),
      Descripcion("La condición para el estado 2, puede ser menor, mayor, igual al valor indicado en la propiedad 'valor condición estado 2'."),
      TypeConverter(GetType(ComboCondiciones))>
    Public Overridable Property estado_2_tipo_condicion() As String
        Get
            Dim resultado As String = m_condicion_estado_2
            For Each valor_posible As String In PosiblesValoresCondiciones
                resultado = resultado.Replace(Lang.Translate(valor_posible, 2), Lang.Translate(valor_posible, -1))
            Next
            Return resultado
        End Get
        Set(ByVal value As String)
            Dim nuevo_valor As String = value
            For Each valor_posible As String In PosiblesValoresCondiciones
                nuevo_valor = nuevo_valor.Replace(Lang.Translate(valor_posible, -1), Lang.Translate(valor_posible, 2))
            Next
            m_condicion_estado_2 = nuevo_valor
        End Set
    End Property

    <Category("General"),
     Nombre("estado 2 valor condición"),
    Descripcion("El valor para que se de la condición del estado 2.")>
    Public Overridable Property estado_2_valor_condicion() As Single
        Get
            Return m_valor_condicion_estado_2
        End Get
        Set(ByVal value As Single)
            m_valor_condicion_estado_2 = value
        End Set
    End Property

    <Category("General"),
     Nombre("estado 2 color"),
    Descripcion("El color que tendrá el objeto en el estado 2."),
     TypeConverter(GetType(ComboColorear))>
    Public Overridable Property estado_2_color() As String
        Get
            Dim resultado As String = m_color_estado_2
            For Each valor_posible As String In PosiblesValoresColoreo
                resultado = resultado.Replace(Lang.Translate(valor_posible, 2), Lang.Translate(valor_posible, -1))
            Next
            Return resultado
        End Get
        Set(ByVal value As String)
            Dim nuevo_valor As String = value
            For Each valor_posible As String In PosiblesValoresColoreo
                nuevo_valor = nuevo_valor.Replace(Lang.Translate(valor_posible, -1), Lang.Translate(valor_posible, 2))
            Next
            m_color_estado_2 = nuevo_valor
        End Set
    End Property


    <Category("General"),
     Nombre("estado 2 parpadeo"),
    Descripcion("Indica si el objeto parpadeará en el estado 2.")>
    Public Overridable Property estado_2_parpadeo() As Boolean
        Get
            Return m_parpadeo_estado_2
        End Get
        Set(ByVal value As Boolean)
            m_parpadeo_estado_2 = value
        End Set
    End Property

    <Category("General"),
     Nombre("estado 2 visible"),
    Descripcion("Indica si el objeto será visible en el estado 2.")>
    Public Overridable Property estado_2_visible() As Boolean
        Get
            Return m_visible_estado_2
        End Get
        Set(ByVal value As Boolean)
            m_visible_estado_2 = value
        End Set
    End Property


    <Category("General"),
     Nombre("estado 3 tag ID"),
    Descripcion("El identificador de tag asociado a esta condición. Puede escribir un tag nuevo o seleccionar uno de los previamente creados."),
     TypeConverter(GetType(ComboTags))>
    Public Overridable Property estado_3_Tag_ID() As String
        Get
            If m_tag_ID_estado_3 = "" Then Return m_Tag_ID
            Return m_tag_ID_estado_3
        End Get
        Set(value As String)
            If value <> "" AndAlso Not m_Tag_ID = value AndAlso Not m_tag_ID_estado_3 = value Then
                If m_tag_ID_estado_3 <> "" AndAlso m_tag_ID_estado_3 <> m_tag_ID_estado_1 AndAlso m_tag_ID_estado_3 <> m_tag_ID_estado_2 Then
                    If m_valor.ContainsKey(m_tag_ID_estado_3) Then m_valor.Remove(m_tag_ID_estado_3)
                End If
                m_tag_ID_estado_3 = value
                If Not m_valor.ContainsKey(value) Then m_valor.Add(value, 0)
            ElseIf m_Tag_ID = value Or value = "" Then
                m_tag_ID_estado_3 = ""
            End If
        End Set
    End Property


    <Category("General"),
     Nombre("estado 3 condición"),
      Descripcion("La condición para el estado 3, puede ser menor, mayor, igual al valor indicado en la propiedad 'valor condición estado 3'."),
      TypeConverter(GetType(ComboCondiciones))>
    Public Overridable Property estado_3_tipo_condicion() As String
        Get
            Dim resultado As String = m_condicion_estado_3
            For Each valor_posible As String In PosiblesValoresCondiciones
                resultado = resultado.Replace(Lang.Translate(valor_posible, 2), Lang.Translate(valor_posible, -1))
            Next
            Return resultado
        End Get
        Set(ByVal value As String)
            Dim nuevo_valor As String = value
            For Each valor_posible As String In PosiblesValoresCondiciones
                nuevo_valor = nuevo_valor.Replace(Lang.Translate(valor_posible, -1), Lang.Translate(valor_posible, 2))
            Next
            m_condicion_estado_3 = nuevo_valor
        End Set
    End Property

    <Category("General"),
     Nombre("estado 3 valor condición"),
    Descripcion("El valor para que se de la condición del estado 3.")>
    Public Overridable Property estado_3_valor_condicion() As Single
        Get
            Return m_valor_condicion_estado_3
        End Get
        Set(ByVal value As Single)
            m_valor_condicion_estado_3 = value
        End Set
    End Property
    <Category("General"),
     Nombre("estado 3 color"),
    Descripcion("El color que tendrá el objeto en el estado 3."),
     TypeConverter(GetType(ComboColorear))>
    Public Overridable Property estado_3_color() As String
        Get
            Dim resultado As String = m_color_estado_3
            For Each valor_posible As String In PosiblesValoresColoreo
                resultado = resultado.Replace(Lang.Translate(valor_posible, 2), Lang.Translate(valor_posible, -1))
            Next
            Return resultado
        End Get
        Set(ByVal value As String)
            Dim nuevo_valor As String = value
            For Each valor_posible As String In PosiblesValoresColoreo
                nuevo_valor = nuevo_valor.Replace(Lang.Translate(valor_posible, -1), Lang.Translate(valor_posible, 2))
            Next
            m_color_estado_3 = nuevo_valor
        End Set
    End Property

    <Category("General"),
     Nombre("estado 3 parpadeo"),
    Descripcion("Indica si el objeto parpadeará en el estado 3.")>
    Public Overridable Property estado_3_parpadeo() As Boolean
        Get
            Return m_parpadeo_estado_3
        End Get
        Set(ByVal value As Boolean)
            m_parpadeo_estado_3 = value
        End Set
    End Property

    <Category("General"),
     Nombre("estado 3 visible"),
    Descripcion("Indica si el objeto será visible en el estado 3.")>
    Public Overridable Property estado_3_visible() As Boolean
        Get
            Return m_visible_estado_3
        End Get
        Set(ByVal value As Boolean)
            m_visible_estado_3 = value
        End Set
    End Property

    Private m_Selected As Boolean = False

    Public Property Selected() As Boolean
        Set(ByVal value As Boolean)
            If Not value = m_Selected Then
                m_Selected = value

                ' Location is in parent coordinates, so this rectangle is the control's area on
                ' the parent. Invalidating it there also repaints the background under the
                ' selection frame.
                Dim rectangulo As New Rectangle
                rectangulo.X = Location.X
                rectangulo.Y = Location.Y
                rectangulo.Width = Width
                rectangulo.Height = Height
                If Parent IsNot Nothing Then
                    Parent.Invalidate(rectangulo)
                End If
            End If
        End Set
        Get
            Return m_Selected
        End Get
    End Property

    Public Property Dibujarme() As Boolean
        Set(ByVal value As Boolean)
            If Not value = m_dibujarme Then
                m_dibujarme = value
                ' Hiding and showing again makes the parent redraw the area behind this
                ' transparent control before it is painted on top.
                Me.Visible = False
                Me.Visible = True
            End If
        End Set
        Get
            Return m_dibujarme
        End Get
    End Property


    ''' <summary>
    ''' Default property, so Me(tagId) in estado_actual reads from here. An empty or unknown tag
    ''' reads as 0, so a condition such as "less than 5" on a tag that never got a value already
    ''' matches.
    ''' </summary>
    Default Public Property Valor(ByVal tagid As String) As Single
        Get
            If tagid <> "" AndAlso m_valor.ContainsKey(tagid) Then
                Return m_valor(tagid)
            End If
            Return 0
        End Get
        Set(value As Single)
            If m_valor.ContainsKey(tagid) Then
                m_valor(tagid) = value
            Else
                m_valor.Add(tagid, value)
            End If
        End Set
    End Property


    Public Sub New()
        ' SupportsTransparentBackColor is required before a BackColor with zero alpha can be
        ' assigned; Windows Forms rejects it otherwise.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint, True)

        Me.BackColor = Color.FromArgb(0, 0, 0, 0)

        ' A 1000 ms period gives one second shown and one second hidden while a blinking state is
        ' active.
        m_temporizador_parpadeo = New Timers.Timer(1000)
        ' Without a synchronizing object, Elapsed runs on a pool thread. The handler changes
        ' Visible, which has to happen on the control's own thread.
        m_temporizador_parpadeo.SynchronizingObject = Me
        AddHandler m_temporizador_parpadeo.Elapsed, AddressOf mostrar_parpadeo
        ' Enabled from construction, so blinking follows the state with no separate start call.
        m_temporizador_parpadeo.Enabled = True


    End Sub

#End Region


#Region "Animacion"
    Sub AnimateImage()
        ImageAnimator.Animate(m_Image, New EventHandler(AddressOf Me.OnFrameChanged))
        animandoImagen = True
    End Sub

    Private Sub OnFrameChanged(ByVal o As Object, ByVal e As EventArgs)
        'Forzamos un repintado del formulario
        '(Invalidate invoca a los métodos de pintado).
        Invalidate()
    End Sub

#End Region

#Region "GDI"


    Private Sub mostrar_parpadeo(sender As Object, e As ElapsedEventArgs)
        If estoy_parpadeando() Then
            If Dibujarme Then
                Dibujarme = False
            Else
                Dibujarme = True
            End If
        Else
            ' Drawing is forced back on when the state stops blinking, so the object cannot stay
            ' hidden in the off phase.
            Dibujarme = True
        End If
    End Sub

    ''' <summary>
    ''' Left empty so the parent stays visible through the control. The fill in OnPaint uses
    ''' color_fondo instead.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Any exception skips only the failing statement and painting goes on with the next one.
        On Error Resume Next
        graphics = e.Graphics
        graphics.InterpolationMode = InterpolationMode.HighQualityBilinear

        ' Hidden states and the off phase of a blink skip both background and image, but selection
        ' handles are still drawn below.
        If estoy_visible() AndAlso Me.Dibujarme Then

            'Obtenemos el número de fotogramas del gif
            Dim fd As New Imaging.FrameDimension(m_Image.FrameDimensionsList(0))
            'Si el gif no está siendo animado y la imagen tiene más de 
            'un fotograma, empezamos la animación del gif.
            If (Not (animandoImagen) And m_Image.GetFrameCount(fd) > 1) Then
                AnimateImage()
            End If

            Dim BackColorinho As SolidBrush = New SolidBrush(Me.color_fondo)
            ' Inset by one pixel on each side. On a 100x50 control the fill covers 98x48 starting
            ' at (1,1).
            graphics.FillRectangle(BackColorinho, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
            BackColorinho.Dispose()

            ' Animated images are drawn as they are, without tint or rotation.
            If (animandoImagen) Then
                ImageAnimator.UpdateFrames()
                graphics.DrawImage(m_Image, 0, 0, Me.Width, Me.Height)
            Else
                Dim colorCualSea = "original"
                Select Case Me.estado_actual
                    Case 0 'si no esta en ningun estado
                        colorCualSea = m_color_estado_inicial
                    Case 1
                        colorCualSea = Me.m_color_estado_1
                    Case 2
                        colorCualSea = Me.m_color_estado_2
                    Case 3
                        colorCualSea = Me.m_color_estado_3
                End Select
                ' m_Image is replaced on every paint by the tinted version, so it holds the last
                ' image shown rather than the loaded picture. Tinting always starts from
                ' m_Image_original.
                m_Image = Me.devolver_imagen_coloreada(colorCualSea)

                ' The copy matters because with angle 0 RotateImage returns m_Image itself.
                ' Disposing that directly would destroy the cached tinted image.
                Dim imagenrotada As Bitmap = RotateImage(Me.m_Image, Me.m_angulo_rotacion)
                Dim imagentemp As New Bitmap(imagenrotada)
                ' The rotated bounding box is stretched back into the control. A 100x50 image
                ' turned 90° becomes a 50x100 bitmap, which is then squeezed into the 100x50
                ' panel.
                graphics.DrawImage(imagentemp, 0, 0, Me.Width, Me.Height)
                imagentemp.Dispose()
                If imagenrotada IsNot Me.m_Image Then imagenrotada.Dispose()
            End If
        End If
        If m_Selected Then
            ' draw selection gizmos
            Dim dashed As New Pen(Color.Black)
            dashed.DashStyle = Drawing2D.DashStyle.Dash
            ' Width and height are reduced by 1 so the right and bottom edges of the frame fall
            ' inside the client area.
            graphics.DrawRectangle(dashed, ClientRectangle.X, ClientRectangle.Y, ClientRectangle.Width - 1, ClientRectangle.Height - 1)
            dashed.Dispose()

            ' 4 corners
            graphics.FillRectangle(If(m_Selected, Brushes.Black, Brushes.Transparent), 0, 0, 5, 5)
            ' Handles are 5x5 squares inset by their own size from the right and bottom. On a
            ' 100-pixel-wide control they start at x=95.
            graphics.FillRectangle(If(m_Selected, Brushes.Black, Brushes.Transparent), ClientRectangle.Width - 5, 0, 5, 5)
            graphics.FillRectangle(If(m_Selected, Brushes.Black, Brushes.Transparent), 0, ClientRectangle.Height - 5, 5, 5)
            graphics.FillRectangle(If(m_Selected, Brushes.Black, Brushes.Transparent), ClientRectangle.Width - 5, ClientRectangle.Height - 5, 5, 5)
        End If


    End Sub

    Shared Function RotateImage(ByVal image As Image, ByVal angle As Single) As Bitmap
        ' With angle 0 the input comes back unchanged. A null image then returns Nothing rather
        ' than throwing, because this check comes first.
        If angle = 0 Then Return image
        If image Is Nothing Then
            Throw New ArgumentNullException("image")
        End If

        ' Calcular el ángulo en radianes
        Dim theta As Double = angle * Math.PI / 180.0

        Dim locked_theta As Double = theta

        ' Ajustar el theta a la parte positiva
        While locked_theta < 0.0
            locked_theta += 2 * Math.PI
        End While

        ' Calcular las dimensiones de la caja que encierra la mitad
        ' superior derecha de la imagen
        Dim new_width As Double
        Dim new_height As Double
        Dim quad_1_width As Double
        Dim quad_1_height As Double
        Dim quad_2_width As Double
        Dim quad_2_height As Double

        ' The first and third quadrants use the same cos/sin products, and the second and fourth
        ' swap them. That keeps every width and height positive.
        If locked_theta >= 0 AndAlso locked_theta < Math.PI / 2.0 OrElse locked_theta >= Math.PI AndAlso locked_theta < 3.0 * Math.PI / 2.0 Then
            quad_1_width = Math.Abs(Math.Cos(locked_theta)) * image.Width
            quad_1_height = Math.Abs(Math.Sin(locked_theta)) * image.Width

            quad_2_width = Math.Abs(Math.Cos(locked_theta)) * image.Height
            quad_2_height = Math.Abs(Math.Sin(locked_theta)) * image.Height
        Else
            quad_1_width = Math.Abs(Math.Sin(locked_theta)) * image.Height
            quad_1_height = Math.Abs(Math.Cos(locked_theta)) * image.Height

            quad_2_width = Math.Abs(Math.Sin(locked_theta)) * image.Width
            quad_2_height = Math.Abs(Math.Cos(locked_theta)) * image.Width
        End If
        ' This is the size of the rotated bounding box. For a 100x50 image at 30° (cos 0.866, sin
        ' 0.5), the width is 86.6 + 25 = 111.6 and the height is 43.3 + 50 = 93.3, which become
        ' 112x94.
        new_width = quad_1_width + quad_2_height
        new_height = quad_2_width + quad_1_height

        ' Crear bitmap para contener la imagen girada.
        Dim result_width As Integer = CInt(Math.Ceiling(new_width))
        Dim result_height As Integer = CInt(Math.Ceiling(new_height))
        ' A new Bitmap starts fully transparent, so the corners outside the rotated image stay
        ' see-through.
        Dim result_bmp As New Bitmap(result_width, result_height)

        ' Crear el objeto gráfico a partir del bitmap.
        Using gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(result_bmp)
            ' Para dibujar la imagen moveremos el sistema de coordenadas del punto de
            ' referencia primario al origen.
            '   1. Mover el punto de referencia a la esquina de la caja que encierra
            '      a la imagen original.
            '   2. Mover los puntos de referencia al centro del bitmap resultante (result_bmp)

            Dim corners As Point()
            ' The three points are the destinations of the source's upper-left, upper-right and
            ' lower-left corners. DrawImage derives the fourth point from them. The coordinates
            ' are converted to whole pixels when each Point is built.
            If locked_theta >= 0.0 AndAlso locked_theta < Math.PI / 2.0 Then
                corners = {
                    New Point(quad_2_height, 0),
                    New Point(result_width, quad_1_height),
                    New Point(0, quad_2_width)
                }

            ElseIf locked_theta >= Math.PI / 2.0 AndAlso locked_theta < Math.PI Then
                corners = {
                    New Point(result_width, quad_1_height),
                    New Point(quad_1_width, result_height),
                    New Point(quad_2_height, 0)
                }

            ElseIf locked_theta >= Math.PI AndAlso locked_theta < 3.0 * Math.PI / 2.0 Then
                corners = {
                    New Point(quad_1_width, result_height),
                    New Point(0, quad_2_width),
                    New Point(result_width, quad_1_height)
                }

            Else
                corners = {
                    New Point(0, quad_2_width),
                    New Point(quad_2_height, 0),
                    New Point(quad_1_width, result_height)
                }

            End If

            gr.DrawImage(image, corners)
        End Using

        ' Return the result.
        Return result_bmp
    End Function

    ''' <summary>
    ''' WS_EX_TRANSPARENT makes the window paint after the siblings beneath it, so they show through
    ''' the undrawn pixels.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' WS_EX_TRANSPARENT
            cp.ExStyle = cp.ExStyle Or 32
            Return cp
        End Get
    End Property

#End Region
#Region "Colorear"

    Public Shared Function colorear_imagen(ByRef imagen As Image, ByVal tipo_modificacion As String) As Image
        Dim hexColor As Color
        Dim bmp As Bitmap
        ' Only the exact "#RRGGBB" form counts as hex; "#F00" falls through to the named cases.
        If tipo_modificacion.StartsWith("#") AndAlso tipo_modificacion.Length = 7 Then
            'Es un hexa
            hexColor = ColorTranslator.FromHtml(tipo_modificacion)
            ' The work is done on a copy, so the caller's image is left untouched and the result
            ' is a new bitmap.
            bmp = New Bitmap(imagen)
            Dim g As Graphics = Graphics.FromImage(bmp)
            ' Each channel is scaled by the colour's share of 255 and alpha is kept. With
            ' "#FF8000", a white pixel becomes about (255, 128, 0) and black stays black.
            Dim rColorFact As Single = hexColor.R / 255
            Dim gColorFact As Single = hexColor.G / 255
            Dim bColorFact As Single = hexColor.B / 255
            Dim matriz As ColorMatrix = (New ColorMatrix(New Single()() _
                {New Single() {rColorFact, 0, 0, 0, 0},
                New Single() {0, gColorFact, 0, 0, 0},
                New Single() {0, 0, bColorFact, 0, 0},
                New Single() {0, 0, 0, 1, 0},
                New Single() {0, 0, 0, 0, 1}}))
            Dim attrs As ImageAttributes = New ImageAttributes
            attrs.SetColorMatrix(matriz)
            g.DrawImage(imagen,
                   New Rectangle(0, 0, imagen.Width, imagen.Height),
                        0, 0, imagen.Width, imagen.Height, GraphicsUnit.Pixel, attrs)
            g.Dispose()
            attrs.Dispose()
            Return bmp
        End If
        Select Case tipo_modificacion
            ' Every output channel becomes 0.3R + 0.59G + 0.11B. Pure red (255,0,0) turns into a
            ' grey of about 76.
            Case "gray"
                bmp = New Bitmap(imagen)
                Dim g As Graphics = Graphics.FromImage(bmp)
                Dim matriz As ColorMatrix = (New ColorMatrix(New Single()() _
                {New Single() {0.3, 0.3, 0.3, 0, 0},
                New Single() {0.59, 0.59, 0.59, 0, 0},
                New Single() {0.11, 0.11, 0.11, 0, 0},
                New Single() {0, 0, 0, 1, 0},
                 New Single() {0, 0, 0, 0, 1}}))
                Dim attrs As ImageAttributes = New ImageAttributes
                attrs.SetColorMatrix(matriz)
                g.DrawImage(imagen,
            New Rectangle(0, 0, imagen.Width, imagen.Height),
                    0, 0, imagen.Width, imagen.Height, GraphicsUnit.Pixel, attrs)
                g.Dispose()
                attrs.Dispose()
                Return bmp
            ' Only the red channel is kept. White becomes (255,0,0) and pure green or blue becomes
            ' black.
            Case "red"
                bmp = New Bitmap(imagen)
                Dim g As Graphics = Graphics.FromImage(bmp)
                Dim matriz As ColorMatrix = (New ColorMatrix(New Single()() _
                {New Single() {1, 0, 0, 0, 0},   'red
                New Single() {0, 0, 0, 0, 0},    ' green
                New Single() {0, 0, 0, 0, 0},    'blue
                New Single() {0, 0, 0, 1, 0},       'aplha
                New Single() {0, 0, 0, 0, 1}}))      'w
                Dim attrs As ImageAttributes = New ImageAttributes
                attrs.SetColorMatrix(matriz)
                g.DrawImage(imagen,
            New Rectangle(0, 0, imagen.Width, imagen.Height),
                    0, 0, imagen.Width, imagen.Height, GraphicsUnit.Pixel, attrs)
                g.Dispose()
                attrs.Dispose()
                Return bmp
            Case "green"
                bmp = New Bitmap(imagen)
                Dim g As Graphics = Graphics.FromImage(bmp)
                Dim matriz As ColorMatrix = (New ColorMatrix(New Single()() _
                {New Single() {0, 0, 0, 0, 0},
                New Single() {0, 1, 0, 0, 0},
                New Single() {0, 0, 0, 0, 0},
                New Single() {0, 0, 0, 1, 0},
                New Single() {0, 0, 0, 0, 1}}))
                Dim attrs As ImageAttributes = New ImageAttributes
                attrs.SetColorMatrix(matriz)
                g.DrawImage(imagen,
            New Rectangle(0, 0, imagen.Width, imagen.Height),
                    0, 0, imagen.Width, imagen.Height, GraphicsUnit.Pixel, attrs)
                g.Dispose()
                attrs.Dispose()
                Return bmp
            Case "blue"
                bmp = New Bitmap(imagen)
                Dim g As Graphics = Graphics.FromImage(bmp)
                Dim matriz As ColorMatrix = (New ColorMatrix(New Single()() _
                {New Single() {0, 0, 0, 0, 0},
                New Single() {0, 0, 0, 0, 0},
                New Single() {0, 0, 1, 0, 0},
                New Single() {0, 0, 0, 1, 0},
                New Single() {0, 0, 0, 0, 1}}))
                Dim attrs As ImageAttributes = New ImageAttributes
                attrs.SetColorMatrix(matriz)
                g.DrawImage(imagen,
              New Rectangle(0, 0, imagen.Width, imagen.Height),
                    0, 0, imagen.Width, imagen.Height, GraphicsUnit.Pixel, attrs)
                g.Dispose()
                attrs.Dispose()
                Return bmp
            ' A sepia-like mix. The fourth row takes 0.1 times alpha from each channel, and the
            ' last row subtracts a constant 0.1 or 0.2 (about 26 or 51 of 255).
            Case "brown"
                bmp = New Bitmap(imagen)
                Dim g As Graphics = Graphics.FromImage(bmp)
                Dim matriz As ColorMatrix = (New ColorMatrix(New Single()() _
                {New Single() {0.393, 0.1, 0, 0, 0},
                New Single() {0.769, 0.686, 0.534, 0, 0},
                New Single() {0.189, 0.168, 0.131, 0, 0},
                New Single() {-0.1, -0.1, -0.1, 1, 0},
                New Single() {-0.1, -0.2, -0.2, 0, 1}}))
                Dim attrs As ImageAttributes = New ImageAttributes
                attrs.SetColorMatrix(matriz)
                g.DrawImage(imagen,
                    New Rectangle(0, 0, imagen.Width, imagen.Height),
                        0, 0, imagen.Width, imagen.Height, GraphicsUnit.Pixel, attrs)
                g.Dispose()
                attrs.Dispose()
                Return bmp
            Case "yellow"
                bmp = New Bitmap(imagen)
                Dim g As Graphics = Graphics.FromImage(bmp)
                Dim matriz As ColorMatrix = (New ColorMatrix(New Single()() _
                {New Single() {0.45, 0.349, 0.272, 0, 0},
                New Single() {0.769, 0.686, 0, 0, 0},
                New Single() {0.189, 0.168, 0, 0, 0},
                New Single() {0, 0, 0, 1, 0},
                New Single() {0, 0, 0, 0, 1}}))
                Dim attrs As ImageAttributes = New ImageAttributes
                attrs.SetColorMatrix(matriz)
                g.DrawImage(imagen,
                    New Rectangle(0, 0, imagen.Width, imagen.Height),
                        0, 0, imagen.Width, imagen.Height, GraphicsUnit.Pixel, attrs)
                g.Dispose()
                attrs.Dispose()
                Return bmp
            Case "orange"

                bmp = New Bitmap(imagen)
                Dim g As Graphics = Graphics.FromImage(bmp)
                Dim matriz As ColorMatrix = (New ColorMatrix(New Single()() _
                {New Single() {1, 0.6, 0, 0, 0},
                New Single() {0.4, 0, 0, 0, 0},
                New Single() {0.189, 0.168, 0.131, 0, 0},
                New Single() {0.2, 0.2, 0.2, 1, 0},
                New Single() {-0.2, -0.2, -0.2, 0, 1}}))
                Dim attrs As ImageAttributes = New ImageAttributes
                attrs.SetColorMatrix(matriz)
                g.DrawImage(imagen,
                    New Rectangle(0, 0, imagen.Width, imagen.Height),
                        0, 0, imagen.Width, imagen.Height, GraphicsUnit.Pixel, attrs)
                g.Dispose()
                attrs.Dispose()
                Return bmp
            ' Returns the same object that was passed in, not a copy.
            Case Else
                Return imagen
        End Select
    End Function

    ''' <summary>
    ''' Tinted images are built lazily, once per colour, from m_Image_original and then reused. The
    ''' caches are keyed only by colour, so replacing m_Image_original leaves the earlier tinted
    ''' images in place.
    ''' </summary>
    Public Function devolver_imagen_coloreada(ByVal tipo_modificacion As String) As Image

        ' Hex keys are compared as written, so "#ff0000" and "#FF0000" are built and cached
        ' separately.
        If tipo_modificacion.StartsWith("#") AndAlso tipo_modificacion.Length = 7 Then
            'Es un hexa
            If m_Imagenes_coloreadas_customs Is Nothing Then m_Imagenes_coloreadas_customs = New Dictionary(Of String, Image)
            If Not m_Imagenes_coloreadas_customs.ContainsKey(tipo_modificacion) Then
                m_Imagenes_coloreadas_customs.Add(tipo_modificacion, TransPicBox.colorear_imagen(m_Image_original, tipo_modificacion))
            End If
            Return m_Imagenes_coloreadas_customs(tipo_modificacion)
        End If
        Select Case tipo_modificacion
            Case "gray"
                If m_Image_coloreada_grises Is Nothing Then m_Image_coloreada_grises = TransPicBox.colorear_imagen(m_Image_original, tipo_modificacion)
                Return m_Image_coloreada_grises

            Case "red"
                If m_Image_coloreada_rojo Is Nothing Then m_Image_coloreada_rojo = TransPicBox.colorear_imagen(m_Image_original, tipo_modificacion)
                Return m_Image_coloreada_rojo
            Case "green"
                If m_Image_coloreada_verde Is Nothing Then m_Image_coloreada_verde = TransPicBox.colorear_imagen(m_Image_original, tipo_modificacion)
                Return m_Image_coloreada_verde
            Case "blue"
                If m_Image_coloreada_azul Is Nothing Then m_Image_coloreada_azul = TransPicBox.colorear_imagen(m_Image_original, tipo_modificacion)
                Return m_Image_coloreada_azul
            Case "brown"
                If m_Image_coloreada_marron Is Nothing Then m_Image_coloreada_marron = TransPicBox.colorear_imagen(m_Image_original, tipo_modificacion)
                Return m_Image_coloreada_marron
            Case "yellow"
                If m_Image_coloreada_amarillo Is Nothing Then m_Image_coloreada_amarillo = TransPicBox.colorear_imagen(m_Image_original, tipo_modificacion)
                Return m_Image_coloreada_amarillo
            Case "orange"
                If m_Image_coloreada_naranja Is Nothing Then m_Image_coloreada_naranja = TransPicBox.colorear_imagen(m_Image_original, tipo_modificacion)
                Return m_Image_coloreada_naranja
            ' Any stored name without a case here, including "original" and an empty string, draws
            ' the untinted original.
            Case Else

                Return m_Image_original
        End Select

    End Function

#End Region


    ''' <summary>
    ''' Works out which of the three states applies from the current tag values. The states are
    ''' tested in order and a later match overwrites an earlier one, so when several conditions hold
    ''' the highest-numbered state wins. For example, with state 1 "greater than 10" and state 3
    ''' "greater than 50", a value of 60 gives 3. No match gives 0.
    ''' </summary>
    Public Function estado_actual() As Integer
        Dim valor_resultado As Integer = 0
        If m_condicion_estado_1 <> "" Then
            Select Case m_condicion_estado_1
                ' The stored condition must equal one of these literals exactly. Any other text
                ' leaves that state unmatched, just like an empty condition.
                Case "equal"
                    If Me(estado_1_Tag_ID) = m_valor_condicion_estado_1 Then valor_resultado = 1
                Case "less than"
                    If Me(estado_1_Tag_ID) < m_valor_condicion_estado_1 Then valor_resultado = 1
                Case "less or equal to"
                    If Me(estado_1_Tag_ID) <= m_valor_condicion_estado_1 Then valor_resultado = 1
                Case "greater than"
                    If Me(estado_1_Tag_ID) > m_valor_condicion_estado_1 Then valor_resultado = 1
                Case "greater or equal to"
                    If Me(estado_1_Tag_ID) >= m_valor_condicion_estado_1 Then valor_resultado = 1
            End Select
        End If
        If m_condicion_estado_2 <> "" Then
            Select Case m_condicion_estado_2
                Case "equal"
                    If Me(estado_2_Tag_ID) = m_valor_condicion_estado_2 Then valor_resultado = 2
                Case "less than"
                    If Me(estado_2_Tag_ID) < m_valor_condicion_estado_2 Then valor_resultado = 2
                Case "less or equal to"
                    If Me(estado_2_Tag_ID) <= m_valor_condicion_estado_2 Then valor_resultado = 2
                Case "greater than"
                    If Me(estado_2_Tag_ID) > m_valor_condicion_estado_2 Then valor_resultado = 2
                Case "greater or equal to"
                    If Me(estado_2_Tag_ID) >= m_valor_condicion_estado_2 Then valor_resultado = 2
            End Select
        End If
        If m_condicion_estado_3 <> "" Then
            Select Case m_condicion_estado_3
                Case "equal"
                    If Me(estado_3_Tag_ID) = m_valor_condicion_estado_3 Then valor_resultado = 3
                Case "less than"
                    If Me(estado_3_Tag_ID) < m_valor_condicion_estado_3 Then valor_resultado = 3
                Case "less or equal to"
                    If Me(estado_3_Tag_ID) <= m_valor_condicion_estado_3 Then valor_resultado = 3
                Case "greater than"
                    If Me(estado_3_Tag_ID) > m_valor_condicion_estado_3 Then valor_resultado = 3
                Case "greater or equal to"
                    If Me(estado_3_Tag_ID) >= m_valor_condicion_estado_3 Then valor_resultado = 3
            End Select
        End If
        Return valor_resultado
    End Function

    ''' <summary>
    ''' State 0 uses the initial visibility. A state whose condition matches uses that state's own
    ''' flag.
    ''' </summary>
    Public Function estoy_visible() As Boolean
        Dim resultado As Boolean = False
        Select Case estado_actual()
            Case 0
                resultado = estado__inicial_visible
            Case 1
                resultado = estado_1_visible
            Case 2
                resultado = estado_2_visible
            Case 3
                resultado = estado_3_visible

        End Select
        Return resultado
    End Function

    ''' <summary>
    ''' State 0 never blinks; only a matching state's flag can start blinking.
    ''' </summary>
    Private Function estoy_parpadeando() As Boolean
        Dim resultado As Boolean = False
        Select Case estado_actual()
            Case 1
                resultado = estado_1_parpadeo
            Case 2
                resultado = estado_2_parpadeo
            Case 3
                resultado = estado_3_parpadeo

        End Select
        Return resultado
    End Function


End Class
