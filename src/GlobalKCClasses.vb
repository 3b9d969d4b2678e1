''' <summary>
''' Owner-drawn window chrome: four small button icons (TetherButtonKC, RedoButton, OptionsButton,
''' ExitButton) and two frame painters, one with a gradient title strip and one without. Each class
''' draws only when the owner calls its Draw method with a Graphics during a paint pass, using the
''' position, size and MouseOverText it gets through BasicInherit. The buttons test hover by
''' comparing the mouse coordinates stored in KCTools.MSX and KCTools.MSY with their rectangle at
''' paint time. When hovered, they draw with a 2-pixel pen and show a caption in the label font and
''' colour from Default1.objOptions.Style. Because hover is checked only when Draw runs, the
''' highlight follows the mouse only if the owner repaints after the mouse moves.
''' </summary>
Public Class TetherButtonKC
    Inherits BasicInherit
    ''' <summary>
    ''' Pixel step between the two links of the icon, both across and down; it also makes each
    ''' link's diameter Height minus Offset. It is read on every draw, so a change shows on the next
    ''' repaint.
    ''' </summary>
    Private m_intOffset As Short = 2

    Public Sub New()
    End Sub
    Public Sub draw(ByVal GFX As System.Drawing.Graphics)
        ' Nothing is drawn, caption included, unless DefaultGTX.PROMode is set.
        If DefaultGTX.PROMode = False Then Exit Sub
        Dim intRadius As Short = Height / 2
        ' Example with Height 16 and the default Offset 2: intSquare is 14 and intThird is 7. Each
        ' link is two 14-pixel half circles whose boxes start 21 pixels apart, and the second link
        ' starts 19 pixels right of the first and 2 pixels higher. The "/" gives a Double that is
        ' rounded back into a Short, so odd values round.
        Dim intThird As Short = (Height - Offset) / 2
        Dim intSquare As Short = Height - Offset
        Dim intY As Short = Top + intRadius + 2
        Dim strText As String = MouseOverText
        ' The hover test includes Left and Top and excludes Left+Width and Top+Height. It uses
        ' Width, which is independent of the drawn outline; that outline reaches Left + intThird*7
        ' - Offset, which is 47 pixels for Height 16.
        If KCTools.MSX > Left - 1 AndAlso KCTools.MSX < (Left + Width) AndAlso KCTools.MSY > Top - 1 AndAlso KCTools.MSY < (Top + Height) Then

            'draw a highlighted tether button near your mouse
            Using AnimatedPen As New Pen(Brushes.Black, 2)

                ' This is the hovered state; only one of the two branches runs, so the icon is
                ' drawn once, with either a 2-pixel or a 1-pixel pen. The arcs sweep 180 degrees
                ' from 90 (left half) or 270 (right half), because GDI+ angles run clockwise from
                ' the positive x axis.
                GFX.DrawArc(AnimatedPen, Left, Top + Offset, intSquare, intSquare, 90, 180)
                GFX.DrawArc(AnimatedPen, Left + intThird * 3, Top + Offset, intSquare, intSquare, 270, 180)
                GFX.DrawArc(AnimatedPen, Left + intThird * 3 - Offset, Top, intSquare, intSquare, 90, 180)
                GFX.DrawArc(AnimatedPen, Left + intThird * 6 - Offset, Top, intSquare, intSquare, 270, 180)
                GFX.DrawLine(AnimatedPen, Left + intThird, Top + intSquare + Offset, Left + intThird * 4, Top + intSquare + Offset)
                ' The first link's top edge stops at intThird*2, and the second link's bottom edge
                ' starts at intThird*6. This leaves gaps where the other link's arc crosses, so
                ' the two outlines read as linked.
                GFX.DrawLine(AnimatedPen, Left + intThird, Top + Offset, Left + intThird * 2, Top + Offset)
                GFX.DrawLine(AnimatedPen, Left + intThird * 4 - Offset, Top, Left + intThird * 7 - Offset, Top)
                GFX.DrawLine(AnimatedPen, Left + intThird * 6, Top + intSquare, Left + intThird * 7 - Offset, Top + intSquare)

                ' When the tether option is on, a diagonal across the whole Width by Height
                ' rectangle strikes through the icon.
                If Default1.objOptions.Tether_Graphics_Form Then
                    GFX.DrawLine(AnimatedPen, Left, Top, Left + Width, Top + Height)
                End If
            End Using

            ' MouseOverText only gates the caption; an empty string skips it even while hovered.
            If MouseOverText <> "" Then
                Using MyStringFormat As New StringFormat
                    If Default1.objOptions.Tether_Graphics_Form Then
                        ' FontStyle.Strikeout is added to the label style, so the caption is
                        ' struck through like the icon.
                        Using MyFont As New Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style + FontStyle.Strikeout, GraphicsUnit.Pixel)
                            Dim SizeF As SizeF = GFX.MeasureString(strText, MyFont)
                            Using CaptionBrush As New SolidBrush(Default1.objOptions.Style.Color_Font_TypicalLabel)
                                ' The caption is placed right of the icon at Left + intSquare*5
                                ' (70 pixels for Height 16), level with the button's top.
                                GFX.DrawString(strText, MyFont, CaptionBrush, Left + intSquare * 5, Top, MyStringFormat)
                            End Using
                        End Using
                    Else
                        Using MyFont As New Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                            Dim SizeF As SizeF = GFX.MeasureString(strText, MyFont)
                            Using CaptionBrush As New SolidBrush(Default1.objOptions.Style.Color_Font_TypicalLabel)
                                GFX.DrawString(strText, MyFont, CaptionBrush, Left + intSquare * 5, Top, MyStringFormat)
                            End Using
                        End Using
                    End If
                End Using
            End If
        Else
            ' This is the resting state, with the same outline as the hovered branch but a 1-pixel
            ' pen.
            Using AnimatedPen As New Pen(Brushes.Black, 1)
                GFX.DrawArc(AnimatedPen, Left, Top + Offset, intSquare, intSquare, 90, 180)
                GFX.DrawArc(AnimatedPen, Left + intThird * 3, Top + Offset, intSquare, intSquare, 270, 180)
                GFX.DrawArc(AnimatedPen, Left + intThird * 3 - Offset, Top, intSquare, intSquare, 90, 180)
                GFX.DrawArc(AnimatedPen, Left + intThird * 6 - Offset, Top, intSquare, intSquare, 270, 180)
                GFX.DrawLine(AnimatedPen, Left + intThird, Top + intSquare + Offset, Left + intThird * 4, Top + intSquare + Offset)
                GFX.DrawLine(AnimatedPen, Left + intThird, Top + Offset, Left + intThird * 2, Top + Offset)
                GFX.DrawLine(AnimatedPen, Left + intThird * 4 - Offset, Top, Left + intThird * 7 - Offset, Top)
                GFX.DrawLine(AnimatedPen, Left + intThird * 6, Top + intSquare, Left + intThird * 7 - Offset, Top + intSquare)

                If Default1.objOptions.Tether_Graphics_Form Then GFX.DrawLine(AnimatedPen, Left, Top, Left + Width, Top + Height)
            End Using
        End If
    End Sub

    Public Property Offset() As Short
        Get
            Return m_intOffset
        End Get
        Set(ByVal value As Short)
            m_intOffset = value
        End Set
    End Property
End Class

''' <summary>
''' Draws a curved-arrow icon, then builds its caption from the redo collection that belongs to the
''' selected tab.
''' </summary>
Public Class RedoButton
    Inherits BasicInherit
    Public Sub New()
    End Sub
    Public Sub draw(ByVal GFX As System.Drawing.Graphics)
        ' intY equals the arc's vertical centre (its box starts at Top+2 and is Height tall). This
        ' puts the arrow stem where the arc's right end lies.
        Dim intRadius As Short = Height / 2
        Dim intY As Short = Top + intRadius + 2
        Using AnimatedPen As New Pen(Brushes.Black, 1)
            ' A 270-degree arc runs clockwise from the bottom (90) past the left and top to the
            ' right side (0), leaving the bottom-right quarter open.
            GFX.DrawArc(AnimatedPen, Left + 1, Top + 2, Height, Height, 90, 360 - 90)
            ' The arrowhead is a 4-pixel stem down from intY, with strokes back up to intY-1, 3
            ' pixels either side. Its x is fixed at Left+15, which matches the arc's right edge
            ' (Left+1+Height) exactly only when Height is 14.
            GFX.DrawLine(AnimatedPen, Left + 15, intY, Left + 15, intY + 4)
            GFX.DrawLine(AnimatedPen, Left + 15, intY + 4, Left + 15 - 3, intY - 1)
            GFX.DrawLine(AnimatedPen, Left + 15, intY + 4, Left + 15 + 3, intY - 1)

        End Using
        ' Starts as MouseOverText, which stays the caption when the selected tab matches none of
        ' the cases below.
        Dim strText As String = MouseOverText

        ' The tab index is compared with each Enum_Object member's GetHashCode, which for an
        ' integer-based enum is its numeric value. The cases therefore match only when tab indexes
        ' equal those values.
        Select Case DefaultGTX.tabGearTraxSelectedIndex
            Case Is = GearTraxObjects.Enum_Object.Spur_Gear.GetHashCode
                ' Each case reads the item at index Count of that tab's redo collection (the last
                ' item when the collection is 1-based) and shows its strPropertyName. An empty
                ' collection gives "Redo is empty" without indexing.
                If DefaultGTX.colRedoSpur.Count > 0 Then
                    strText = "Redo " + DefaultGTX.colRedoSpur.Item(DefaultGTX.colRedoSpur.Count).strPropertyName
                Else
                    strText = "Redo is empty"
                End If

            Case Is = GearTraxObjects.Enum_Object.Bevel_Gear.GetHashCode
                If DefaultGTX.colRedoBevel.Count > 0 Then
                    strText = "Redo " + DefaultGTX.colRedoBevel.Item(DefaultGTX.colRedoBevel.Count).strPropertyName
                Else
                    strText = "Redo is empty"
                End If
            Case Is = GearTraxObjects.Enum_Object.Sprocket.GetHashCode
                If DefaultGTX.colRedoSprockets.Count > 0 Then
                    strText = "Redo " + DefaultGTX.colRedoSprockets.Item(DefaultGTX.colRedoSprockets.Count).strPropertyName
                Else
                    strText = "Redo is empty"
                End If
            Case Is = GearTraxObjects.Enum_Object.Gear_Belt.GetHashCode
                If DefaultGTX.colRedoGearBelt.Count > 0 Then
                    strText = "Redo " + DefaultGTX.colRedoGearBelt.Item(DefaultGTX.colRedoGearBelt.Count).strPropertyName
                Else
                    strText = "Redo is empty"
                End If
            Case Is = GearTraxObjects.Enum_Object.Belt_Pulleys.GetHashCode
                If DefaultGTX.colRedoBeltPulleys.Count > 0 Then
                    strText = "Redo " + DefaultGTX.colRedoBeltPulleys.Item(DefaultGTX.colRedoBeltPulleys.Count).strPropertyName
                Else
                    strText = "Redo is empty"
                End If
            Case Is = GearTraxObjects.Enum_Object.Worm_Gear.GetHashCode
                If DefaultGTX.colRedoWGS.Count > 0 Then
                    strText = "Redo " + DefaultGTX.colRedoWGS.Item(DefaultGTX.colRedoWGS.Count).strPropertyName
                Else
                    strText = "Redo is empty"
                End If
            Case Is = GearTraxObjects.Enum_Object.Splines.GetHashCode
                If DefaultGTX.colRedoSplines.Count > 0 Then
                    strText = "Redo " + DefaultGTX.colRedoSplines.Item(DefaultGTX.colRedoSplines.Count).strPropertyName
                Else
                    strText = "Redo is empty"
                End If
            Case Is = GearTraxObjects.Enum_Object.Cycloidal.GetHashCode
                If DefaultGTX.colRedoCycloidal.Count > 0 Then
                    strText = "Redo " + DefaultGTX.colRedoCycloidal.Item(DefaultGTX.colRedoCycloidal.Count).strPropertyName
                Else
                    strText = "Redo is empty"
                End If
            Case Is = GearTraxObjects.Enum_Object.Elliptical.GetHashCode
                If DefaultGTX.colRedoElliptical.Count > 0 Then
                    strText = "Redo " + DefaultGTX.colRedoElliptical.Item(DefaultGTX.colRedoElliptical.Count).strPropertyName
                Else
                    strText = "Redo is empty"
                End If
            Case Is = GearTraxObjects.Enum_Object.Options.GetHashCode
                If DefaultGTX.colRedoOptions.Count > 0 Then
                    strText = "Redo " + DefaultGTX.colRedoOptions.Item(DefaultGTX.colRedoOptions.Count).strPropertyName
                Else
                    strText = "Redo is empty"
                End If

        End Select

        ' The hover area is a Height by Height square from Left, Top; Width is not used.
        If KCTools.MSX > Left - 1 AndAlso KCTools.MSX < (Left + Height) AndAlso KCTools.MSY > Top - 1 AndAlso KCTools.MSY < (Top + Height) Then
            ' Draws over the thin icon drawn above with a 2-pixel pen, thickening it in place.
            Using AnimatedPen As New Pen(Brushes.Black, 2)
                GFX.DrawArc(AnimatedPen, Left + 1, Top + 2, Height, Height, 90, 360 - 90)
                GFX.DrawLine(AnimatedPen, Left + 15, intY, Left + 15, intY + 4)
                GFX.DrawLine(AnimatedPen, Left + 15, intY + 4, Left + 15 - 3, intY - 1)
                GFX.DrawLine(AnimatedPen, Left + 15, intY + 4, Left + 15 + 3, intY - 1)
            End Using
            ' The test is on MouseOverText but the text drawn is strText, so an empty
            ' MouseOverText also hides the redo status.
            If MouseOverText <> "" Then
                Using MyFont As New Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                    Using MyStringFormat As New StringFormat
                        Dim SizeF As SizeF = GFX.MeasureString(strText, MyFont)
                        Using CaptionBrush As New SolidBrush(Default1.objOptions.Style.Color_Font_TypicalLabel)
                            ' The caption is centred on the button's left edge, using the measured
                            ' text width, 24 pixels below its top.
                            GFX.DrawString(strText, MyFont, CaptionBrush, Left - (SizeF.Width * 0.5), Top + 24, MyStringFormat)
                        End Using
                    End Using
                End Using
            End If
        End If
    End Sub

End Class
''' <summary>
''' Draws a circle crossed by horizontal, vertical and diagonal lines, redrawn thicker and captioned
''' on hover.
''' </summary>
Public Class OptionsButton
    Inherits BasicInherit

    Public Sub New()
    End Sub

    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)
        Using AnimatedPen As New Pen(Brushes.Black, 1)
            ' Centred in the square. The horizontal and vertical lines run the full Square side
            ' through that centre.
            DrawRoutines.DrawCircleKC(GFX, Left + (Square / 2), Top + (Square / 2), 6, AnimatedPen)
            KCTools.KCDrawLine(GFX, Left, Top + (Square / 2), Left + Square, Top + (Square / 2), Color.Black, 1)
            KCTools.KCDrawLine(GFX, Left + (Square / 2), Top, Left + (Square / 2), Top + Square, Color.Black, 1)

            ' The diagonals use fixed offsets 2 and 14, so they cross at the centre only when
            ' Square is 16. "Left + +2" is a unary plus, the same as Left + 2.
            KCTools.KCDrawLine(GFX, Left + 2, Top + 2, Left + 14, Top + 14, Color.Black, 1)
            KCTools.KCDrawLine(GFX, Left + 14, Top + 2, Left + +2, Top + 14, Color.Black, 1)

        End Using

        ' Square (Width) is used on both axes, so a Height set apart from Square has no effect on
        ' hover.
        If KCTools.MSX > Left - 1 AndAlso KCTools.MSX < (Left + Square) AndAlso KCTools.MSY > Top - 1 AndAlso KCTools.MSY < (Top + Square) Then
            Using AnimatedPen As New Pen(Brushes.Black, 2)
                DrawRoutines.DrawCircleKC(GFX, Left + (Square / 2), Top + (Square / 2), 6, AnimatedPen)
                KCTools.KCDrawLine(GFX, Left, Top + (Square / 2), Left + Square, Top + (Square / 2), Color.Black, 2)
                KCTools.KCDrawLine(GFX, Left + (Square / 2), Top, Left + (Square / 2), Top + Square, Color.Black, 2)

                KCTools.KCDrawLine(GFX, Left + 2, Top + 2, Left + 14, Top + 14, Color.Black, 2)
                KCTools.KCDrawLine(GFX, Left + 14, Top + 2, Left + +2, Top + 14, Color.Black, 2)
            End Using

            If MouseOverText <> "" Then
                Using MyFont As New Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                    Using MyStringFormat As New StringFormat
                        Dim SizeF As SizeF = GFX.MeasureString(MouseOverText, MyFont)
                        Using CaptionBrush As New SolidBrush(Default1.objOptions.Style.Color_Font_TypicalLabel)
                            GFX.DrawString(MouseOverText, MyFont, CaptionBrush, Left - (SizeF.Width * 0.5), Top + 24, MyStringFormat)
                        End Using
                    End Using
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads Width but writes both Width and Height, so setting it keeps the button square.
    ''' </summary>
    Public Property Square() As Short
        Get
            Return Width
        End Get
        Set(ByVal value As Short)
            Width = value
            Height = value
        End Set
    End Property
End Class

''' <summary>
''' Draws a red circle, open at the top, with a vertical stroke through the opening; it is thickened
''' and captioned on hover.
''' </summary>
Public Class ExitButton
    Inherits BasicInherit
    Private m_blnChecked As Boolean
    ''' <summary>
    ''' The side used by Draw and the hover test. It is kept apart from the inherited Width and
    ''' Height, which this class does not read.
    ''' </summary>
    Private m_intSquare As Short = 16

    Public Sub New()
    End Sub

    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)
        Using AnimatedPen As New Pen(Brushes.Red, 1)
            Dim intHalf As Short = Square / 2
            ' The arc sits in a fixed 14-pixel box. It starts at 300 degrees and sweeps 300
            ' clockwise to 240, leaving a 60-degree gap centred on the top. With Square 16 the box
            ' centre is Left+8, the x of the stroke, and the stroke runs from Top to Top+10, down
            ' through the gap to just past the centre.
            GFX.DrawArc(AnimatedPen, Left + 1, Top + 2, 14, 14, 360 - 60, 360 - 60)
            GFX.DrawLine(AnimatedPen, Left + intHalf, Top, Left + intHalf, Top + intHalf + 2)


        End Using

        'Check for form close button mouse over 
        If KCTools.MSX > Left - 1 AndAlso KCTools.MSX < (Left + Square) AndAlso KCTools.MSY > Top - 1 AndAlso KCTools.MSY < (Top + Square) Then
            'draw close button in red with a double line
            Using AnimatedPen As New Pen(Brushes.Red, 2)
                Dim intHalf As Short = Square / 2
                GFX.DrawArc(AnimatedPen, Left + 1, Top + 2, 14, 14, 360 - 60, 360 - 60)
                GFX.DrawLine(AnimatedPen, Left + intHalf, Top, Left + intHalf, Top + intHalf + 2)
            End Using

            If MouseOverText <> "" Then
                Using MyFont As New Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                    Using MyStringFormat As New StringFormat
                        Dim SizeF As SizeF = GFX.MeasureString(MouseOverText, MyFont)
                        Using CaptionBrush As New SolidBrush(Default1.objOptions.Style.Color_Font_TypicalLabel)
                            ' The text is drawn its full measured width left of Left, so it ends
                            ' at the button's left edge, 24 pixels below its top.
                            GFX.DrawString(MouseOverText, MyFont, CaptionBrush, Left - SizeF.Width, Top + 24, MyStringFormat)
                        End Using
                    End Using
                End Using
            End If
        End If
    End Sub
    Public Property Square() As Short
        Get
            Return m_intSquare
        End Get
        Set(ByVal value As Short)
            m_intSquare = value
        End Set
    End Property
End Class

''' <summary>
''' Paints a framed window from the origin 0,0 using Width and Height, not Left and Top, so it
''' outlines the surface behind the passed Graphics only when Width and Height match it.
''' </summary>
Public Class FormFrameKC
    Inherits BasicInherit
    Private m_FormColor1 As Color = Color.LightBlue
    Private m_FormColor2 As Color = Color.MediumSlateBlue
    Private m_FormColor3 As Color = Color.Magenta
    Private m_blnVisible As Boolean = True

    Public Sub New()
    End Sub

    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)

        ' The gradient runs vertically from the style's upper colour at y 0 to its lower colour at
        ' y 25, filling a 26-pixel strip across Width-1.
        Using MyFormBrush As New Drawing2D.LinearGradientBrush(New Point(0, 0),
                                            New Point(0, 25),
                                            Default1.objOptions.Style.Color_GearTrax_Frame_Upper,
                                            Default1.objOptions.Style.Color_GearTrax_Frame_Lower)
            GFX.FillRectangle(MyFormBrush, 0, 0, Width - 1, 26)
            KCTools.KCDrawLine(GFX, 0, 0, Width - 1, 0, Color.Black, 1) 'Draws left, top edge
        End Using

        ' Each side is four pixels deep: a black outer line, two frame-colour lines, then a black
        ' inner line that starts at y 26, below the title strip. The state comes from the
        ' DefaultGTX.chkTetherGraphicsForm check box rather than the option TetherButtonKC reads.
        ' When ticked, the side lines run the full Height. When unticked, the frame-colour lines
        ' stop 1 and 2 pixels short, stepping in to meet the bottom rows.
        If DefaultGTX.chkTetherGraphicsForm.Checked Then

            KCTools.KCDrawLine(GFX, 0, 0, 0, Height, Color.Black, 1) 'Draws left, top edge
            KCTools.KCDrawLine(GFX, 1, 1, 1, Height, Default1.objOptions.Style.Color_GearTrax_Frame, 1) 'Draws left, top edge
            KCTools.KCDrawLine(GFX, 2, 2, 2, Height, Default1.objOptions.Style.Color_GearTrax_Frame, 1) 'Draws left, top edge
            KCTools.KCDrawLine(GFX, 3, 26, 3, Height - 3, Color.Black, 1) 'Draws left, top edge
        Else

            KCTools.KCDrawLine(GFX, 0, 0, 0, Height, Color.Black, 1) 'Draws left, top edge
            KCTools.KCDrawLine(GFX, 1, 1, 1, Height - 1, Default1.objOptions.Style.Color_GearTrax_Frame, 1) 'Draws left, top edge
            KCTools.KCDrawLine(GFX, 2, 2, 2, Height - 2, Default1.objOptions.Style.Color_GearTrax_Frame, 1) 'Draws left, top edge
            KCTools.KCDrawLine(GFX, 3, 26, 3, Height - 3, Color.Black, 1) 'Draws left, top edge
        End If
        ' When ticked, the outer bottom line spans only x 3 to Width-4. When unticked, it spans
        ' the full width.
        If DefaultGTX.chkTetherGraphicsForm.Checked Then
            KCTools.KCDrawLine(GFX, 3, Height - 1, Width - 4, Height - 1, Color.Black, 1)
        Else
            KCTools.KCDrawLine(GFX, 0, Height - 1, Width - 0, Height - 1, Color.Black, 1)
        End If

        ' Both states draw these frame-colour rows at Height-2 and Height-3 and the inner black
        ' row at Height-4.
        KCTools.KCDrawLine(GFX, 2, Height - 2, Width - 2, Height - 2, Default1.objOptions.Style.Color_GearTrax_Frame, 1)
        KCTools.KCDrawLine(GFX, 1, Height - 3, Width - 1, Height - 3, Default1.objOptions.Style.Color_GearTrax_Frame, 1)
        KCTools.KCDrawLine(GFX, 3, Height - 4, Width - 3, Height - 4, Color.Black, 1)

        ' The right side mirrors the left at x Width-1 to Width-4. When ticked, the frame-colour
        ' lines reach Height; when unticked, they stop at Height-2.
        If DefaultGTX.chkTetherGraphicsForm.Checked Then
            KCTools.KCDrawLine(GFX, Width - 1, 0, Width - 1, Height, Color.Black, 1)
            KCTools.KCDrawLine(GFX, Width - 2, 1, Width - 2, Height, Default1.objOptions.Style.Color_GearTrax_Frame, 1)
            KCTools.KCDrawLine(GFX, Width - 3, 1, Width - 3, Height, Default1.objOptions.Style.Color_GearTrax_Frame, 1)
            KCTools.KCDrawLine(GFX, Width - 4, 26, Width - 4, Height - 4, Color.Black, 1)
        Else
            KCTools.KCDrawLine(GFX, Width - 1, 0, Width - 1, Height, Color.Black, 1)
            KCTools.KCDrawLine(GFX, Width - 2, 1, Width - 2, Height - 2, Default1.objOptions.Style.Color_GearTrax_Frame, 1)
            KCTools.KCDrawLine(GFX, Width - 3, 1, Width - 3, Height - 2, Default1.objOptions.Style.Color_GearTrax_Frame, 1)
            KCTools.KCDrawLine(GFX, Width - 4, 26, Width - 4, Height - 4, Color.Black, 1)
        End If

    End Sub
    Public Property FormColor1() As Color
        Get
            Return m_FormColor1
        End Get
        Set(ByVal value As Color)
            m_FormColor1 = value
        End Set
    End Property
    Public Property FormColor2() As Color
        Get
            Return m_FormColor2
        End Get
        Set(ByVal value As Color)
            m_FormColor2 = value
        End Set
    End Property
    Public Property FormColor3() As Color
        Get
            Return m_FormColor3
        End Get
        Set(ByVal value As Color)
            m_FormColor3 = value
        End Set
    End Property
End Class
''' <summary>
''' Draws the same side and bottom border as FormFrameKC, with no title strip or top edge, so every
''' vertical line starts at y 0. It has no check-box branch and always uses the shortened
''' frame-colour lines of the unticked case.
''' </summary>
Public Class FormFrameTopplessKC
    Inherits BasicInherit
    Private m_FormColor1 As Color = Color.LightBlue
    Private m_FormColor2 As Color = Color.MediumSlateBlue
    Private m_FormColor3 As Color = Color.Magenta
    Private m_blnVisible As Boolean = True

    Public Sub New()
    End Sub 'New
    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)

        KCTools.KCDrawLine(GFX, 0, 0, 0, Height, Color.Black, 1) 'Draws left, top edge
        KCTools.KCDrawLine(GFX, 3, 0, 3, Height - 3, Color.Black, 1) 'Draws left, top edge
        KCTools.KCDrawLine(GFX, 1, 0, 1, Height - 1, Default1.objOptions.Style.Color_GearTrax_Frame, 1) 'Draws left, top edge
        KCTools.KCDrawLine(GFX, 2, 0, 2, Height - 2, Default1.objOptions.Style.Color_GearTrax_Frame, 1) 'Draws left, top edge
        ' Bottom edge: the outer black row spans the full Width, with two frame-colour rows above
        ' it and the inner black row at Height-4 from x 3 to Width-3.
        KCTools.KCDrawLine(GFX, 0, Height - 1, Width - 0, Height - 1, Color.Black, 1)
        KCTools.KCDrawLine(GFX, 1, Height - 2, Width - 1, Height - 2, Default1.objOptions.Style.Color_GearTrax_Frame, 1)
        KCTools.KCDrawLine(GFX, 1, Height - 3, Width - 1, Height - 3, Default1.objOptions.Style.Color_GearTrax_Frame, 1)
        KCTools.KCDrawLine(GFX, 3, Height - 4, Width - 3, Height - 4, Color.Black, 1)

        ' Right edge, mirrored: outer black at Width-1, frame colour at Width-2 and Width-3 down
        ' to Height-2, and inner black at Width-4 down to Height-4.
        KCTools.KCDrawLine(GFX, Width - 1, 0, Width - 1, Height, Color.Black, 1)
        KCTools.KCDrawLine(GFX, Width - 2, 0, Width - 2, Height - 2, Default1.objOptions.Style.Color_GearTrax_Frame, 1)
        KCTools.KCDrawLine(GFX, Width - 3, 0, Width - 3, Height - 2, Default1.objOptions.Style.Color_GearTrax_Frame, 1)
        KCTools.KCDrawLine(GFX, Width - 4, 0, Width - 4, Height - 4, Color.Black, 1)

    End Sub
    Public Property FormColor1() As Color
        Get
            Return m_FormColor1
        End Get
        Set(ByVal value As Color)
            m_FormColor1 = value
        End Set
    End Property
    Public Property FormColor2() As Color
        Get
            Return m_FormColor2
        End Get
        Set(ByVal value As Color)
            m_FormColor2 = value
        End Set
    End Property
    Public Property FormColor3() As Color
        Get
            Return m_FormColor3
        End Get
        Set(ByVal value As Color)
            m_FormColor3 = value
        End Set
    End Property
End Class
