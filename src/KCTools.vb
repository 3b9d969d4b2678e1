''' <summary>
''' Mouse state shared by Form1, frmGearTrax and the drawn KC controls, and the small drawing helpers
''' the KC controls use. MSX and MSY are the last pointer position over Form1.PIX (PIX client
''' coordinates); every control tests its own hover and press state against them when it draws.
''' </summary>
Public Module KCTools

    Public MSX As Short
    Public MSY As Short
    ''' <summary>True while a window edge is being dragged; controls show no hover meanwhile.</summary>
    Public Resizing As Boolean
    ''' <summary>Set by PIX_MouseDown, cleared by PIX_MouseUp.</summary>
    Public MouseIsDown As Boolean
    ''' <summary>Text of the control under the pointer (its name or mouse-over text).</summary>
    Public MouseOverName As String = ""
    Public AmScrolling As Boolean
    ''' <summary>Screen position of the pointer when a window drag started.</summary>
    Public DragX, DragY As Integer
    ''' <summary>Position of the dragged window when the drag started.</summary>
    Public FormX, FormY As Integer

    Public Sub KCDrawLine(ByVal GFX As Graphics, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal LineColor As Color, ByVal LineWidth As Single)
        Using p As New Pen(LineColor, LineWidth)
            GFX.DrawLine(p, X1, Y1, X2, Y2)
        End Using
    End Sub

    ''' <summary>
    ''' True when the point (X, Y) lies inside the polygon (even-odd rule: count the edges that a ray
    ''' to the right of the point crosses).
    ''' </summary>
    Public Function KCIsSpotWithinPolygon(ByVal Polygon() As PointF, ByVal X As Single, ByVal Y As Single) As Boolean
        Dim blnInside As Boolean = False
        Dim j As Integer = Polygon.Length - 1
        For i As Integer = 0 To Polygon.Length - 1
            If (Polygon(i).Y > Y) <> (Polygon(j).Y > Y) AndAlso _
               X < (Polygon(j).X - Polygon(i).X) * (Y - Polygon(i).Y) / (Polygon(j).Y - Polygon(i).Y) + Polygon(i).X Then
                blnInside = Not blnInside
            End If
            j = i
        Next
        Return blnInside
    End Function

End Module
