' Draws an on-screen timer control for a relay output and stores its schedule: per-period start
' times, weekday masks, durations in minutes and, in consecutive mode, a channel label for each
' step. The property setters keep the parallel period arrays sized to numero_periodos and resize
' the inner panel, whose height drives the control's scrolling. The panel's Paint handler then
' draws the header text in a state-dependent colour and one row per period. Mode and alignment
' strings are translated when read and when written, so the fields hold the internal form that is
' compared against Lang.Translate(..., 2). Set tipo_periodos and numero_periodos before salida,
' because only the salida setter fills the consecutive channel labels, and changing the period
' count resets them.
Imports System.ComponentModel
''' <summary>
''' Control que indica la presencia de un rele programado
''' </summary>
Public Class Rele_programable
    Inherits TransPicBox

    ''' <summary>
    ''' Each entry starts with the channel number that Val extracts (Val("80 - OUT3") gives 80),
    ''' followed by its label. The order matters because the salida setter walks this list by index
    ''' to pick consecutive channels. So OUT7 (84) is followed by EXP0 (29), and EXP31 (60) by EXP32
    ''' (117), rather than by numeric order. The first entry is also the default output and the base
    ''' for offsets 0 to 6.
    ''' </summary>
    Public Shared lista_canales_posibles_relays() As String = {
        77 & " - OUT0", 78 & " - OUT1", 79 & " - OUT2", 80 & " - OUT3", 81 & " - OUT4", 82 & " - OUT5", 83 & " - OUT6", 84 & " - OUT7",
        29 & " - EXP0", 30 & " - EXP1", 31 & " - EXP2", 32 & " - EXP3", 33 & " - EXP4", 34 & " - EXP5", 35 & " - EXP6", 36 & " - EXP7",
        37 & " - EXP8", 38 & " - EXP9", 39 & " - EXP10", 40 & " - EXP11", 41 & " - EXP12", 42 & " - EXP13", 43 & " - EXP14", 44 & " - EXP15",
        45 & " - EXP16", 46 & " - EXP17", 47 & " - EXP18", 48 & " - EXP19", 49 & " - EXP20", 50 & " - EXP21", 51 & " - EXP22", 52 & " - EXP23",
        53 & " - EXP24", 54 & " - EXP25", 55 & " - EXP26", 56 & " - EXP27", 57 & " - EXP28", 58 & " - EXP29", 59 & " - EXP30", 60 & " - EXP31",
        117 & " - EXP32", 118 & " - EXP33", 119 & " - EXP34", 120 & " - EXP35", 121 & " - EXP36", 122 & " - EXP37", 123 & " - EXP38", 124 & " - EXP39",
        125 & " - EXP40", 126 & " - EXP41", 127 & " - EXP42", 128 & " - EXP43", 129 & " - EXP44", 130 & " - EXP45", 131 & " - EXP46", 132 & " - EXP47",
        133 & " - EXP48", 134 & " - EXP49", 135 & " - EXP50", 136 & " - EXP51", 137 & " - EXP52", 138 & " - EXP53", 139 & " - EXP54", 140 & " - EXP55",
        141 & " - EXP56", 142 & " - EXP57", 143 & " - EXP58", 144 & " - EXP59", 145 & " - EXP60", 146 & " - EXP61", 147 & " - EXP62", 148 & " - EXP63",
        149 & " - EXP64", 150 & " - EXP65", 151 & " - EXP66", 152 & " - EXP67", 153 & " - EXP68", 154 & " - EXP69", 155 & " - EXP70", 156 & " - EXP71",
        157 & " - EXP72", 158 & " - EXP73", 159 & " - EXP74", 160 & " - EXP75", 161 & " - EXP76", 162 & " - EXP77", 163 & " - EXP78", 164 & " - EXP79",
        165 & " - EXP80", 166 & " - EXP81", 167 & " - EXP82", 168 & " - EXP83", 169 & " - EXP84", 170 & " - EXP85", 171 & " - EXP86", 172 & " - EXP87",
        173 & " - EXP88", 174 & " - EXP89", 175 & " - EXP90", 176 & " - EXP91", 177 & " - EXP92", 178 & " - EXP93", 179 & " - EXP94", 180 & " - EXP95",
        181 & " - EXP96", 182 & " - EXP97", 183 & " - EXP98", 184 & " - EXP99", 185 & " - EXP100", 186 & " - EXP101", 187 & " - EXP102", 188 & " - EXP103",
        189 & " - EXP104", 190 & " - EXP105", 191 & " - EXP106", 192 & " - EXP107", 193 & " - EXP108", 194 & " - EXP109", 195 & " - EXP110", 196 & " - EXP111",
        197 & " - EXP112", 198 & " - EXP113", 199 & " - EXP114", 200 & " - EXP115", 201 & " - EXP116", 202 & " - EXP117", 203 & " - EXP118", 204 & " - EXP119",
        205 & " - EXP120", 206 & " - EXP121", 207 & " - EXP122", 208 & " - EXP123", 209 & " - EXP124", 210 & " - EXP125", 211 & " - EXP126", 212 & " - EXP127",
        61 & " - FLAG0", 62 & " - FLAG1", 63 & " - FLAG2", 64 & " - FLAG3", 65 & " - FLAG4", 66 & " - FLAG5", 67 & " - FLAG6", 68 & " - FLAG7",
        69 & " - FLAG8", 70 & " - FLAG9", 71 & " - FLAG10", 72 & " - FLAG11", 73 & " - FLAG12", 74 & " - FLAG13", 75 & " - FLAG14", 76 & " - FLAG15"}

    ''' <summary>
    ''' These arrays run in parallel: index i of m_fecha, m_week, m_duracion and
    ''' m_nombre_canales_consecutivos describes period i. Their lengths must equal
    ''' m_numero_periodos, which is why they start with four entries to match its default of 4. Only
    ''' the hour and minute of each date are drawn.
    ''' </summary>
    Public m_fecha() As Date = {New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)}
    ''' <summary>
    ''' Weekday bitmask per period, as tested by the Paint handler: 1 is Monday (Lun), 2 Tuesday,
    ''' and so on up to 64 for Sunday (Dom). For example, 31 marks Monday to Friday.
    ''' </summary>
    Public m_week(3) As Byte
    ''' <summary>
    ''' Duration of each period, drawn followed by the translated "min" suffix.
    ''' </summary>
    Public m_duracion(3) As Integer
    Public m_nombre_canales_consecutivos() As String = {"", "", "", ""}
    Public m_texto As String = Lang.Translate("Texto", -1)
    Private m_Clicked As Boolean
    Public m_pass As String = ""
    ''' <summary>
    ''' Holds the internal form of the mode. The consecutive mode is recognised only by equality
    ''' with Lang.Translate("salidas consecutivas", 2), and any other value is drawn with the normal
    ''' per-period layout.
    ''' </summary>
    Public m_tipo_periodos As String = "the chosen output"
    Dim m_numero_periodos As Integer = 4
    ''' <summary>
    ''' Starts as 77, the number parsed from the first channel entry.
    ''' </summary>
    Dim m_salida As Short = Val(lista_canales_posibles_relays(0))

    Const tamano_fuente_controles As Integer = 9
    Const alto_cabecera As Integer = 35
    ''' <summary>
    ''' Row heights shared by the height calculation and the Paint handler's vertical steps: a
    ''' normal row advances 10 + 30 + 50 = 90 px and a consecutive row 10 + 31 = 41 px.
    ''' </summary>
    Const alto_cada_control_tipo_periodos_tipo_normales As Integer = 90
    Const alto_cada_control_tipo_periodos_tipo_consecutivos As Integer = 41
    Const separacion_entre_dias As Integer = 32
    ''' <summary>
    ''' Width reserved for the seven weekday boxes. Paint centres them by offsetting (Width - 215) \
    ''' 2, clamped at zero.
    ''' </summary>
    Const ancho_conjunto_controles As Integer = 215

    Private WithEvents panel_interior As New Panel
    Public m_tamaño_texto As Single = 11
    Public m_alineacion As String = "center"

    ''' <summary>
    ''' The panel is docked to the top and the control scrolls. Growing panel_interior.Height beyond
    ''' the control's height therefore produces a scrollbar instead of clipping the period rows.
    ''' </summary>
    Public Sub New()
        Me.color_fondo = Color.Orange
        Me.AutoScroll = True
        Me.Controls.Add(panel_interior)
        panel_interior.Dock = DockStyle.Top
    End Sub

    <Category("aux")>
    Overrides Property angulo_rotacion As Single
        Get
            Return m_angulo_rotacion
        End Get
        Set(ByVal ang As Single)
            m_angulo_rotacion = ang
        End Set
    End Property

    <Category("General")>
    <Nombre("texto")>
    Property texto() As String
        Get
            Return m_texto
        End Get
        Set(ByVal value As String)
            m_texto = value
        End Set
    End Property

    Public Property Clicked() As Boolean
        Get
            Return m_Clicked
        End Get
        Set(ByVal value As Boolean)
            ' Skipping unchanged values avoids redundant repaints of the parent.
            If value = m_Clicked Then
                Exit Property
            End If
            m_Clicked = value
            ' Location is relative to the parent, so this rectangle is the control's area in
            ' parent coordinates, and only that area of the parent is repainted.
            Dim r As New Rectangle
            r.X = Me.Location.X
            r.Y = Me.Location.Y
            r.Width = Me.Width
            r.Height = Me.Height
            If Not Me.Parent Is Nothing Then
                Me.Parent.Invalidate(r)
            End If
        End Set
    End Property

    <Category("General")>
    <Nombre("contraseña")>
    <Descripcion("Contraseña que se le pedirá al usuario para poder modificar el temporizador.")>
    Public Property pass() As String
        Get
            Return m_pass
        End Get
        Set(ByVal value As String)
            m_pass = value
        End Set
    End Property

    <Category("General")>
    <Nombre("tipo de períodos")>
    <TypeConverter(GetType(ComboOrientacionTiposPeriodosReles))>
    <Descripcion("Los distintos períodos seleccionables, pueden aplicarse únicamente a la salida elegida, o bien a las distintas salidas consecutivas partiendo de la salida elegida activándose una tras otra cada x tiempo.")>
    Property tipo_periodos() As String
        Get
            Dim ret As String = m_tipo_periodos
            ' Maps the stored internal form back to the user's language. Replace works on
            ' substrings, so each known value is swapped wherever it occurs in the string.
            For Each o As String In PosiblesValoresTiposPeriodosReles
                ret = ret.Replace(Lang.Translate(o, 2), Lang.Translate(o, -1))
            Next
            Return ret
        End Get
        Set(ByVal value As String)
            Dim valor_interno As String = value

            For Each o As String In PosiblesValoresTiposPeriodosReles
                valor_interno = valor_interno.Replace(Lang.Translate(o, -1), Lang.Translate(o, 2))
            Next
            m_tipo_periodos = valor_interno
            ' Row height differs between modes (90 versus 41 px per period), so the panel must be
            ' resized whenever the mode changes.
            panel_interior.Height = calcular_alto_panel_interior()
        End Set
    End Property

    <Category("General")>
    <Nombre("número de períodos")>
    <Descripcion("El número de períodos que se pueden establecer con este temporizador. Debe ser un entero entre 1 y 16.")>
    Property numero_periodos() As Integer
        Get
            Return m_numero_periodos
        End Get
        Set(ByVal value As Integer)
            ' Values outside 1 to 16 are ignored without an error, and the current count is kept.
            If value < 1 OrElse value > 16 Then
                Exit Property
            End If

            ' When the count changes, every slot is reset, including those kept by ReDim Preserve:
            ' times go to midnight today, weekday masks and durations go to 0, and channel labels
            ' become "0". Setting the same count keeps the data and only recomputes the panel
            ' height.
            If m_numero_periodos <> value Then
                ReDim Preserve m_fecha(value - 1)
                ReDim Preserve m_week(value - 1)
                ReDim Preserve m_duracion(value - 1)
                ReDim Preserve m_nombre_canales_consecutivos(value - 1)

                For i As Integer = 0 To value - 1
                    m_fecha(i) = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
                    m_week(i) = 0
                    m_duracion(i) = 0
                    m_nombre_canales_consecutivos(i) = CStr(0)
                Next
            End If
            m_numero_periodos = value
            panel_interior.Height = calcular_alto_panel_interior()
        End Set
    End Property

    Private Function calcular_alto_panel_interior() As Integer
        ' Normal mode takes 90 px per period. Consecutive mode takes 41 px per period plus 90 for
        ' the start-time row. With the 35 px header and 50 px margin, four normal periods give 360
        ' + 85 = 445, and four consecutive ones give 164 + 90 + 85 = 339.
        Dim ret As Integer = ((If(m_tipo_periodos = Lang.Translate("salidas consecutivas", 2), alto_cada_control_tipo_periodos_tipo_consecutivos, alto_cada_control_tipo_periodos_tipo_normales) * m_numero_periodos)) +
                             (If(m_tipo_periodos = Lang.Translate("salidas consecutivas", 2), alto_cada_control_tipo_periodos_tipo_normales, 0))

        Dim otro_ret As Integer = 0
        otro_ret = ret + alto_cabecera + 50
        ' The panel is never shorter than the control height minus one (Me.Height - 35 + 34). With
        ' a 300 px control the floor is 299, so four normal periods (445) exceed it and scroll.
        If otro_ret < (Me.Height - alto_cabecera) + 34 Then
            otro_ret = (Me.Height - alto_cabecera) + 34
        End If

        Return otro_ret
    End Function

    <Category("General")>
    <Nombre("canal salida")>
    <TypeConverter(GetType(ComboSalidas))>
    <Descripcion("La salida sobre la que actuará este temporizador. Las expansiones y los flags sólo están disponibles para M100 y M102 a partir de firmware 8.46.")>
    Property salida() As String
        Get
            Return m_salida.ToString
        End Get
        Set(ByVal value As String)
            ' Val reads the leading number, so both "80" and a list entry such as "80 - OUT3" give
            ' 80.
            Dim v As Short = Val(value)
            ' Values 0 to 6 are taken as offsets from the first output, so "3" becomes 77 + 3 = 80
            ' (OUT3). Any other value is stored as the channel number itself.
            If v >= 0 AndAlso v <= 6 Then
                m_salida = Val(lista_canales_posibles_relays(0)) + v
            Else
                m_salida = v
            End If

            ' Consecutive labels are derived only here, in list order starting from the chosen
            ' channel.
            If m_tipo_periodos = Lang.Translate("salidas consecutivas", 2) Then
                'buscar el índice en la lista del canal que estamos buscando
                Dim canal_seleccionado As Integer = 0
                For i As Integer = 0 To lista_canales_posibles_relays.Count - 1
                    If Val(lista_canales_posibles_relays(i)) = m_salida Then
                        canal_seleccionado = i
                        Exit For
                    End If
                Next
                ' Example: output 83 (OUT6) sits at index 6. With four periods the labels become
                ' CHANNEL 83, CHANNEL 84, CHANNEL 29 and CHANNEL 30, because EXP0 follows OUT7 in
                ' the list. Periods that would run past the last FLAG entry get an empty label.
                For i As Integer = 0 To m_nombre_canales_consecutivos.Count - 1
                    If canal_seleccionado + i < lista_canales_posibles_relays.Count Then
                        m_nombre_canales_consecutivos(i) = "CHANNEL " & Val(lista_canales_posibles_relays(canal_seleccionado + i))
                    Else
                        m_nombre_canales_consecutivos(i) = ""
                    End If
                Next
            End If
        End Set
    End Property

    <Category("aux")>
    Property tamaño_texto() As Single
        Get
            Return m_tamaño_texto
        End Get
        Set(ByVal value As Single)
            ' Written as Not (value > 0), so zero, negative values and NaN are all rejected.
            If Not (value > 0) Then
                Exit Property
            End If
            m_tamaño_texto = value
        End Set
    End Property

    <Category("aux")>
    Property alineacion() As String
        Get
            Dim ret As String = m_alineacion
            For Each o As String In PosiblesValoresAlineacionTexto
                ret = ret.Replace(Lang.Translate(o, 2), Lang.Translate(o, -1))
            Next
            Return ret
        End Get
        Set(ByVal value As String)
            Dim valor_interno As String = value
            For Each o As String In PosiblesValoresAlineacionTexto
                valor_interno = valor_interno.Replace(Lang.Translate(o, -1), Lang.Translate(o, 2))
            Next
            m_alineacion = valor_interno
        End Set
    End Property

    Private Sub panel_interior_Paint(sender As Object, e As PaintEventArgs) Handles panel_interior.Paint
        ' Stores the panel's Graphics in the inherited graphics field before the visibility check
        ' can return early.
        graphics = e.Graphics
        If Not (Me.estoy_visible() AndAlso Me.Dibujarme) Then
            Exit Sub
        End If
        ' This brush, in the header colour, is kept until the end because it also fills the
        ' selected weekday boxes.
        Dim brush As New SolidBrush(color_fondo)
        graphics.FillRectangle(brush, 1, 1, (Me.ClientRectangle.Width - 2), alto_cabecera)
        Dim color_fondo_contenedor As New SolidBrush(ColorTranslator.FromHtml("#F0F0F0"))
        ' The body fill starts just below the 35 px header and spans the panel height. Its width
        ' comes from this control's client area rather than from the panel's.
        graphics.FillRectangle(color_fondo_contenedor, 1, alto_cabecera + 1, Me.ClientRectangle.Width - 2, panel_interior.Height - 2)
        color_fondo_contenedor.Dispose()

        'set color según estado
        Dim MyBrushEstado As Brush = Brushes.Blue
        Dim color_actual As String = "original"
        ' A two-step lookup: the current state picks one of the configured colour names, and that
        ' name picks a stock brush. An unknown name, or a state outside these four (which leaves
        ' "original"), gives black text.
        Select Case Me.estado_actual
            Case InOut.OFF
                color_actual = Me.m_color_estado_inicial
            Case InOut.ESTADO1
                color_actual = Me.m_color_estado_1
            Case InOut.ESTADO2
                color_actual = Me.m_color_estado_2
            Case InOut.ESTADO3
                color_actual = Me.m_color_estado_3
        End Select
        Select Case color_actual
            Case "gray"
                MyBrushEstado = Brushes.Gray
            Case "white"
                MyBrushEstado = Brushes.White
            Case "red"
                MyBrushEstado = Brushes.Red
            Case "green"
                MyBrushEstado = Brushes.LimeGreen
            Case "blue"
                MyBrushEstado = Brushes.Blue
            Case "brown"
                MyBrushEstado = Brushes.Brown
            Case "yellow"
                MyBrushEstado = Brushes.Yellow
            Case "orange"
                MyBrushEstado = Brushes.Orange
            Case Else
                MyBrushEstado = Brushes.Black
        End Select

        Dim alto_interior As Integer = ((If(m_tipo_periodos = Lang.Translate("salidas consecutivas", 2), alto_cada_control_tipo_periodos_tipo_consecutivos, alto_cada_control_tipo_periodos_tipo_normales) * Me.numero_periodos)) +
                             (If(m_tipo_periodos = Lang.Translate("salidas consecutivas", 2), alto_cada_control_tipo_periodos_tipo_normales, 0))
        ' Centres the 215 px weekday row: a 300 px wide control gives (300 - 215) \ 2 = 42, and
        ' narrower controls start at 0.
        Dim x_interior As Integer = Me.Width - ancho_conjunto_controles

        If x_interior <= 0 Then
            x_interior = 0
        End If
        If x_interior > 0 Then
            x_interior = x_interior \ 2
        End If
        Dim y_interior As Integer = 0

        ' Rows begin just below the header; the title itself is centred at y = 10 inside the
        ' header.
        y_interior = 36

        Dim fuente As New Font("Arial", Me.m_tamaño_texto, FontStyle.Bold)
        graphics.DrawString(m_texto, fuente, MyBrushEstado, Me.ClientRectangle.Width \ 2 - graphics.MeasureString(m_texto, fuente).Width \ 2, 10)
        fuente.Dispose()

        y_interior += 10
        Dim fuentesmall = New Font("Arial", 8, FontStyle.Bold)
        Dim w = graphics.MeasureString(Lang.Translate("Click en cada período para editarlo", -1), fuentesmall).Width
        ' The hint is right-aligned 15 px from the right edge, on the first line below the header.
        graphics.DrawString(Lang.Translate("Click en cada período para editarlo", -1), fuentesmall, Brushes.DimGray, Me.Width - w - 15, y_interior)
        fuentesmall.Dispose()

        y_interior += 20
        Dim penaux As New Pen(Me.color_fondo)
        penaux.Width = 2

        If numero_periodos > 0 Then
            ' In consecutive mode an extra pass with i = -1 draws the shared start-time row from
            ' m_fecha(0) and m_week(0). Passes 0 onward each draw one channel and its duration,
            ' without weekday boxes. In normal mode every period draws its own time, duration and
            ' weekdays.
            For i As Integer = If(m_tipo_periodos = Lang.Translate("salidas consecutivas", 2), -1, 0) To Me.numero_periodos - 1
                ' pintar recuadro de fondo suavizado
                x_interior = (Me.Width - ancho_conjunto_controles)
                If x_interior < 0 Then
                    x_interior = 0
                End If
                If x_interior > 0 Then
                    x_interior = x_interior \ 2
                End If

                Dim mybrush_interior As New SolidBrush(Color.Gainsboro)
                ' The background box is 32 px tall for a consecutive channel row and 80 px
                ' otherwise.
                graphics.FillRectangle(mybrush_interior, 10, y_interior, Me.Width - 20, If(m_tipo_periodos = Lang.Translate("salidas consecutivas", 2), 32, 80))
                mybrush_interior.Dispose()

                y_interior += 10
                Dim MyFont = New Font("Arial", 9, FontStyle.Bold)
                If m_tipo_periodos = Lang.Translate("salidas consecutivas", 2) Then
                    If i = -1 Then
                        graphics.DrawString(Lang.Translate("Activar a las", -1) & " " & m_fecha(0).ToString("HH:mm"), MyFont, Brushes.Black, Me.ClientRectangle.Width \ 2 - graphics.MeasureString(Lang.Translate("Activar a las", -1) & " " & m_fecha(0).ToString("HH:mm"), MyFont).Width \ 2, y_interior)
                    Else
                        Dim salida As String = m_nombre_canales_consecutivos(i)
                        graphics.DrawString(salida & " " & Lang.Translate("durante", -1) & " " & m_duracion(i) & " " & Lang.Translate("min", -1), MyFont, Brushes.Black, Me.ClientRectangle.Width \ 2 - graphics.MeasureString(salida & " " & Lang.Translate("durante", -1) & " " & m_duracion(i) & " " & Lang.Translate("min", -1), MyFont).Width \ 2, y_interior)
                    End If
                Else
                    graphics.DrawString(Lang.Translate("Activar a las", -1) & " " & m_fecha(i).ToString("HH:mm") & " " & Lang.Translate("durante", -1) & " " & m_duracion(i) & " " & Lang.Translate("min", -1), MyFont, Brushes.Black, Me.ClientRectangle.Width \ 2 - graphics.MeasureString(Lang.Translate("Activar a las", -1) & " " & m_fecha(i).ToString("HH:mm") & " " & Lang.Translate("durante", -1) & " " & m_duracion(i) & " " & Lang.Translate("min", -1), MyFont).Width \ 2, y_interior)
                End If
                ' Weekday boxes appear on every normal row, and only on the start row in
                ' consecutive mode. Index -1 is mapped to 0 when reading the mask.
                If m_tipo_periodos <> Lang.Translate("salidas consecutivas", 2) OrElse i = -1 Then
                    y_interior += 30
                    ' Each day repeats the same pattern: test one bit, fill a 10 px square in the
                    ' header colour if the bit is set or outline it otherwise, draw the label 14
                    ' px below, then move 32 px right. In a normal row starting at y, the text
                    ' sits at y + 10 and the boxes at y + 40.
                    If (m_week(If(i = -1, 0, i)) And 1) <> 0 Then
                        graphics.FillRectangle(brush, x_interior + 7, y_interior, 10, 10)
                    Else
                        graphics.DrawRectangle(penaux, (x_interior + 7), y_interior, 10, 10)
                    End If
                    graphics.DrawString(Lang.Translate("Lun", -1), MyFont, Brushes.Black, x_interior, y_interior + 14)
                    x_interior += separacion_entre_dias
                    If (m_week(If(i = -1, 0, i)) And 2) <> 0 Then
                        graphics.FillRectangle(brush, x_interior + 7, y_interior, 10, 10)
                    Else
                        graphics.DrawRectangle(penaux, (x_interior + 7), y_interior, 10, 10)
                    End If
                    graphics.DrawString(Lang.Translate("Ma", -1), MyFont, Brushes.Black, x_interior, y_interior + 14)
                    x_interior += separacion_entre_dias
                    If (m_week(If(i = -1, 0, i)) And 4) <> 0 Then
                        graphics.FillRectangle(brush, x_interior + 7, y_interior, 10, 10)
                    Else
                        graphics.DrawRectangle(penaux, (x_interior + 7), y_interior, 10, 10)
                    End If
                    graphics.DrawString(Lang.Translate("Mie", -1), MyFont, Brushes.Black, x_interior, y_interior + 14)
                    x_interior += separacion_entre_dias
                    If (m_week(If(i = -1, 0, i)) And 8) <> 0 Then
                        graphics.FillRectangle(brush, x_interior + 7, y_interior, 10, 10)
                    Else
                        graphics.DrawRectangle(penaux, (x_interior + 7), y_interior, 10, 10)
                    End If
                    graphics.DrawString(Lang.Translate("Jue", -1), MyFont, Brushes.Black, x_interior, y_interior + 14)
                    x_interior += separacion_entre_dias
                    If (m_week(If(i = -1, 0, i)) And 16) <> 0 Then
                        graphics.FillRectangle(brush, x_interior + 7, y_interior, 10, 10)
                    Else
                        graphics.DrawRectangle(penaux, (x_interior + 7), y_interior, 10, 10)
                    End If
                    graphics.DrawString(Lang.Translate("Vie", -1), MyFont, Brushes.Black, x_interior, y_interior + 14)
                    x_interior += separacion_entre_dias
                    If (m_week(If(i = -1, 0, i)) And 32) <> 0 Then
                        graphics.FillRectangle(brush, x_interior + 7, y_interior, 10, 10)
                    Else
                        graphics.DrawRectangle(penaux, (x_interior + 7), y_interior, 10, 10)
                    End If
                    graphics.DrawString(Lang.Translate("Sab", -1), MyFont, Brushes.Black, x_interior, y_interior + 14)
                    x_interior += separacion_entre_dias
                    If (m_week(If(i = -1, 0, i)) And 64) <> 0 Then
                        graphics.FillRectangle(brush, x_interior + 7, y_interior, 10, 10)
                    Else
                        graphics.DrawRectangle(penaux, (x_interior + 7), y_interior, 10, 10)
                    End If
                    graphics.DrawString(Lang.Translate("Dom", -1), MyFont, Brushes.Black, x_interior, y_interior + 14)
                    ' The start row gets 20 px extra, so it totals 10 + 30 + 20 + 28 = 88 px
                    ' before the channel rows.
                    If i = -1 Then
                        y_interior += 20
                    End If
                End If
                MyFont.Dispose()

                ' Normal rows advance 10 + 30 + 50 = 90 px and consecutive channel rows 10 + 31 =
                ' 41 px, matching the per-row heights that calcular_alto_panel_interior uses.
                y_interior += If(m_tipo_periodos = Lang.Translate("salidas consecutivas", 2), If(i = -1, 28, 31), 50)
            Next
        End If

        brush.Dispose()
        penaux.Dispose()

    End Sub

End Class
