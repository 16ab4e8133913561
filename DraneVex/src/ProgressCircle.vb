' Draws a circular progress ring with the percentage centred in it. One arc shows the done part in
' ProgressColor and another the rest in RemainderColor, both CircleWeight pixels thick. OnPaint
' derives both sweep angles from Percentage and places the text by measuring it. Each property
' setter stores its value and invalidates so the next paint uses it.
Imports System.Drawing.Drawing2D

Public Class ProgressCircle
    Inherits Panel

    Private m_progressColor As Color = Color.FromArgb(247, 138, 9)
    Private m_remainderColor As Color = Color.FromArgb(81, 81, 81)
    Private m_circleWeight As Integer = 5
    Private m_percentage As Integer = 0
    Private CenterSquare As New Rectangle(3, 4, 10, 12)

    Public Sub New()
        MyBase.New()
        Me.BackColor = Color.Transparent
    End Sub

    Protected Overrides Sub OnPaint(ByVal pEvent As PaintEventArgs)
        MyBase.OnPaintBackground(pEvent)

        ' 3.6 degrees per percent: 25 gives a 90 degree progress arc and a 270 degree remainder.
        Dim progressArc As Single = 3.6 * m_percentage
        Dim remainderArc As Single = 360 - progressArc

        Using progressPen As New Pen(m_progressColor, CSng(m_circleWeight)), remainderPen As New Pen(m_remainderColor, CSng(m_circleWeight))
            pEvent.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            ' The ellipse box is inset by half the pen weight so the stroke stays inside the
            ' panel. With weight 5, CInt(2.5) rounds to 2 and the size is Width - 5 by Height - 5.
            ' An angle of -90 starts at the top, and the sweep runs clockwise.
            pEvent.Graphics.DrawArc(progressPen, New Rectangle(New Point(CInt(m_circleWeight / 2), CInt(m_circleWeight / 2)), New Size(Width - m_circleWeight, Height - m_circleWeight)), -90, progressArc)
            ' Starts where the progress arc ends, so the two arcs together close the circle.
            pEvent.Graphics.DrawArc(remainderPen, New Rectangle(New Point(CInt(m_circleWeight / 2), CInt(m_circleWeight / 2)), New Size(Width - m_circleWeight, Height - m_circleWeight)), progressArc - 90, remainderArc)
        End Using

        Dim str As String = m_percentage.ToString() & "%"
        Dim textLength As SizeF = pEvent.Graphics.MeasureString(str, Font)
        ' Centres the measured text on the client area.
        Dim textPoint As New Point(CInt(ClientRectangle.Left + (ClientRectangle.Width / 2) - textLength.Width / 2),
                                   CInt(ClientRectangle.Top + (ClientRectangle.Height / 2) - textLength.Height / 2))

        Using textBrush As New SolidBrush(ForeColor)
            pEvent.Graphics.DrawString(str, Font, textBrush, textPoint)
        End Using
    End Sub

    Public Property RemainderColor() As Color
        Get
            Return m_remainderColor
        End Get
        Set(ByVal value As Color)
            m_remainderColor = value
            Invalidate()
        End Set
    End Property

    Public Property ProgressColor() As Color
        Get
            Return m_progressColor
        End Get
        Set(ByVal value As Color)
            m_progressColor = value
            Invalidate()
        End Set
    End Property

    Public Property Percentage() As Integer
        Get
            Return m_percentage
        End Get
        Set(ByVal value As Integer)
            m_percentage = value
            Invalidate()
        End Set
    End Property

    Public Property CircleWeight() As Integer
        Get
            Return m_circleWeight
        End Get
        Set(ByVal value As Integer)
            m_circleWeight = value
            Invalidate()
        End Set
    End Property

End Class
