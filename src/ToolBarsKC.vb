' Paints a horizontal toolbar of 21 fixed-width cells, each holding a vector icon drawn from
' lines, rectangles, ellipses and polygons inside the Left, Top, Width and Height bounds. Draw
' works in three passes on one Graphics. First it draws a highlight and a text label for the cell
' under the point (MSX2, MSY2). Next it draws a highlight for the cell chosen by ActiveButton.
' Last it draws the icons from left to right, each one Spacing further along. Icon geometry comes
' from the Square, Offset, HYP and Spacing properties, so changing one of them reshapes many icons
' at once, and Spacing also moves the hover hit-test.
Imports System.Drawing.Drawing2D

Public Class ToolBarsKC
    Inherits BasicInherit
    ''' <summary>
    ''' Side length in pixels of the cube faces and the base size most other icons scale from; read
    ''' through Square.
    ''' </summary>
    Private m_intSQR As Short = 10
    ''' <summary>
    ''' Diagonal shift of the cube icons' back faces, up and right by the same amount, and the arm
    ''' length of most arrowheads; read through Offset.
    ''' </summary>
    Private m_intOffset As Short = 4
    ''' <summary>
    ''' Width of each cell; the hover hit-test and the step between icons both use it, which keeps
    ''' highlights lined up with icons.
    ''' </summary>
    Private m_intSpacing As Short = 30
    ''' <summary>
    ''' Half-width of the diamond shapes and the overshoot of the vertical line in the fifteenth
    ''' icon; read through HYP.
    ''' </summary>
    Private m_intHYP As Short = 7
    ''' <summary>
    ''' One-based index of the selected cell, with 0 meaning none; set from outside through
    ''' ActiveButton.
    ''' </summary>
    Private m_intActiveButton As Short = 0
    ''' <summary>
    ''' Stored and returned through PropertyName only; nothing in this class reads it.
    ''' </summary>
    Private m_strProperty As String
    ''' <summary>
    ''' Keeps no drawing state between calls, so every repaint must call it again; brushes, pens and
    ''' fonts are created and released per call through Using blocks.
    ''' </summary>
    Public Sub Draw(GFX As Graphics)
        ' Baseline for every icon, 7 px below the top edge, which leaves room for the back faces
        ' and arrow tips that rise about Offset pixels above POSY.
        Dim POSY As Short = Top + 7

        Using objBrushF As New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
            Using objPen As New Pen(Brushes.Black, 1)
                ' Icons start 10 px into their cell and each later one adds Spacing, so icon k
                ' (counting from 0) sits at Left + 10 + k * Spacing.
                Dim POSX As Short = Left + 10

                ' Both bounds checks are strict, so a point exactly on an edge shows no hover;
                ' because MSX2 must exceed Left, the slot computed below can never be negative.
                If MSX2 > Left And MSX2 < (Left + Width) Then
                    If MSY2 > Top And MSY2 < (Top + Height) Then
                        Dim INT As Short
                        ' The / operator gives a Double, and storing it in a Short rounds it, so
                        ' subtracting 0.5 makes the rounding act roughly like a floor. With
                        ' Spacing 30, 45 px gives 1.5 - 0.5 = 1 and 59 px gives 1.47, both slot 1.
                        ' On exact cell borders the round-half-to-even rule decides: 30 px gives
                        ' 0.5 and stays in slot 0, while 60 px gives 1.5 and moves to slot 2.
                        INT = (MSX2 - Left) / Spacing - 0.5
                        ' Only slots 0 to 20 hold icons; a point further right but still inside
                        ' Width draws no hover at all.
                        If INT < 21 Then
                            Dim X As Short
                            ' Hover slots count from zero here, while ActiveButton below counts
                            ' from one; slot 2 and ActiveButton 3 both land at Left + 60 with the
                            ' default Spacing.
                            X = Left + INT * Spacing

                            Using objBrush As New SolidBrush(objOptions.Style.Color_Mouse_Over)
                                ' Filled 1 px inside the outline so the border drawn next stays
                                ' visible around it.
                                GFX.FillRectangle(objBrush, X + 1, Me.Top + 1, Spacing - 2, Height - 2)
                            End Using

                            GFX.DrawRectangle(objPen, X, Top, Spacing, Height)

                            ' The label is the name of the ToolBarButtonsKC member whose value
                            ' equals the slot, so the icons' drawing order has to follow that
                            ' enum's values; underscores in member names become spaces.
                            Dim strHover As String = [Enum].GetName(GetType(ToolBarButtonsKC), INT)
                            strHover = Replace(strHover, "_", " ")

                            ' GraphicsUnit.Pixel makes the style's font size count as pixels on
                            ' this Graphics rather than as points.
                            Using objFont As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                                Using objStrF As New StringFormat
                                    Dim strSize As SizeF = GFX.MeasureString(strHover, objFont)
                                    ' The label starts at the hovered cell's right edge and 17 px
                                    ' below the bar's bottom (Top + 7 + Height + 10), so it is
                                    ' painted outside the bar's own bounds.
                                    GFX.DrawString(strHover, objFont, objBrushF, X + Spacing, Me.Top + 7 + Height + 10, objStrF)
                                End Using
                            End Using
                        End If
                    End If
                End If

                ' 0 draws no active highlight, and values above 21 are ignored.
                If ActiveButton > 0 Then
                    If ActiveButton <= 21 Then
                        Using objBrush As New SolidBrush(objOptions.Style.Color_Mouse_Over)
                            ' Covers the whole cell and is drawn after the hover fill, so when
                            ' both mark the same cell this fill hides the hover's inset fill; the
                            ' icons drawn later stay on top of both.
                            GFX.FillRectangle(objBrush, Left + (ActiveButton - 1) * Spacing, Top, Spacing, Height)
                        End Using
                        GFX.DrawRectangle(objPen, Left + (ActiveButton - 1) * Spacing, Top, Spacing, Height)
                    End If
                End If

                ' First icon: a cube with its front face filled. These strokes are the edges
                ' receding from the front corners to the back face, plus the back face's top and
                ' right edges.
                GFX.DrawLine(objPen, POSX, POSY, POSX + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square, POSY, POSX + Square + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square, POSY + Square, POSX + Square + Offset, POSY + Square - Offset)
                GFX.DrawLine(objPen, POSX + Offset, POSY - Offset, POSX + Square + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square + Offset, POSY - Offset, POSX + Square + Offset, POSY + Square - Offset)


                ' Front face gets the style's gradient from the upper to the lower color along its
                ' diagonal, then an outline.
                Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX, POSY), New Point(POSX + Square, POSY + Square), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                    GFX.FillRectangle(objBrush, POSX, POSY, Square, Square)
                End Using

                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawRectangle(objPenF, POSX, POSY, Square, Square)
                End Using
                POSX = POSX + Spacing

                ' Second icon: the back face is filled and outlined first, and the front face is
                ' then only outlined, so the filled back stays visible through it.
                Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX + Offset, POSY - Offset), New Point(POSX + Square, POSY + Square), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                    GFX.FillRectangle(objBrush, POSX + Offset, POSY - Offset, Square, Square)
                End Using
                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawRectangle(objPenF, POSX + Offset, POSY - Offset, Square, Square)
                End Using

                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawRectangle(objPenF, POSX, POSY, Square, Square)
                End Using

                ' All four receding edges are drawn here, since the front face has no fill to hide
                ' the lower-left one.
                GFX.DrawLine(objPen, POSX, POSY, POSX + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square, POSY, POSX + Square + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square, POSY + Square, POSX + Square + Offset, POSY + Square - Offset)
                GFX.DrawLine(objPen, POSX, POSY + Square, POSX + Offset, POSY + Square - Offset)
                POSX = POSX + Spacing

                ' Third icon: the right side face is filled as a polygon between the front face's
                ' right edge and the back face's right edge, drawn after the back outline and
                ' before the front outline.
                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawRectangle(objPenF, POSX + Offset, POSY - Offset, Square, Square)
                End Using

                Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX + Offset, POSY - Offset), New Point(POSX + Square, POSY + Square), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                    Dim DOTS As Point() = New Point() {
                        New Point(POSX + Square, POSY),
                        New Point(POSX + Square + Offset, POSY - Offset),
                        New Point(POSX + Square + Offset, POSY - Offset + Square),
                        New Point(POSX + Square, POSY + Square)
                    }
                    GFX.FillPolygon(objBrush, DOTS)
                End Using

                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawRectangle(objPenF, POSX, POSY, Square, Square)
                End Using

                GFX.DrawLine(objPen, POSX, POSY, POSX + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square, POSY, POSX + Square + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square, POSY + Square, POSX + Square + Offset, POSY + Square - Offset)
                GFX.DrawLine(objPen, POSX, POSY + Square, POSX + Offset, POSY + Square - Offset)
                POSX = POSX + Spacing

                ' Fourth icon: same layout as the third, but the filled polygon is the left side
                ' face, joining the front face's left edge to the back face's left edge.
                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawRectangle(objPenF, POSX + Offset, POSY - Offset, Square, Square)
                End Using

                Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX + Offset, POSY - Offset), New Point(POSX + Square, POSY + Square), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                    Dim DOTS As Point() = New Point() {
                        New Point(POSX, POSY),
                        New Point(POSX + Offset, POSY - Offset),
                        New Point(POSX + Offset, POSY - Offset + Square),
                        New Point(POSX, POSY + Square)
                    }
                    GFX.FillPolygon(objBrush, DOTS)
                End Using

                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawRectangle(objPenF, POSX, POSY, Square, Square)
                End Using

                GFX.DrawLine(objPen, POSX, POSY, POSX + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square, POSY, POSX + Square + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square, POSY + Square, POSX + Square + Offset, POSY + Square - Offset)
                GFX.DrawLine(objPen, POSX, POSY + Square, POSX + Offset, POSY + Square - Offset)
                POSX = POSX + Spacing

                ' Fifth icon: the filled polygon is the top face, joining the front face's top
                ' edge to the back face's top edge; both squares are then outlined over it.
                Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX + Offset, POSY - Offset), New Point(POSX + Square, POSY + Square), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                    Dim DOTS As Point() = New Point() {
                        New Point(POSX, POSY),
                        New Point(POSX + Offset, POSY - Offset),
                        New Point(POSX + Offset + Square, POSY - Offset),
                        New Point(POSX + Square, POSY)
                    }
                    GFX.FillPolygon(objBrush, DOTS)
                End Using

                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawRectangle(objPenF, POSX + Offset, POSY - Offset, Square, Square)
                End Using

                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawRectangle(objPenF, POSX, POSY, Square, Square)
                End Using

                GFX.DrawLine(objPen, POSX, POSY, POSX + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square, POSY, POSX + Square + Offset, POSY - Offset)
                GFX.DrawLine(objPen, POSX + Square, POSY + Square, POSX + Square + Offset, POSY + Square - Offset)
                GFX.DrawLine(objPen, POSX, POSY + Square, POSX + Offset, POSY + Square - Offset)
                POSX = POSX + Spacing

                ' Sixth icon: an open box seen from above. The first four strokes form a diamond 2
                ' * HYP wide and 2 * Offset tall; with the defaults its corners are at x + 0, + 7
                ' and + 14.
                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawLine(objPen, POSX, POSY, POSX + HYP, POSY - Offset)
                    GFX.DrawLine(objPen, POSX + HYP, POSY - Offset, POSX + HYP * 2, POSY)
                    GFX.DrawLine(objPen, POSX + HYP * 2, POSY, POSX + HYP, POSY + Offset)
                    GFX.DrawLine(objPen, POSX + HYP, POSY + Offset, POSX, POSY)

                    ' The lower half of the diamond is repeated HYP + 1 pixels down, and three
                    ' vertical edges join it to the top.
                    GFX.DrawLine(objPen, POSX + HYP * 2, POSY + HYP + 1, POSX + HYP, POSY + Offset + HYP + 1)
                    GFX.DrawLine(objPen, POSX + HYP, POSY + Offset + HYP + 1, POSX, POSY + HYP + 1)

                    GFX.DrawLine(objPen, POSX, POSY, POSX, POSY + HYP + 1)
                    GFX.DrawLine(objPen, POSX + HYP, POSY + Offset, POSX + HYP, POSY + HYP + 1 + Offset)
                    GFX.DrawLine(objPen, POSX + HYP * 2, POSY, POSX + HYP * 2, POSY + HYP + 1)
                End Using

                POSX = POSX + Spacing
                ' Seventh icon: a flat parallelogram with its base on POSY + Square and its top at
                ' POSY + Offset, and an arrow from its middle up to a point Offset above POSY.
                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawLine(objPen, POSX, POSY + Square, POSX + HYP, POSY + Square)
                    GFX.DrawLine(objPen, POSX + HYP, POSY + Square, POSX + HYP + Offset, POSY + Offset)
                    GFX.DrawLine(objPen, POSX + HYP + Offset, POSY + Offset, POSX + Offset, POSY + Offset)
                    GFX.DrawLine(objPen, POSX + Offset, POSY + Offset, POSX, POSY + Square)
                    ' Midpoint of the parallelogram's diagonal: with the defaults X is POSX + 5.5
                    ' before rounding and Y is POSY + 7. Rounding half to even sends the half
                    ' pixel to whichever neighbor is even, so it depends on POSX.
                    Dim X As Short = (POSX + POSX + HYP + Offset) / 2
                    Dim Y As Short = (POSY + Square + POSY + Offset) / 2
                    GFX.DrawLine(objPen, X, Y, POSX, POSY - Offset)
                    ' Two short strokes from the tip form the open arrowhead.
                    GFX.DrawLine(objPen, POSX, POSY - Offset, POSX + 5, POSY + 0)
                    GFX.DrawLine(objPen, POSX, POSY - Offset, POSX + 1, POSY + 3)
                End Using

                POSX = POSX + Spacing
                Using objPenF As New Pen(Brushes.Black, 1)
                    ' Eighth icon: the sixth icon's diamond moved HYP pixels down, with a vertical
                    ' arrow rising from its center (POSX + HYP, POSY + HYP) to Offset above POSY.
                    GFX.DrawLine(objPen, POSX, POSY + HYP, POSX + HYP, POSY - Offset + HYP)
                    GFX.DrawLine(objPen, POSX + HYP, POSY - Offset + HYP, POSX + HYP * 2, POSY + HYP)
                    GFX.DrawLine(objPen, POSX + HYP * 2, POSY + HYP, POSX + HYP, POSY + Offset + HYP)
                    GFX.DrawLine(objPen, POSX + HYP, POSY + Offset + HYP, POSX, POSY + HYP)
                    Dim X As Short = POSX + HYP
                    Dim Y As Short = POSY + HYP
                    GFX.DrawLine(objPen, X, Y, X, POSY - Offset)
                    GFX.DrawLine(objPen, X, POSY - Offset, X + 2, POSY + 1)
                    GFX.DrawLine(objPen, X, POSY - Offset, X - 2, POSY + 1)
                    ' Closes the two head strokes into a triangle.
                    GFX.DrawLine(objPen, X + 2, POSY + 1, X - 2, POSY + 1)
                End Using

                POSX = POSX + Spacing
                ' Ninth icon: a filled square with a small triangle just outside each side, each
                ' pointing in toward the middle of that side.
                Using objPenF As New Pen(Brushes.Black, 1)
                    Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX, POSY), New Point(POSX + Square, POSY + Square), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                        GFX.FillRectangle(objBrush, POSX, POSY, Square, Square)
                    End Using
                    GFX.DrawRectangle(objPenF, POSX, POSY, Square, Square)
                    ' Square / 2 is a Double; with the default 10 it gives the exact center column
                    ' POSX + 5, while an odd Square leaves a half that the Short conversion rounds
                    ' to even.
                    Dim X As Short = POSX + Square / 2
                    Dim Y As Short = POSY + HYP
                    GFX.DrawLine(objPen, X, POSY - 1, X - 3, POSY - 4)
                    GFX.DrawLine(objPen, X - 3, POSY - 4, X + 3, POSY - 4)
                    GFX.DrawLine(objPen, X + 3, POSY - 4, X, POSY - 1)
                    GFX.DrawLine(objPen, X, POSY + Square + 1, X - 3, POSY + Square + 4)
                    GFX.DrawLine(objPen, X - 3, POSY + Square + 4, X + 3, POSY + Square + 4)
                    GFX.DrawLine(objPen, X + 3, POSY + Square + 4, X, POSY + Square + 1)
                    ' X and Y are reused for the left and right triangles, centered on the
                    ' square's vertical middle.
                    X = POSX
                    Y = POSY + Square / 2

                    GFX.DrawLine(objPen, X - 1, Y, X - 4, Y - 3)
                    GFX.DrawLine(objPen, X - 4, Y - 3, X - 4, Y + 3)
                    GFX.DrawLine(objPen, X - 4, Y + 3, X - 1, Y)
                    X = POSX + Square
                    Y = POSY + Square / 2

                    GFX.DrawLine(objPen, X + 1, Y, X + 4, Y - 3)
                    GFX.DrawLine(objPen, X + 4, Y - 3, X + 4, Y + 3)
                    GFX.DrawLine(objPen, X + 4, Y + 3, X + 1, Y)
                End Using

                POSX = POSX + Spacing
                ' Tenth icon: a small gradient square, HYP + 1 on each side, inside a circle 2 px
                ' larger than Square. The gradient is laid over the Square box rather than the
                ' small square, so the fill shows only part of that color range.
                Using objPenF As New Pen(Brushes.Black, 1)
                    Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX, POSY), New Point(POSX + Square, POSY + Square), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                        GFX.FillRectangle(objBrush, POSX + Offset, POSY - 2, HYP + 1, HYP + 1)
                    End Using

                    GFX.DrawRectangle(objPenF, POSX + Offset, POSY - 2, HYP + 1, HYP + 1)
                    GFX.DrawEllipse(objPenF, POSX - 1, POSY - 1, Square + 2, Square + 2)
                End Using

                POSX = POSX + Spacing
                ' Eleventh icon: a filled inner circle inset 2 px, a ring 1 px outside Square, and
                ' a vertical double-headed arrow to the right.
                Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX, POSY), New Point(POSX + Square, POSY + Square), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                    GFX.FillEllipse(objBrush, POSX + 2, POSY + 2, Square - 4, Square - 4)
                End Using
                Using objPenF As New Pen(Brushes.Black, 1)
                    GFX.DrawEllipse(objPenF, POSX - 1, POSY - 1, Square + 2, Square + 2)
                    GFX.DrawEllipse(objPenF, POSX + 2, POSY + 2, Square - 4, Square - 4)
                    ' The shaft sits 3 px right of the icon box and runs 2 px past it at each end,
                    ' where the heads close into triangles.
                    Dim X As Short = POSX + Square + 3
                    GFX.DrawLine(objPen, X, POSY - 2, X, POSY + Square + 2)
                    GFX.DrawLine(objPen, X - 3, POSY - 2, X, POSY - 5)
                    GFX.DrawLine(objPen, X, POSY - 5, X + 3, POSY - 2)
                    GFX.DrawLine(objPen, X + 3, POSY - 2, X - 3, POSY - 2)

                    GFX.DrawLine(objPen, X - 3, POSY + Square + 2, X, POSY + Square + 5)
                    GFX.DrawLine(objPen, X, POSY + Square + 5, X + 3, POSY + Square + 2)
                    GFX.DrawLine(objPen, X + 3, POSY + Square + 2, X - 3, POSY + Square + 2)
                End Using

                POSX = POSX + Spacing
                ' Eleventh step along: an ellipse narrower than it is tall (Square - 2 by Square +
                ' 2), a vertical line through it, and a triangle to its right.
                Using objPenF As New Pen(Brushes.Black, 1)
                    Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX, POSY), New Point(POSX + Square, POSY + Square), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                        GFX.FillEllipse(objBrush, POSX - 1, POSY - 1, Square - 2, Square + 2)
                    End Using
                    GFX.DrawEllipse(objPenF, POSX - 1, POSY - 1, Square - 2, Square + 2)
                    ' The ellipse spans POSX - 1 to POSX + 7, so its center column is POSX + 3,
                    ' which (2 * POSX + Square) / 2 - 2 gives exactly when Square is 10.
                    Dim X As Short = (POSX + POSX + Square) / 2 - 2
                    GFX.DrawLine(objPen, X, POSY - 5, X, POSY + Square + 5)

                    Dim Y As Short = (POSY + POSY + Square) / 2
                    ' The triangle spans X + 5 to X + 9 and has its tip at X + 5, so it points
                    ' back at the line.
                    GFX.DrawLine(objPen, X + 5, Y, X + 9, Y - 3)
                    GFX.DrawLine(objPen, X + 9, Y - 3, X + 9, Y + 3)
                    GFX.DrawLine(objPen, X + 9, Y + 3, X + 5, Y)
                End Using

                POSX = POSX + Spacing
                ' Thirteenth icon: a plus sign with arms Offset long, each ending in a triangle
                ' that points outward.
                Using objPenF As New Pen(Brushes.Black, 1)
                    Dim X As Short = POSX + Square / 2
                    Dim Y As Short = POSY + Square / 2
                    GFX.DrawLine(objPen, X - Offset, Y, X + Offset, Y)
                    GFX.DrawLine(objPen, X, Y - Offset, X, Y + Offset)

                    GFX.DrawLine(objPen, X - 3, Y - Offset, X, Y - Offset - 4)
                    GFX.DrawLine(objPen, X, Y - Offset - 4, X + 3, Y - Offset)
                    GFX.DrawLine(objPen, X + 3, Y - Offset, X - 3, Y - Offset)

                    GFX.DrawLine(objPen, X - 3, Y + Offset, X, Y + Offset + 4)
                    GFX.DrawLine(objPen, X, Y + Offset + 4, X + 3, Y + Offset)
                    GFX.DrawLine(objPen, X + 3, Y + Offset, X - 3, Y + Offset)

                    GFX.DrawLine(objPen, X - Offset - 1, Y - 3, X - Offset - 1, Y + 3)
                    GFX.DrawLine(objPen, X - Offset - 1, Y + 3, X - Offset - 4, Y)
                    GFX.DrawLine(objPen, X - Offset - 4, Y, X - Offset - 1, Y - 3)

                    GFX.DrawLine(objPen, X + Offset + 1, Y - 3, X + Offset + 1, Y + 3)
                    GFX.DrawLine(objPen, X + Offset + 1, Y + 3, X + Offset + 4, Y)
                    GFX.DrawLine(objPen, X + Offset + 4, Y, X + Offset + 1, Y - 3)
                End Using

                POSX = POSX + Spacing
                ' Fourteenth icon: a filled circle with two quarter arcs 3 px outside it. GDI+
                ' measures angles clockwise from the positive x axis, so 0 to 90 is the
                ' lower-right quarter and 180 to 270 the upper-left.
                Using objPenF As New Pen(Brushes.Black, 1)
                    Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX, POSY), New Point(POSX + Square, POSY + Square), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                        GFX.FillEllipse(objBrush, POSX, POSY, Square, Square)
                    End Using
                    GFX.DrawEllipse(objPenF, POSX, POSY, Square, Square)

                    Dim REC As New Rectangle(New Point(POSX - 3, POSY - 3), New Size(Square + 6, Square + 6))
                    GFX.DrawArc(objPenF, POSX - 3, POSY - 3, Square + 6, Square + 6, 0, 90)
                    GFX.DrawArc(objPenF, POSX - 3, POSY - 3, Square + 6, Square + 6, 180, 90)

                    ' Arrowheads sit at each arc's starting end: on the right at 0 degrees
                    ' pointing up, and on the left at 180 degrees pointing down.
                    Dim X As Short = POSX + Square + 3
                    Dim Y As Short = POSY + Square / 2
                    GFX.DrawLine(objPen, X, Y - 4, X + 3, Y + 0)
                    GFX.DrawLine(objPen, X + 3, Y + 0, X - 3, Y + 0)
                    GFX.DrawLine(objPen, X - 3, Y + 0, X, Y - 4)
                    X = POSX - 3
                    GFX.DrawLine(objPen, X, Y + 4, X + 3, Y + 0)
                    GFX.DrawLine(objPen, X + 3, Y + 0, X - 3, Y + 0)
                    GFX.DrawLine(objPen, X - 3, Y + 0, X, Y + 4)
                End Using

                POSX = POSX + Spacing
                ' Fifteenth icon: DIA and DI act as radii, giving a 10 px circle above an 8 px
                ' circle. The upper one spans POSY - 4 to POSY + 6 and the lower one starts at
                ' POSY + 6, so they touch, and the line at x = POSX + 5 runs HYP past both ends of
                ' the box.
                Using objPenF As New Pen(Brushes.Black, 1)
                    Dim DIA As Short = 5
                    Dim DI As Short = 4
                    Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX, POSY), New Point(POSX + Square + 4, POSY + Square + 4), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                        GFX.FillEllipse(objBrush, POSX, POSY - DI, DIA + DIA, DIA + DIA)
                        GFX.FillEllipse(objBrush, POSX + 1, POSY - DI + DIA + DIA, DI + DI, DI + DI)
                    End Using
                    GFX.DrawEllipse(objPenF, POSX, POSY - DI, DIA + DIA, DIA + DIA)
                    GFX.DrawEllipse(objPenF, POSX + 1, POSY - DI + DIA + DIA, DI + DI, DI + DI)
                    GFX.DrawLine(objPen, POSX + DIA, POSY - HYP, POSX + DIA, POSY + Square + HYP)
                End Using

                POSX = POSX + Spacing
                ' Sixteenth icon, the fifteenth turned sideways: an 8 px circle from POSX - 3 to
                ' POSX + 5 touches a 10 px circle from POSX + 5 to POSX + 15, both centered on
                ' POSY + 5, where the horizontal line runs.
                Using objPenF As New Pen(Brushes.Black, 1)
                    Dim DIA As Short = 5
                    Dim DI As Short = 4
                    Using objBrush As LinearGradientBrush = New LinearGradientBrush(New Point(POSX - 3, POSY), New Point(POSX + Square + 1, POSY + Square + 4), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
                        GFX.FillEllipse(objBrush, POSX - 3, POSY + DIA - DI, DI + DI - 0, DI + DI)
                        GFX.FillEllipse(objBrush, POSX + DI + DI - 3, POSY, DIA + DIA - 0, DIA + DIA)
                    End Using
                    GFX.DrawEllipse(objPenF, POSX - 3, POSY + DIA - DI, DI + DI - 0, DI + DI)
                    GFX.DrawEllipse(objPenF, POSX + DI + DI - 3, POSY, DIA + DIA - 0, DIA + DIA)
                    GFX.DrawLine(objPen, POSX - 6, POSY + DIA, POSX + 17, POSY + DIA)
                End Using

                POSX = POSX + Spacing
                ' Seventeenth icon: four 1-px lines at + 3, + 4, + 6 and + 7 form two 2-px bars
                ' with a 1-px gap.
                Using objPenF As New Pen(Brushes.Black, 1)

                    GFX.DrawLine(objPenF, POSX + 3, POSY, POSX + 3, POSY + Square)
                    GFX.DrawLine(objPenF, POSX + 7, POSY, POSX + 7, POSY + Square)
                    GFX.DrawLine(objPenF, POSX + 4, POSY, POSX + 4, POSY + Square)
                    GFX.DrawLine(objPenF, POSX + 6, POSY, POSX + 6, POSY + Square)
                End Using

                POSX = POSX + Spacing
                ' Vertical middle of the icon box, shared by the last four icons.
                Dim YPSY As Short = POSY + (Square / 2)
                Using objPenF As New Pen(Brushes.Black, 1)
                    ' Eighteenth icon: a shaft from POSX - 3 to POSX + 2 * Square - 3, with a
                    ' triangular head at its left end that is Offset long and Offset high on each
                    ' side.
                    GFX.DrawLine(objPenF, POSX - 3, YPSY, POSX + Square + Square - 3, YPSY)
                    GFX.DrawLine(objPenF, POSX - 3, YPSY, POSX + Offset - 3, YPSY - Offset)
                    GFX.DrawLine(objPenF, POSX - 3, YPSY, POSX + Offset - 3, YPSY + Offset)
                    GFX.DrawLine(objPenF, POSX + Offset - 3, YPSY + Offset, POSX + Offset - 3, YPSY - Offset)
                End Using


                POSX = POSX + Spacing
                Using objPenF As New Pen(Brushes.Black, 1)

                    GFX.DrawLine(objPenF, POSX - 3, YPSY, POSX + Square + Square - 3, YPSY)
                    GFX.DrawLine(objPenF, POSX - 3, YPSY, POSX + Offset - 3, YPSY - Offset)
                    GFX.DrawLine(objPenF, POSX - 3, YPSY, POSX + Offset - 3, YPSY + Offset)
                    GFX.DrawLine(objPenF, POSX + Offset - 3, YPSY + Offset, POSX + Offset - 3, YPSY - Offset)

                    ' Nineteenth icon: a second head Offset + 2 pixels further right turns the
                    ' arrow into a double head pointing left.
                    GFX.DrawLine(objPenF, POSX + Offset + 2 - 3, YPSY, POSX + Offset + 2 + Offset - 3, YPSY - Offset)
                    GFX.DrawLine(objPenF, POSX + Offset + 2 - 3, YPSY, POSX + Offset + 2 + Offset - 3, YPSY + Offset)
                    GFX.DrawLine(objPenF, POSX + Offset + 2 + Offset - 3, YPSY + Offset, POSX + Offset + 2 + Offset - 3, YPSY - Offset)
                End Using


                POSX = POSX + Spacing
                Using objPenF As New Pen(Brushes.Black, 1)
                    ' Twentieth icon, the mirror of the nineteenth: X2 marks the far end, the tip
                    ' sits at X2 - 3, and both heads point right, the second Offset + 2 pixels in
                    ' from the tip.
                    Dim X2 As Short = POSX + Square + Square
                    GFX.DrawLine(objPenF, POSX - 3, YPSY, X2 - 3, YPSY)

                    GFX.DrawLine(objPenF, X2 - 3, YPSY, X2 - Offset - 3, YPSY - Offset)
                    GFX.DrawLine(objPenF, X2 - 3, YPSY, X2 - Offset - 3, YPSY + Offset)
                    GFX.DrawLine(objPenF, X2 - Offset - 3, YPSY + Offset, X2 - Offset - 3, YPSY - Offset)

                    GFX.DrawLine(objPenF, X2 - Offset - 2 - 3, YPSY, X2 - Offset - Offset - 2 - 3, YPSY - Offset)
                    GFX.DrawLine(objPenF, X2 - Offset - 2 - 3, YPSY, X2 - Offset - Offset - 2 - 3, YPSY + Offset)
                    GFX.DrawLine(objPenF, X2 - Offset - Offset - 2 - 3, YPSY + Offset, X2 - Offset - Offset - 2 - 3, YPSY - Offset)
                End Using


                POSX = POSX + Spacing
                Using objPenF As New Pen(Brushes.Black, 1)
                    ' Twenty-first icon: a single head pointing right, the mirror of the
                    ' eighteenth.
                    Dim X2 As Short = POSX + Square + Square
                    GFX.DrawLine(objPenF, POSX - 3, YPSY, X2 - 3, YPSY)

                    GFX.DrawLine(objPenF, X2 - 3, YPSY, X2 - Offset - 3, YPSY - Offset)
                    GFX.DrawLine(objPenF, X2 - 3, YPSY, X2 - Offset - 3, YPSY + Offset)
                    GFX.DrawLine(objPenF, X2 - Offset - 3, YPSY + Offset, X2 - Offset - 3, YPSY - Offset)
                End Using
                ' Leaves POSX one cell past the last icon; nothing after this reads it.
                POSX = POSX + Spacing
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Plain accessor with no check and no side effect.
    ''' </summary>
    Public Property PropertyName As String
        Get
            Return m_strProperty
        End Get
        Set(value As String)
            m_strProperty = value
        End Set
    End Property
    ''' <summary>
    ''' No range check here; Draw treats values outside 1 to 21 as no selection, and a change
    ''' appears only on the next Draw.
    ''' </summary>
    Public Property ActiveButton As Short
        Get
            Return m_intActiveButton
        End Get
        Set(value As Short)
            m_intActiveButton = value
        End Set
    End Property

    ''' <summary>
    ''' Changes the diamonds, the parallelogram and the line overshoots, but not the cell layout.
    ''' </summary>
    Public Property HYP As Short
        Get
            Return m_intHYP
        End Get
        Set(value As Short)
            m_intHYP = value
        End Set
    End Property

    ''' <summary>
    ''' Feeds most icon sizes but not the cell width. With Spacing 30 an icon has 20 px to the right
    ''' of POSX, so a Square much above 10 makes the long arrows cross into the next cell.
    ''' </summary>
    Public Property Square As Short
        Get
            Return m_intSQR
        End Get
        Set(value As Short)
            m_intSQR = value
        End Set
    End Property

    ''' <summary>
    ''' Sets both the cube depth and most arrowhead sizes, so changing it affects nearly every icon.
    ''' </summary>
    Public Property Offset As Short
        Get
            Return m_intOffset
        End Get
        Set(value As Short)
            m_intOffset = value
        End Set
    End Property

    ''' <summary>
    ''' Used as the divisor in the hover hit-test and as the step between icons, so it must stay
    ''' above zero.
    ''' </summary>
    Public Property Spacing As Short
        Get
            Return m_intSpacing
        End Get
        Set(value As Short)
            m_intSpacing = value
        End Set
    End Property
End Class
