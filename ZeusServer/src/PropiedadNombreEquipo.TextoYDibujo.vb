Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports ZeusServer.PictureBoxExtension
Imports System.Drawing.Drawing2D

Partial Public Class PropiedadNombreEquipo
    Inherits TransPicBox

    Public m_tamaño_texto As Single = 10

	''' <summary>
	''' Assigning through Tag_ID rather than the field also registers the key in m_valor with value
	''' 0.
	''' </summary>
	Public Sub New()
		color_fondo = Color.White
		Me.Tag_ID = "_propiedad_nombre_equipo"
	End Sub

    <Category("General")> _
    <Nombre("tamaño texto")> _
    <Descripcion("El tamaño del texto.")> _
    Public Property tamaño_texto() As Single
        Get
            Return m_tamaño_texto
        End Get
        Set(ByVal value As Single)
            ' Sizes of zero or less are ignored, since the Font built in OnPaint would throw for
            ' them.
            If value > 0 Then
                m_tamaño_texto = value
            End If
        End Set
    End Property

	<Category("General")> _
	<Nombre("alineación texto")> _
	<Descripcion("La alineación del texto. Puede ser izquierda, derecha o centrado.")> _
	<TypeConverter(GetType(ComboAlineacionTexto))> _
	Public Property alineacion() As String
		Get
			' OnPaint only draws text when the stored form is "left", "center" or "right"; any
			' other value leaves the text undrawn.
			Dim aux As String = m_alineacion
			For Each txt In TransPicBox.PosiblesValoresAlineacionTexto
				aux = aux.Replace(Lang.Translate(txt, 2), Lang.Translate(txt, -1))
			Next

			Return aux
		End Get
		Set(ByVal value As String)
			Dim aux As String = value
			For Each txt In TransPicBox.PosiblesValoresAlineacionTexto
				aux = aux.Replace(Lang.Translate(txt, -1), Lang.Translate(txt, 2))
			Next

			m_alineacion = aux
		End Set
	End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        graphics = e.Graphics


        If estoy_visible() AndAlso Dibujarme Then
            Dim b As New SolidBrush(Me.color_fondo)
            graphics.FillRectangle(b, 1, 1, ClientRectangle.Width - 2, ClientRectangle.Height - 2)
            b.Dispose()
            ' Unknown colour names keep the blue default; "original" draws in black.
            Dim colorFuente As Brush = Brushes.Blue
            Select Case m_color_estado_inicial
                Case "gray" : colorFuente = Brushes.Gray
                Case "white" : colorFuente = Brushes.White
                Case "red" : colorFuente = Brushes.Red
                Case "green" : colorFuente = Brushes.LimeGreen
                Case "blue" : colorFuente = Brushes.Blue
                Case "brown" : colorFuente = Brushes.Brown
                Case "yellow" : colorFuente = Brushes.Yellow
                Case "orange" : colorFuente = Brushes.Orange
                Case "original" : colorFuente = Brushes.Black
            End Select

            Dim txt As String = ""
            ' With no text set, the translated placeholder is shown instead.
            If m_texto = "" Then
                Dim aux As String = "<nombre_equipo>"
                txt = Lang.Translate(aux, -1)
            Else
                txt = m_texto
            End If
            Dim f As Font = New Font("Arial", m_tamaño_texto, FontStyle.Bold)
            Select Case m_alineacion
                Case "left"
                    ' Vertical centring uses integer division: a height of 40 and a measured text
                    ' height of 15.4 give 40 \ 2 - 15 \ 2 = 13.
                    graphics.DrawString(txt, f, colorFuente, ClientRectangle.X, ClientRectangle.Height \ 2 - CLng(graphics.MeasureString(txt, f).Height) \ 2)
                Case "center"
                    graphics.DrawString(txt, f, colorFuente, ClientRectangle.Width \ 2 - CLng(graphics.MeasureString(txt, f).Width) \ 2, ClientRectangle.Height \ 2 - CLng(graphics.MeasureString(txt, f).Height) \ 2)
                Case "right"
                    ' The unrounded width makes the text end exactly at the right edge.
                    graphics.DrawString(txt, f, colorFuente, ClientRectangle.Width - graphics.MeasureString(txt, f).Width, ClientRectangle.Height \ 2 - CLng(graphics.MeasureString(txt, f).Height) \ 2)
            End Select
            f.Dispose()

        End If

        ' The selection outline is drawn even when the content is hidden or Dibujarme is off.
        If Selected Then
            Dim pen As Pen = New Pen(Color.Black)
            pen.DashStyle = DashStyle.Dash
            ' DrawRectangle covers one pixel more than its size, so Width - 1 and Height - 1 keep
            ' the dashed line inside the control.
            graphics.DrawRectangle(pen, ClientRectangle.X, ClientRectangle.Y, Width - 1, Height - 1)
            pen.Dispose()
			' Four 5-pixel squares mark the corners.
			graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, 0, 5, 5)
			graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), ClientRectangle.Width - 5, 0, 5, 5)
			graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), 0, ClientRectangle.Height - 5, 5, 5)
			graphics.FillRectangle(If(Selected, Brushes.Black, Brushes.Transparent), ClientRectangle.Width - 5, ClientRectangle.Height - 5, 5, 5)
		End If


    End Sub
End Class
