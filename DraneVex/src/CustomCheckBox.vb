''' <summary>
''' Draws a check box by hand instead of the system glyph. It draws a square outlined in FillColor,
''' or puts a FillImage in its place when checked, and then the caption to its right. OnPaint clears
''' to BackColor, draws the box, then branches on Enabled: it uses FillColor and ForeColor when
''' enabled and DimGray for everything when disabled. Both properties store their value and call
''' Invalidate so the next paint picks it up.
''' </summary>
Public Class CustomCheckBox
    Inherits CheckBox

    Private m_Color As Color = Color.FromArgb(247, 138, 9)
    Private m_Image As Bitmap = Nothing
    ''' <summary>
    ''' Box bounds shared by the outline and the image run from 2 to 14 on both axes, so the caption
    ''' at x = 17 clears them.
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
        ' With an image set no outline is drawn, so an unchecked box with an image shows nothing
        ' but its caption.
        If m_Image Is Nothing Then
            Using boxPen As New Pen(If(Me.Enabled, m_Color, Color.DimGray), 2)
                pEvent.Graphics.DrawRectangle(boxPen, CenterSquare)
            End Using
        End If
        If Me.Enabled = True Then
            If Me.Checked = True Then
                If m_Image Is Nothing Then
                    Using checkFont As New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold),
                          checkBrush As New SolidBrush(m_Color)
                        ' Point(1) packs x into the low 16 bits and y into the high ones, giving
                        ' (1, 0); Point(17) for the caption likewise gives (17, 0).
                        pEvent.Graphics.DrawString("√", checkFont, checkBrush, New Point(1))
                    End Using
                Else
                    pEvent.Graphics.DrawImage(Me.m_Image, CenterSquare)
                End If
            End If
            Using textBrush As New SolidBrush(Me.ForeColor)
                pEvent.Graphics.DrawString(Me.Text, Me.Font, textBrush, New Point(17))
            End Using
        Else
            If Me.Checked = True Then
                If m_Image Is Nothing Then
                    Using checkFont As New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold),
                          checkBrush As New SolidBrush(Color.DimGray)
                        pEvent.Graphics.DrawString("√", checkFont, checkBrush, New Point(1))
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
