''' <summary>
''' Draws the left-pointing triangle that retracts the side bar, filled with the hover colour when
''' the pointer is in the rightmost 15 px of its box. It also draws a vertical border line down the
''' form at the triangle's right edge.
''' </summary>
Public Class SideRetactor
    Inherits GearTrax.BasicInherit

    Private m_strProperty As String

    Public Sub Draw(ByVal GFX As Graphics)

        Dim ArrowShape() As PointF

        'THIS IS THE LARGE ARROW THAT RETRACTS THE SIDE BAR
        ArrowShape = {New Point(Left, Top + Height * 0.5), _
                      New Point(Left + Width, Top), _
                      New Point(Left + Width, Top + Height)}

        ' Only this 15 px strip triggers the highlight, not the whole triangle.
        If MSX > Left + Width - 15 AndAlso MSX < Left + Width AndAlso MSY > Top AndAlso MSY < Top + Height Then
            Using highlightTextbox As New SolidBrush(objOptions.Style.Color_Mouse_Over)
                GFX.FillPolygon(highlightTextbox, ArrowShape)
            End Using

        Else
            Using highlightTextbox As New SolidBrush(objOptions.Style.Color_Textbox)
                GFX.FillPolygon(highlightTextbox, ArrowShape)
            End Using
        End If

        Using bPen As New Pen(objOptions.Style.Color_Textbox_Border, 1)
            ' The line spans from y 26 to 4 px above Form1's height, whatever this control's own
            ' Top and Height are.
            GFX.DrawLine(bPen, New Point(Left + Width, 26), New Point(Left + Width, Form1.Height - 4))
            GFX.DrawPolygon(bPen, ArrowShape)
        End Using
    End Sub

    Public Property PropertyName As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal value As String)
            m_strProperty = value
        End Set
    End Property
End Class
