Imports System.ComponentModel
Imports System.Drawing.Imaging

''' <summary>
''' This is a level gauge that fills in proportion to the tag value of the current state, between
''' the minimum and the maximum. Each of its four states has its own colour and tag.
''' </summary>
Public Class IndicadorNivel
    Inherits ZeusServer.TransPicBox

    Private m_valor_maximo_nivel As Single = 100.0
    Private m_valor_minimo_nivel As Single = 0.0

    ''' <summary>
    ''' La orientación del nivel, puede ser vertical u horizontal.
    ''' </summary>
    Public m_orientacion As String = "vertical"

    Public Sub New()
        MyBase.New()
        color_fondo = Color.WhiteSmoke
        ' The initial state starts blue in the stored form, which OnPaint matches directly.
        m_color_estado_inicial = "blue"
    End Sub

    ''' <summary>
    ''' This override only moves the property into the "aux" category. The value is still kept in
    ''' the base field.
    ''' </summary>
    <Category("aux")>
    Public Overrides Property angulo_rotacion As Single
        Get
            Return m_angulo_rotacion
        End Get
        Set(value As Single)
            m_angulo_rotacion = value
        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("estado inicial color")>
    <TypeConverterAttribute(GetType(ZeusServer.ComboColorearSinOriginal))>
    Public Overrides Property estado__inicial_color As String
        Get
            ' The field holds the value in the form given by Translate(s, 2), and the getter shows
            ' it in the form given by Translate(s, -1). Replace works on substrings, so every
            ' entry of the list is applied to the whole string in turn.
            Dim data_mia As String = m_color_estado_inicial
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresColoreo
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, 2), ZeusServer.Lang.Translate(s, -1))
            Next
            Return data_mia
        End Get
        Set(value As String)
            ' This converts the displayed text back to the stored form that OnPaint compares
            ' against. A value that matches no entry is stored unchanged.
            Dim data_mia As String = value
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresColoreo
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, -1), ZeusServer.Lang.Translate(s, 2))
            Next
            m_color_estado_inicial = data_mia
        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("estado 1 color")>
    <TypeConverterAttribute(GetType(ZeusServer.ComboColorearSinOriginal))>
    Public Overrides Property estado_1_color As String
        Get
            Dim data_mia As String = m_color_estado_1
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresColoreo
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, 2), ZeusServer.Lang.Translate(s, -1))
            Next
            Return data_mia
        End Get
        Set(value As String)
            Dim data_mia As String = value
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresColoreo
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, -1), ZeusServer.Lang.Translate(s, 2))
            Next
            m_color_estado_1 = data_mia
        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("estado 2 color")>
    <TypeConverterAttribute(GetType(ZeusServer.ComboColorearSinOriginal))>
    Public Overrides Property estado_2_color As String
        Get
            Dim data_mia As String = m_color_estado_2
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresColoreo
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, 2), ZeusServer.Lang.Translate(s, -1))
            Next
            Return data_mia
        End Get
        Set(value As String)
            Dim data_mia As String = value
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresColoreo
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, -1), ZeusServer.Lang.Translate(s, 2))
            Next
            m_color_estado_2 = data_mia
        End Set
    End Property


    <Category("General")>
    <ZeusServer.Nombre("estado 3 color")>
    <TypeConverterAttribute(GetType(ZeusServer.ComboColorearSinOriginal))>
    Public Overrides Property estado_3_color As String
        Get
            Dim data_mia As String = m_color_estado_3
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresColoreo
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, 2), ZeusServer.Lang.Translate(s, -1))
            Next
            Return data_mia
        End Get
        Set(value As String)
            Dim data_mia As String = value
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresColoreo
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, -1), ZeusServer.Lang.Translate(s, 2))
            Next
            m_color_estado_3 = data_mia
        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("valor máximo del nivel")>
    <ZeusServer.Descripcion("El valor máximo que puede tener el indicador de nivel. Sirve internamente para poder calcular cuánto esta lleno.")>
    Public Property maximo_valor_nivel() As Single
        Get
            Return m_valor_maximo_nivel
        End Get
        Set
            m_valor_maximo_nivel = Value
        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("valor mínimo del nivel")>
    <ZeusServer.Descripcion("El valor mínimo que puede tener el indicador de nivel. Sirve internamente para poder calcular cuánto esta lleno. Generalmente suele ser 0.")>
    Public Property minimo_valor_nivel() As Single
        Get
            Return m_valor_minimo_nivel
        End Get
        Set
            m_valor_minimo_nivel = Value
        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("orientación")>
    <TypeConverterAttribute(GetType(ZeusServer.ComboOrientacionNivel))>
    <ZeusServer.Descripcion("La orientación del nivel, puede ser vertical u horizontal.")>
    Public Property orientacion() As String
        Get
            ' The stored orientation is kept in the form given by Translate(s, 2), because OnPaint
            ' compares it with "vertical" literally.
            Dim data_mia As String = m_orientacion
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresOrientacionNivel
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, 2), ZeusServer.Lang.Translate(s, -1))
            Next
            Return data_mia
        End Get
        Set(value As String)
            ' This converts the displayed orientation back to the stored form. A value that
            ' matches no entry is stored unchanged and draws horizontally.
            Dim data_mia As String = value
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresOrientacionNivel
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, -1), ZeusServer.Lang.Translate(s, 2))
            Next
            m_orientacion = data_mia
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        Dim valor_del_estado As Single
        ' e.Graphics is only valid during this paint call. The graphics field must not be drawn on
        ' after OnPaint returns.
        graphics = e.Graphics
        graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear

        If estoy_visible() Then
            If Dibujarme = True Then

                Dim rellenar As New SolidBrush(color_fondo)
                ' The background fill stays one pixel inside the frame drawn next.
                graphics.FillRectangle(rellenar, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
                rellenar.Dispose()

                ' When the control is selected, the frame turns white so that the black dashed
                ' selection outline drawn later stands out.
                Dim lapizgris As New Pen(If(Me.Selected = True, Color.White, Color.Gray))


                graphics.DrawRectangle(lapizgris, Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.Width - 1, Me.Height - 1)
                lapizgris.Dispose()

                Dim color_actual As String = "original"
                ' Each state reads the level from its own tag. If the state is outside 0 to 3, the
                ' value stays 0 and the colour stays "original", which falls through to blue.
                Select Case estado_actual()
                    Case 0 : color_actual = m_color_estado_inicial : valor_del_estado = Me(Tag_ID)
                    Case 1 : color_actual = m_color_estado_1 : valor_del_estado = Me(estado_1_Tag_ID)
                    Case 2 : color_actual = m_color_estado_2 : valor_del_estado = Me(estado_2_Tag_ID)
                    Case 3 : color_actual = m_color_estado_3 : valor_del_estado = Me(estado_3_Tag_ID)
                End Select

                ' Stored colour names are matched literally, so the property setters must leave
                ' the stored value in this form. A name with no Case keeps the gauge blue.
                Dim color_del_dibujo As Brush = Brushes.Blue
                Select Case color_actual
                    Case "gray" : color_del_dibujo = Brushes.Gray
                    Case "white" : color_del_dibujo = Brushes.White
                    Case "red" : color_del_dibujo = Brushes.Red
                    Case "green" : color_del_dibujo = Brushes.LimeGreen
                    Case "blue" : color_del_dibujo = Brushes.Blue
                    Case "brown" : color_del_dibujo = Brushes.Brown
                    Case "yellow" : color_del_dibujo = Brushes.Yellow
                    Case "orange" : color_del_dibujo = Brushes.Orange
                End Select

                ' Any failure while computing or drawing the bar is swallowed, so the frame and
                ' the selection handles still paint. For example, if the maximum equals the
                ' minimum, the division gives infinity or NaN, and that cannot be converted to an
                ' Integer.
                Try
                    ' Only the exact stored value "vertical" draws a vertical bar. Any other
                    ' value, including an unmatched translation, draws a horizontal one.
                    If m_orientacion = "vertical" Then
                        ' The fill fraction is (value - min) / (max - min). The top edge sits at
                        ' (height - 2) * (1 - fraction), and the bar runs down to one pixel above
                        ' the bottom. With height 102, min 0, max 100 and value 25, the top is 100
                        ' * 0.75 = 75 and the bar height is 102 - 75 - 1 = 26. A value above the
                        ' maximum gives a negative top, so the bar fills past the frame.
                        graphics.FillRectangle(color_del_dibujo, 1, CInt((Me.ClientRectangle.Height - 2) * (1 - ((valor_del_estado - Me.minimo_valor_nivel) * 100 / (Me.maximo_valor_nivel - Me.minimo_valor_nivel)) / 100)), Me.ClientRectangle.Width - 2, (Me.ClientRectangle.Height - CInt((Me.ClientRectangle.Height - 2) * (1 - ((valor_del_estado - Me.minimo_valor_nivel) * 100 / (Me.maximo_valor_nivel - Me.minimo_valor_nivel)) / 100)) - 1))
                    Else
                        ' The horizontal bar grows from the left edge and uses the same fraction
                        ' as the vertical one. With width 102, min 0, max 100 and value 25, the
                        ' bar width is 102 - CInt(100 * 0.75) - 1 = 26.
                        graphics.FillRectangle(color_del_dibujo, 1, 1, (Me.ClientRectangle.Width - CInt((Me.ClientRectangle.Width - 2) * (1 - ((valor_del_estado - Me.minimo_valor_nivel) * 100 / (Me.maximo_valor_nivel - Me.minimo_valor_nivel)) / 100)) - 1), Me.ClientRectangle.Height - 2)
                    End If
                Catch ex As Exception

                End Try

            End If
        End If

        ' Selection is drawn outside the visibility checks, so the dashed outline and the 5x5
        ' corner handles appear even when the body is not drawn.
        If Selected Then
            Dim linea_discontinua_mia As New Pen(Color.Black)
            linea_discontinua_mia.DashStyle = Drawing2D.DashStyle.Dash
            graphics.DrawRectangle(linea_discontinua_mia, Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.Width - 1, Me.Height - 1)
            linea_discontinua_mia.Dispose()

            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, 0, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, 0, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, Me.ClientRectangle.Height - 5, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, Me.ClientRectangle.Height - 5, 5, 5)

        End If
    End Sub
End Class

Public Class TransPicBoxCustom
    Inherits ZeusServer.TransPicBox

    Public Image_raw() As Byte
End Class

''' <summary>
''' This is a push button that shows its text in the colour of the current state. When its
''' background is opaque, it draws a sunken frame while pressed.
''' </summary>
Public Class Boton
    Inherits ZeusServer.TransPicBox

    ''' <summary>
    ''' El texto que aparece en el botón.
    ''' </summary>
    Public m_texto As String = Lang.Translate("Texto", -1)


    Dim m_Clicked As Boolean
    ''' <summary>
    ''' El comando a mandar al equipo cuando se pulsa el botón. Puede incluir la palabra VALUE dentro del comando, y de esa forma se pedirá al usuario que introduzca un valor, sustituyéndose dicho valor por la palabra VALUE para poder mandar comandos con valores elegibles por el usuario.
    ''' </summary>
    Public m_comando As String = ""

    ''' <summary>
    ''' Una variable para saber de pedir confirmación al realizar comando.
    ''' </summary>
    Public m_ask_confirmation As Boolean = True
    ''' <summary>
    ''' Contraseña que se le pedirá al usuario para poder ejecutar el comando.
    ''' </summary>
    Public m_pass As String = ""

    ''' <summary>
    ''' La vista a mostrar cuando se pulsa el botón.
    ''' </summary>
    Public m_Vista As String = ""

    ''' <summary>
    ''' La dirección web a ir cuando se pulsa el botón.
    ''' </summary>
    Public m_ir_URL As String = ""



    ''' <summary>
    ''' El tamaño del texto.
    ''' </summary>
    Public m_tamaño_texto As Single = 10

    ''' <summary>
    ''' This override only moves the property into the "aux" category. The value is still kept in
    ''' the base field.
    ''' </summary>
    <Category("aux")>
    Public Overrides Property angulo_rotacion As Single
        Get
            Return m_angulo_rotacion
        End Get
        Set(value As Single)
            m_angulo_rotacion = value
        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("texto")>
    <ZeusServer.Descripcion("El texto que aparece en el botón.")>
    Public Property texto() As String
        Get
            Return m_texto
        End Get
        Set
            m_texto = Value

        End Set
    End Property

    Public Property Clicked() As Boolean
        Get
            Return m_Clicked
        End Get
        Set
            ' Returning early when nothing changes avoids repainting the parent on repeated
            ' presses.
            If Value = m_Clicked Then Exit Property
            m_Clicked = Value
            ' The rectangle uses the control's location, which is in the parent's coordinates, so
            ' only the area under the button is repainted.
            Dim r As Rectangle
            r.X = Me.Location.X
            r.Y = Me.Location.Y
            r.Width = Me.Width
            r.Height = Me.Height
            ' The pressed text offset is drawn for every background, so the parent is asked to
            ' repaint whether or not the background is transparent.
            If Not Me.Parent Is Nothing Then
                Me.Parent.Invalidate(r)
            End If

        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("comando")>
    <ZeusServer.Descripcion("El comando a mandar al equipo cuando se pulsa el botón. Puede incluir la palabra VALUE dentro del comando, y de esa forma se pedirá al usuario que introduzca un valor, sustituyéndose dicho valor por la palabra VALUE para poder mandar comandos con valores elegibles por el usuario.")>
    Public Property comando() As String
        Get
            Return m_comando
        End Get
        Set
            m_comando = Value
        End Set
    End Property


    <Category("General")>
    <ZeusServer.Nombre("pedir confirmación")>
    <ZeusServer.Descripcion("Si desea que se pida confirmación al ejecutar el comando asociado al botón.")>
    Public Property ask_confirmation() As Boolean
        Get
            Return m_ask_confirmation
        End Get
        Set
            m_ask_confirmation = Value
        End Set
    End Property


    <Category("General")>
    <ZeusServer.Nombre("contraseña")>
    <ZeusServer.Descripcion("Contraseña que se le pedirá al usuario para poder ejecutar el comando.")>
    Public Property pass() As String
        Get
            Return m_pass
        End Get
        Set
            m_pass = Value
        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("ir a vista")>
    <System.ComponentModel.TypeConverterAttribute(GetType(ZeusServer.ComboVistas))>
    <ZeusServer.Descripcion("La vista a mostrar cuando se pulsa el botón.")>
    Public Overridable Property ir_a_vista() As String
        Get
            Return m_Vista
        End Get
        Set
            m_Vista = Value
        End Set
    End Property


    <Category("General")>
    <ZeusServer.Nombre("ir a URL")>
    <ZeusServer.Descripcion("La dirección web a ir cuando se pulsa el botón.")>
    Public Overridable Property ir_a_URL() As String
        Get
            Return m_ir_URL
        End Get
        Set
            m_ir_URL = Value
        End Set
    End Property


    <Category("General")>
    <ZeusServer.Nombre("tamaño texto")>
    <ZeusServer.Descripcion("El tamaño del texto.")>
    Public Property tamaño_texto() As Single
        Get
            Return m_tamaño_texto
        End Get
        Set
            ' Zero or negative sizes are ignored, because OnPaint builds a Font from this value
            ' and Font rejects sizes that are not positive.
            If Value > 0 Then m_tamaño_texto = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        color_fondo = Color.WhiteSmoke
    End Sub

    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        graphics = e.Graphics

        If estoy_visible() Then
            If Dibujarme = True Then

                If color_fondo <> Color.Transparent Then
                    Dim rellenar As New SolidBrush(color_fondo)
                    ' The fill starts at 1,1 and overruns the client area by one pixel. The frames
                    ' drawn next cover the edges.
                    graphics.FillRectangle(rellenar, 1, 1, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
                    rellenar.Dispose()

                    ' When selected, the frame takes the background colour so that only the dashed
                    ' selection outline shows.
                    Dim lapizgris As New Pen(If(Me.Selected = True, color_fondo, Color.Gray))

                    graphics.DrawRectangle(lapizgris, 0, 0, Me.Width - 1, Me.Height - 1)
                    ' When pressed, the second and third frames move in by 1 and 2 pixels, which
                    ' gives the sunken look.
                    graphics.DrawRectangle(lapizgris, If(m_Clicked = True, 1, 0), If(m_Clicked = True, 1, 0), Me.Width - 2, Me.Height - 2)
                    graphics.DrawRectangle(lapizgris, If(m_Clicked = True, 2, 0), If(m_Clicked = True, 2, 0), Me.Width - 3, Me.Height - 3)

                    graphics.DrawRectangle(lapizgris, Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.Width, Me.Height)
                    lapizgris.Dispose()
                End If

                Dim color_actual As String = "original"
                Select Case estado_actual()
                    Case 0 : color_actual = m_color_estado_inicial
                    Case 1 : color_actual = m_color_estado_1
                    Case 2 : color_actual = m_color_estado_2
                    Case 3 : color_actual = m_color_estado_3
                End Select

                Dim color_del_texto As Brush = Brushes.Blue
                Select Case color_actual
                    Case "gray" : color_del_texto = Brushes.Gray
                    Case "white" : color_del_texto = Brushes.White
                    Case "red" : color_del_texto = Brushes.Red
                    Case "green" : color_del_texto = Brushes.LimeGreen
                    Case "blue" : color_del_texto = Brushes.Blue
                    Case "brown" : color_del_texto = Brushes.Brown
                    Case "yellow" : color_del_texto = Brushes.Yellow
                    Case "orange" : color_del_texto = Brushes.Orange
                    ' An unknown or "original" colour draws black text, unlike the level gauge,
                    ' which falls back to blue.
                    Case Else : color_del_texto = Brushes.Black
                End Select

                Dim FuenteMia As New Font("Arial", m_tamaño_texto, FontStyle.Bold)

                ' The text is centred with integer division and nudged 2 pixels right. When
                ' pressed, it moves 2 more pixels right and down. With width 100 and a text width
                ' of 41.3, x = 50 - 41 \ 2 + 2 = 32.
                graphics.DrawString(m_texto, FuenteMia, color_del_texto, Me.ClientRectangle.Width \ 2 - graphics.MeasureString(m_texto, FuenteMia).Width \ 2 + If(m_Clicked = True, 2, 0) + 2, Me.ClientRectangle.Height \ 2 - graphics.MeasureString(m_texto, FuenteMia).Height \ 2 + If(m_Clicked = True, 2, 0))

                FuenteMia.Dispose()
            End If
        End If

        If Selected Then
            Dim linea_discontinua_mia As New Pen(Color.Black)
            linea_discontinua_mia.DashStyle = Drawing2D.DashStyle.Dash
            graphics.DrawRectangle(linea_discontinua_mia, Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.Width - 1, Me.Height - 1)
            linea_discontinua_mia.Dispose()

            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, 0, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, 0, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, Me.ClientRectangle.Height - 5, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, Me.ClientRectangle.Height - 5, 5, 5)

        End If

    End Sub

End Class




''' <summary>
''' This is a text label with a per-state colour and left, centre or right alignment.
''' </summary>
Public Class Texto
    Inherits ZeusServer.TransPicBox

    ''' <summary>
    ''' El texto del elemento de texto.
    ''' </summary>
    Public m_texto As String = Lang.Translate("Texto", -1)

    ''' <summary>
    ''' El tamaño del texto.
    ''' </summary>
    Public m_tamaño_texto As Single = 10

    ''' <summary>
    ''' La alineación del texto. Puede ser izquierda, derecha o centrado.
    ''' </summary>
    Public m_alineacion As String = "left"

    ''' <summary>
    ''' This override only moves the property into the "aux" category. The value is still kept in
    ''' the base field.
    ''' </summary>
    <Category("aux")>
    Public Overrides Property angulo_rotacion As Single
        Get
            Return m_angulo_rotacion
        End Get
        Set(value As Single)
            m_angulo_rotacion = value
        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("texto")>
    Public Property texto() As String
        Get
            Return m_texto
        End Get
        Set
            m_texto = Value
        End Set
    End Property

    <Category("General")>
    <ZeusServer.Nombre("tamaño texto")>
    <ZeusServer.Descripcion("El tamaño del texto.")>
    Public Property tamaño_texto() As Single
        Get
            Return m_tamaño_texto
        End Get
        Set
            ' Zero or negative sizes are ignored, because OnPaint builds a Font from this value
            ' and Font rejects sizes that are not positive.
            If Value > 0 Then m_tamaño_texto = Value
        End Set
    End Property


    <Category("General")>
    <ZeusServer.Nombre("alineación texto")>
    <TypeConverterAttribute(GetType(ZeusServer.ComboAlineacionTexto))>
    <ZeusServer.Descripcion("La alineación del texto. Puede ser izquierda, derecha o centrado.")>
    Public Property alineacion() As String
        Get
            ' The stored alignment is kept in the form given by Translate(s, 2), because OnPaint
            ' matches "left", "center" and "right" literally.
            Dim data_mia As String = m_alineacion
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresAlineacionTexto
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, 2), ZeusServer.Lang.Translate(s, -1))
            Next
            Return data_mia
        End Get
        Set(value As String)
            ' This converts the displayed alignment back to the stored form. A value that matches
            ' no entry is stored unchanged and draws no text.
            Dim data_mia As String = value
            For Each s As String In ZeusServer.TransPicBox.PosiblesValoresAlineacionTexto
                data_mia = data_mia.Replace(ZeusServer.Lang.Translate(s, -1), ZeusServer.Lang.Translate(s, 2))
            Next
            m_alineacion = data_mia
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        color_fondo = Color.White
    End Sub

    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        graphics = e.Graphics

        If estoy_visible() Then
            If Dibujarme = True Then

                Dim rellenar As New SolidBrush(color_fondo)
                graphics.FillRectangle(rellenar, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
                rellenar.Dispose()

                Dim color_actual As String = "original"
                Select Case estado_actual()
                    Case 0 : color_actual = m_color_estado_inicial
                    Case 1 : color_actual = m_color_estado_1
                    Case 2 : color_actual = m_color_estado_2
                    Case 3 : color_actual = m_color_estado_3
                End Select

                Dim color_del_texto As Brush = Brushes.Blue
                Select Case color_actual
                    Case "gray" : color_del_texto = Brushes.Gray
                    Case "white" : color_del_texto = Brushes.White
                    Case "red" : color_del_texto = Brushes.Red
                    Case "green" : color_del_texto = Brushes.LimeGreen
                    Case "blue" : color_del_texto = Brushes.Blue
                    Case "brown" : color_del_texto = Brushes.Brown
                    Case "yellow" : color_del_texto = Brushes.Yellow
                    Case "orange" : color_del_texto = Brushes.Orange
                    Case Else : color_del_texto = Brushes.Black
                End Select

                Dim FuenteMia As New Font("Arial", m_tamaño_texto, FontStyle.Bold)

                ' Only the exact stored values "left", "center" and "right" draw. Any other value
                ' leaves the label without text.
                Select Case m_alineacion
                    Case "left"
                        graphics.DrawString(m_texto, FuenteMia, color_del_texto, Me.ClientRectangle.X, Me.ClientRectangle.Height \ 2 - graphics.MeasureString(m_texto, FuenteMia).Height \ 2)
                    Case "center"
                        ' The text is centred with integer division of the client width and the
                        ' measured text width.
                        graphics.DrawString(m_texto, FuenteMia, color_del_texto, Me.ClientRectangle.Width \ 2 - graphics.MeasureString(m_texto, FuenteMia).Width \ 2, Me.ClientRectangle.Height \ 2 - graphics.MeasureString(m_texto, FuenteMia).Height \ 2)
                    Case "right"
                        ' The right alignment puts the end of the measured text on the right edge
                        ' of the client area.
                        graphics.DrawString(m_texto, FuenteMia, color_del_texto, Me.ClientRectangle.Width - graphics.MeasureString(m_texto, FuenteMia).Width, Me.ClientRectangle.Height \ 2 - graphics.MeasureString(m_texto, FuenteMia).Height \ 2)
                End Select

                FuenteMia.Dispose()
            End If
        End If

        If Selected Then
            Dim linea_discontinua_mia As New Pen(Color.Black)
            linea_discontinua_mia.DashStyle = Drawing2D.DashStyle.Dash
            graphics.DrawRectangle(linea_discontinua_mia, Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.Width - 1, Me.Height - 1)
            linea_discontinua_mia.Dispose()

            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, 0, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, 0, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, Me.ClientRectangle.Height - 5, 5, 5)
            graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), Me.ClientRectangle.Width - 5, Me.ClientRectangle.Height - 5, 5, 5)

        End If
    End Sub

End Class
