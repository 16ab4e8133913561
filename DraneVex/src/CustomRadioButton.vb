' Draws a radio button by hand: a ring in FillColor, or a FillImage in its place when checked,
' followed by the caption. OnPaint clears to BackColor, turns on anti-aliasing for the round
' shapes, then branches on Enabled: it uses FillColor and ForeColor when enabled and DimGray when
' disabled. The checked mark is a filled dot inset inside the ring. Setting either property stores
' the value and invalidates so the next paint shows it.
Imports System.Drawing.Drawing2D

Public Class CustomRadioButton
    Inherits RadioButton

    Private m_Color As Color = Color.FromArgb(247, 138, 9)
    Private m_Image As Bitmap = Nothing
    ''' <summary>
    ''' Ring bounds, shared with the image; the caption at x = 17 starts to the right of them.
    ''' </summary>
    Private CenterSquare As New Rectangle(2, 2, 12, 12)

    Public Sub New()
        MyBase.New()
        Me.BackColor = Color.Transparent
    End Sub

    Protected Overrides Sub OnPaint(ByVal pEvent As PaintEventArgs)
        MyBase.OnPaintBackground(pEvent)
        Using backBrush As New SolidBrush(Me.BackColor)
            pEvent.Graphics.FillRectangle(backBrush, Me.ClientRectangle)
        End Using
        ' Set before any shape is drawn so the ring and dot edges are smoothed.
        pEvent.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' With an image set no ring is drawn, so an unchecked button with an image shows only its
        ' caption.
        If m_Image Is Nothing Then
            Using ringPen As New Pen(If(Me.Enabled, m_Color, Color.DimGray), 2)
                pEvent.Graphics.DrawEllipse(ringPen, CenterSquare)
            End Using
        End If
        If Me.Enabled = True Then
            If Me.Checked = True Then
                If m_Image Is Nothing Then
                    Using dotBrush As New SolidBrush(m_Color)
                        ' Insetting by 3 on each side turns the 12 by 12 square at (2, 2) into a 6
                        ' by 6 dot at (5, 5), centred in the ring.
                        pEvent.Graphics.FillEllipse(dotBrush,
                                                    New Rectangle(CenterSquare.X + 3, CenterSquare.Y + 3,
                                                                  CenterSquare.Width - 6, CenterSquare.Height - 6))
                    End Using
                Else
                    pEvent.Graphics.DrawImage(Me.m_Image, CenterSquare)
                End If
            End If
            Using textBrush As New SolidBrush(Me.ForeColor)
                ' Point(17) gives (17, 0), placing the caption just past the ring.
                pEvent.Graphics.DrawString(Me.Text, Me.Font, textBrush, New Point(17))
            End Using
        Else
            If Me.Checked = True Then
                If m_Image Is Nothing Then
                    Using dotBrush As New SolidBrush(Color.DimGray)
                        pEvent.Graphics.FillEllipse(dotBrush,
                                                    New Rectangle(CenterSquare.X + 3, CenterSquare.Y + 3,
                                                                  CenterSquare.Width - 6, CenterSquare.Height - 6))
                    End Using
                Else
                    pEvent.Graphics.DrawImage(Me.m_Image, CenterSquare)
                End If
            End If
            Using textBrush As New SolidBrush(Color.DimGray)
                pEvent.Graphics.DrawString(Me.Text, Me.Font, textBrush, New Point(17))
            End Using
        End If
    End Sub

    Property FillColor() As Color
        Get
            Return Me.m_Color
        End Get
        Set(ByVal Value As Color)
            m_Color = Value
            Me.Invalidate()
        End Set
    End Property

    Property FillImage() As Bitmap
        Get
            Return Me.m_Image
        End Get
        Set(ByVal Value As Bitmap)
            m_Image = Value
            Me.Invalidate()
        End Set
    End Property

End Class
