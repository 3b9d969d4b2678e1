''' <summary>
''' Paints a clickable button onto a supplied Graphics surface in one of two modes. When Image holds
''' a picture it draws that picture (or ImageDisabled when not Enabled) inside an optional thin
''' frame; otherwise it draws a chamfered face with a drop shadow, a vertical gradient and centred
''' two-layer text. Hover state is recomputed on every Draw from the shared pointer position in
''' KCTools.MSX/MSY and is suppressed while KCTools reports resizing or scrolling, and the pressed
''' look comes from KCTools.MouseIsDown. The property setters only store values and Draw reads them
''' on each call, so a change shows on the next repaint. In text mode, hovering also writes the
''' button's Text into KCTools.MouseOverName.
''' </summary>
Public Class ButtonImgKC
    Inherits BasicInherit

    Private m_strText As String
    Private m_intTabIndex As Short = 0
    Private m_Font As Drawing.Font
    Private m_FontStyle As Drawing.FontStyle
    Private m_Alignment As Drawing.StringAlignment
    Private m_BottomColor As System.Drawing.Color = Drawing.Color.Aquamarine
    Private m_TopColor As Drawing.Color = Drawing.Color.Chartreuse
    Private m_FontColor As Drawing.Color = Drawing.Color.DarkRed
    Private m_blnWithArrow As Boolean
    Private m_blnWithBorder As Boolean = True

    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)
        Dim intDown As Integer = 0
        Dim sngFontSize As Single = 16.0!

        ' intDown nudges the hover-state caption one pixel right and down while the mouse button
        ' is held, so the text follows the face as it drops onto the shadow polygon; only the
        ' hover branch of text mode applies it.
        If KCTools.MouseIsDown Then intDown = 1

        ' A non-Nothing Image selects picture mode; an Image of Nothing falls through to the drawn
        ' text button.
        If Not Image Is Nothing Then
            ' The frame rectangle sits three pixels outside the control bounds on every side
            ' (Left-3 to Left+Width+2), so the hover fill and border surround the picture rather
            ' than covering it.
            Dim points() As Drawing.Point = {New Drawing.Point(Left - 3, Top - 3), _
                 New Drawing.Point(Left + Width + 2, Top - 3), _
                 New Drawing.Point(Left + Width + 2, Top + Height + 2), _
                 New Drawing.Point(Left - 3, Top + Height + 2)}

            ' Hover uses strict inequalities, so a pointer exactly on an edge does not count, and
            ' no highlight is drawn while a resize or scroll is in progress.
            If (KCTools.MSX > Left AndAlso KCTools.MSX < Left + Width AndAlso _
               KCTools.MSY > Top AndAlso KCTools.MSY < Top + Height) And Not KCTools.Resizing AndAlso Not KCTools.AmScrolling Then

                ' Filled before the image is drawn, so the highlight shows as a band around the
                ' picture and through any transparent pixels.
                Using sb As New Drawing.SolidBrush(objOptions.Style.Color_Mouse_Over)
                    GFX.FillPolygon(sb, points)
                End Using

                If Not MouseOverText = "" Then
                    Using sf2 As New Drawing.StringFormat
                        Using MouseOverLabel As New Drawing.Font(objOptions.Style.FontLabel.FontFamily, _
                                                  objOptions.Style.FontLabel.Size, _
                                                  objOptions.Style.FontLabel.Style, _
                                                  Drawing.GraphicsUnit.Pixel)

                            Dim MouseX As Single = GFX.MeasureString(MouseOverText, MouseOverLabel).Width

                            Using LabelBrush As New Drawing.SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                                ' The mouse-over caption is placed 20 pixels above and 10 pixels
                                ' right of the button's top-left corner, outside the button
                                ' itself.
                                GFX.DrawString(MouseOverText, _
                                               MouseOverLabel, _
                                               LabelBrush, _
                                               Left + 10, _
                                               Top - 20, sf2)

                            End Using
                        End Using
                    End Using

                End If

            End If
            ' WithBorder is read only in picture mode, whereas text mode always outlines its face;
            ' the frame is black when Enabled and grey when not.
            If WithBorder Then
                If Enabled Then
                    Using p As New Drawing.Pen(Drawing.Color.Black, 1)
                        GFX.DrawPolygon(p, points)
                    End Using
                Else
                    Using p As New Drawing.Pen(Drawing.Color.Gray, 1)
                        GFX.DrawPolygon(p, points)
                    End Using
                End If
            End If

            ' DrawImage with three points treats them as the upper-left, upper-right and
            ' lower-left corners of a parallelogram, so the picture is stretched to exactly
            ' Left..Left+Width by Top..Top+Height whatever its own size.
            Dim points2() As Drawing.Point = {New Drawing.Point(Left, Top), _
                 New Drawing.Point(Left + Width, Top), _
                 New Drawing.Point(Left, Top + Height)}

            ' Enabled picks between the two images. If the chosen one is Nothing or cannot be
            ' drawn, the exception is caught and the area stays without a picture for this paint.
            If Enabled Then
                Try
                    GFX.DrawImage(DirectCast(Image, Drawing.Image), points2)
                Catch ex As Exception

                End Try
            Else
                Try
                    GFX.DrawImage(DirectCast(ImageDisabled, Drawing.Image), points2)
                Catch ex As Exception

                End Try
            End If
        Else
            ' The font is rebuilt from the shared style on each paint in pixel units, so caption
            ' size tracks objOptions.Style.FontTextbox regardless of the Graphics page unit.
            Using fntTextbox As New Drawing.Font(objOptions.Style.FontTextbox.FontFamily, _
                                  objOptions.Style.FontTextbox.Size, _
                                  objOptions.Style.FontTextbox.Style, _
                                  Drawing.GraphicsUnit.Pixel)

                GFX.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                Using sf As New Drawing.StringFormat
                    ' Face outline: a rectangle with each corner cut diagonally by 2 pixels,
                    ' giving eight vertices clockwise from the top edge.
                    Dim points() As Drawing.Point = {New Drawing.Point(Left + 2, Top), _
                         New Drawing.Point(Left + Width - 2, Top), _
                         New Drawing.Point(Left + Width, Top + 2), _
                         New Drawing.Point(Left + Width, Top + Height - 2), _
                         New Drawing.Point(Left + Width - 2, Top + Height), _
                         New Drawing.Point(Left + 2, Top + Height), _
                         New Drawing.Point(Left, Top + Height - 2), _
                         New Drawing.Point(Left, Top + 2)}

                    ' The shadow is the same chamfered shape shifted 2 pixels right and 2 down; it
                    ' is painted first so the face covers all but a sliver along the right and
                    ' bottom edges.
                    Dim pointsShaddow() As Drawing.Point = {New Drawing.Point(Left + 2 + 2, Top + 2), _
                     New Drawing.Point(Left + Width - 2 + 2, Top + 2), _
                     New Drawing.Point(Left + Width + 2, Top + 2 + 2), _
                     New Drawing.Point(Left + Width + 2, Top + Height - 2 + 2), _
                     New Drawing.Point(Left + Width - 2 + 2, Top + Height + 2), _
                     New Drawing.Point(Left + 2 + 2, Top + Height + 2), _
                     New Drawing.Point(Left + 2, Top + Height - 2 + 2), _
                     New Drawing.Point(Left + 2, Top + 2 + 2)}

                    ' Caption size is measured once and used to centre both text passes. Example:
                    ' Width 80 and measured width 37.4 give 80 \ 2 = 40, and 37.4 rounds to 37
                    ' with 37 \ 2 = 18, so the dark idle pass starts at Left+24 and the coloured
                    ' one at Left+23.
                    Dim MouseS As Drawing.SizeF = GFX.MeasureString(Text, fntTextbox)
                    Dim MouseHoverx As Boolean = False
                    If (KCTools.MSX > Left AndAlso KCTools.MSX < Left + Width AndAlso _
                       KCTools.MSY > Top AndAlso KCTools.MSY < Top + Height) And Not KCTools.Resizing And Not MouseHoverx AndAlso Not KCTools.AmScrolling Then

                        ' A semi-transparent near-black shadow, drawn before the face in both
                        ' hover and idle states.
                        Using sb As New Drawing.SolidBrush(Drawing.Color.FromArgb(99, 2, 2, 2))
                            GFX.FillPolygon(sb, pointsShaddow)
                        End Using

                        ' Hover swaps the gradient ends (BottomColor at the top), so the face
                        ' visibly inverts under the pointer. The brush runs three pixels past the
                        ' bottom so it also covers the shadow-shifted polygon.
                        Using lgb As New Drawing.Drawing2D.LinearGradientBrush(New Drawing.Point(Left, Top), New Drawing.Point(Left, Top + Height + 3), BottomColor, TopColor)
                        ' While pressed, the face is painted on the shadow polygon, so it sits 2
                        ' pixels lower-right and hides the shadow, giving a pushed-in look; the
                        ' outline below follows the same choice.
                        If KCTools.MouseIsDown Then
                            GFX.FillPolygon(lgb, pointsShaddow)
                        Else
                            GFX.FillPolygon(lgb, points)
                        End If
                        End Using
                        ' The dark pass is drawn one pixel right and down of the light pass to
                        ' give the caption an embossed edge. Hover uses a fixed yellow top pass
                        ' instead of FontColor.
                        GFX.DrawString(Text, _
                                      fntTextbox, _
                                      Drawing.Brushes.Black, _
                                      Left + (Width \ 2) - (MouseS.Width \ 2) + intDown + 2, _
                                      Top + (Height \ 2) - (MouseS.Height \ 2) + intDown + 1, sf)

                        GFX.DrawString(Text, _
                                       fntTextbox, _
                                       Drawing.Brushes.Yellow, _
                                       Left + (Width \ 2) - (MouseS.Width \ 2) + intDown + 1, _
                                       Top + (Height \ 2) - (MouseS.Height \ 2) + intDown, sf)

                        ' Publishes the hovered button's caption into shared state; this Draw
                        ' writes it only in the text-mode hover branch.
                        KCTools.MouseOverName = Text

                        Using bp As New Drawing.Pen(Drawing.Color.Black, 1)
                            If KCTools.MouseIsDown Then
                                GFX.DrawPolygon(bp, pointsShaddow)
                            Else
                                GFX.DrawPolygon(bp, points)
                            End If
                        End Using
                    Else
                        Using sb As New Drawing.SolidBrush(Drawing.Color.FromArgb(99, 2, 2, 2))
                            GFX.FillPolygon(sb, pointsShaddow)
                        End Using

                        ' The idle gradient runs from TopColor at the top to BottomColor at the
                        ' bottom; with the defaults that is Chartreuse fading to Aquamarine.
                        Using lgb As New Drawing.Drawing2D.LinearGradientBrush(New Drawing.Point(Left, Top), New Drawing.Point(Left, Top + Height + 3), TopColor, BottomColor)
                            GFX.FillPolygon(lgb, points)
                        End Using
                        GFX.DrawString(Text, fntTextbox, Drawing.Brushes.Black, Left + (Width \ 2) - (MouseS.Width \ 2) + 2, Top + (Height \ 2) - (MouseS.Height \ 2) + 1, sf)

                        ' The idle caption uses FontColor (DarkRed by default) over the same black
                        ' offset pass.
                        Using sb As New Drawing.SolidBrush(FontColor)
                            GFX.DrawString(Text, _
                                           fntTextbox, _
                                           sb, _
                                           Left + (Width \ 2) - (MouseS.Width \ 2) + 1, _
                                           Top + (Height \ 2) - (MouseS.Height \ 2), sf)
                        End Using

                        Using p As New Drawing.Pen(Drawing.Color.Black, 1)
                            GFX.DrawPolygon(p, points)
                        End Using
                    End If
                End Using
            End Using

            ' Optional drop-down marker, drawn only in text mode after the face: a black downward
            ' triangle 8 pixels wide and 6 tall, its right corner 3 pixels inside the right edge
            ' and its top 6 pixels below Top.
            If WithArrow Then
                Dim points() As Drawing.PointF = {New Drawing.Point(Left + Width - 11, Top + 6), _
                     New Drawing.Point(Left + Width - 3, Top + 6), _
                     New Drawing.Point(Left + Width - 7, Top + 12)}
                Using sb As New Drawing.SolidBrush(Drawing.Color.Black)
                    GFX.FillPolygon(sb, points)
                End Using
            End If
        End If

    End Sub

    Public Property UniqueName() As String
        Get
            Return m_strUniqueName
        End Get
        Set(ByVal strName As String)
            m_strUniqueName = strName
        End Set
    End Property

    Private m_strUniqueName As String


    ''' <summary>
    ''' Image is typed Object, but the setter casts to System.Drawing.Image, so assigning anything
    ''' other than an Image or Nothing throws InvalidCastException.
    ''' </summary>
    Public Property Image() As Object
        Get
            Return m_imgEnabled
        End Get
        Set(ByVal value As Object)
            m_imgEnabled = DirectCast(value, System.Drawing.Image)
        End Set
    End Property
    Private m_imgEnabled As System.Drawing.Image


    ''' <summary>
    ''' Same cast rule as Image; Draw uses this picture in place of Image only when Enabled is
    ''' False.
    ''' </summary>
    Public Property ImageDisabled() As Object
        Get
            Return m_imgDisabled
        End Get
        Set(ByVal value As Object)
            m_imgDisabled = DirectCast(value, System.Drawing.Image)
        End Set
    End Property
    Private m_imgDisabled As System.Drawing.Image

    Public Property TopColor() As System.Drawing.Color
        Get
            Return m_TopColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_TopColor = Value
        End Set
    End Property

    Public Property BottomColor() As System.Drawing.Color
        Get
            Return m_BottomColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_BottomColor = Value
        End Set
    End Property

    Public Property FontColor() As System.Drawing.Color
        Get
            Return m_FontColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_FontColor = Value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return m_strText
        End Get
        Set(ByVal Value As String)
            m_strText = Value
        End Set
    End Property

    Public Property TabIndex() As Short
        Get
            Return m_intTabIndex
        End Get
        Set(ByVal Value As Short)
            m_intTabIndex = Value
        End Set
    End Property

    Public Property Font() As Drawing.Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As Drawing.Font)
            m_Font = Value
        End Set
    End Property

    Public Property FontStyle() As System.Drawing.FontStyle
        Get
            Return m_FontStyle
        End Get
        Set(ByVal Value As Drawing.FontStyle)
            m_FontStyle = Value
        End Set
    End Property

    Public Property Alignment() As Drawing.StringAlignment
        Get
            Return m_Alignment
        End Get
        Set(ByVal Value As Drawing.StringAlignment)
            m_Alignment = Value
        End Set
    End Property

    Public Property WithArrow() As Boolean
        Get
            Return m_blnWithArrow
        End Get
        Set(ByVal Value As Boolean)
            m_blnWithArrow = Value
        End Set
    End Property

    Public Property WithBorder() As Boolean
        Get
            Return m_blnWithBorder
        End Get
        Set(ByVal strName As Boolean)
            m_blnWithBorder = strName
        End Set
    End Property

End Class
