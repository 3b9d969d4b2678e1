' Draws two small icon buttons straight onto a Graphics: an undo arrow and a notes page. On each
' draw, both compare the KCTools.MSX, KCTools.MSY point against their bounds. When the point is
' inside, they redraw the icon with a 2-pixel pen and add a line of text below it. UndoButton
' builds that text from the DefaultGTX undo collection chosen by
' DefaultGTX.tabGearTraxSelectedIndex, while NotesButtonKC shows MouseOverText. Nothing is kept
' between draws, so each call repaints the whole icon.
Imports System.Drawing.Drawing2D

Public Class UndoButton
    Inherits BasicInherit

#Region "Methods"
    Public Sub draw(ByVal GFX As System.Drawing.Graphics)

        ' Quarter is the Y of the arc's leftmost point, because the arc box starts at Top + 2 and
        ' is Height tall. With Height 16, half is 8 and Quarter is Top + 10, which is the middle
        ' of that box. An odd Height rounds half to even.
        Dim half As Int16 = Me.Height / 2
        Dim Quarter As Int16 = Top + half + 2

        Using Pen As New System.Drawing.Pen(Brushes.Black, 1)
            ' GDI+ angles run clockwise from the +X axis. Starting at 180 and sweeping 270 traces
            ' from the left point over the top and the right side to the bottom, leaving the
            ' lower-left quarter open.
            GFX.DrawArc(Pen, Me.Left + 1, Me.Top + 2, CType(Me.Height, Integer), CType(Me.Height, Integer), 180, 270)
            ' The arrowhead sits at the arc's left end. It is a 4-pixel stem down from Quarter
            ' plus two strokes rising 5 pixels back to X = Left - 2 and X = Left + 4, so the tip
            ' points down at Quarter + 4.
            GFX.DrawLine(Pen, Me.Left + 1, Quarter, Me.Left + 1, Quarter + 4)
            GFX.DrawLine(Pen, Me.Left + 1, Quarter + 4, Me.Left - 3 + 1, Quarter - 1)
            GFX.DrawLine(Pen, Me.Left + 1, Quarter + 4, Me.Left + 3 + 1, Quarter - 1)
        End Using

        ' The test box is Height wide on both axes. With whole-number coordinates, > Left - 1 and
        ' > Top - 1 admit the left and top edges, while the right and bottom edges stay outside.
        If KCTools.MSX > Me.Left - 1 AndAlso KCTools.MSX < Me.Left + Me.Height AndAlso _
            KCTools.MSY > Me.Top - 1 AndAlso KCTools.MSY < Me.Top + Me.Height Then

            ' Redrawing the same shapes with a 2-pixel pen over the 1-pixel pass thickens the icon
            ' while the point is inside.
            Using Pen As New System.Drawing.Pen(Brushes.Black, 2)
                GFX.DrawArc(Pen, Me.Left + 1, Me.Top + 2, CType(Me.Height, Integer), CType(Me.Height, Integer), 180, 270)
                GFX.DrawLine(Pen, Me.Left + 1, Quarter, Me.Left + 1, Quarter + 4)
                GFX.DrawLine(Pen, Me.Left + 1, Quarter + 4, Me.Left - 3 + 1, Quarter - 1)
                GFX.DrawLine(Pen, Me.Left + 1, Quarter + 4, Me.Left + 3 + 1, Quarter - 1)
            End Using

            ' MouseOverText is only the fallback for an index outside 0 to 9, because each case
            ' from 0 to 9 replaces it.
            Dim strMouseOverText As String = MouseOverText

            ' Each tab index maps to its own undo collection. Every case reads the entry at index
            ' Count, the same number its emptiness check tests, and shows that entry's
            ' strPropertyName after "Undo ". An empty collection shows "Undo is empty" without
            ' reading any entry.
            Select Case DefaultGTX.tabGearTraxSelectedIndex
                Case 0
                    If DefaultGTX.colUndoSpur.Count > 0 Then
                        strMouseOverText = "Undo " + DefaultGTX.colUndoSpur(DefaultGTX.colUndoSpur.Count).strPropertyName
                    Else
                        strMouseOverText = "Undo is empty"
                    End If
                Case 1
                    If DefaultGTX.colUndoBevel.Count > 0 Then
                        strMouseOverText = "Undo " + DefaultGTX.colUndoBevel(DefaultGTX.colUndoBevel.Count).strPropertyName
                    Else
                        strMouseOverText = "Undo is empty"
                    End If
                Case 2
                    If DefaultGTX.colUndoSprockets.Count > 0 Then
                        strMouseOverText = "Undo " + DefaultGTX.colUndoSprockets(DefaultGTX.colUndoSprockets.Count).strPropertyName
                    Else
                        strMouseOverText = "Undo is empty"
                    End If
                Case 3
                    If DefaultGTX.colUndoGearBelt.Count > 0 Then
                        strMouseOverText = "Undo " + DefaultGTX.colUndoGearBelt(DefaultGTX.colUndoGearBelt.Count).strPropertyName
                    Else
                        strMouseOverText = "Undo is empty"
                    End If
                Case 4
                    If DefaultGTX.colUndoBeltPulleys.Count > 0 Then
                        strMouseOverText = "Undo " + DefaultGTX.colUndoBeltPulleys(DefaultGTX.colUndoBeltPulleys.Count).strPropertyName
                    Else
                        strMouseOverText = "Undo is empty"
                    End If

                Case 5
                    If DefaultGTX.colUndoWGS.Count > 0 Then
                        strMouseOverText = "Undo " + DefaultGTX.colUndoWGS(DefaultGTX.colUndoWGS.Count).strPropertyName
                    Else
                        strMouseOverText = "Undo is empty"
                    End If

                Case 6
                    If DefaultGTX.colUndoSplines.Count > 0 Then
                        strMouseOverText = "Undo " + DefaultGTX.colUndoSplines(DefaultGTX.colUndoSplines.Count).strPropertyName
                    Else
                        strMouseOverText = "Undo is empty"
                    End If
                Case 7
                    If DefaultGTX.colUndoCycloidal.Count > 0 Then
                        strMouseOverText = "Undo " + DefaultGTX.colUndoCycloidal(DefaultGTX.colUndoCycloidal.Count).strPropertyName
                    Else
                        strMouseOverText = "Undo is empty"
                    End If
                Case 8
                    If DefaultGTX.colUndoElliptical.Count > 0 Then
                        strMouseOverText = "Undo " + DefaultGTX.colUndoElliptical(DefaultGTX.colUndoElliptical.Count).strPropertyName
                    Else
                        strMouseOverText = "Undo is empty"
                    End If
                Case 9
                    If DefaultGTX.colUndoOptions.Count > 0 Then
                        strMouseOverText = "Undo " + DefaultGTX.colUndoOptions(DefaultGTX.colUndoOptions.Count).strPropertyName
                    Else
                        strMouseOverText = "Undo is empty"
                    End If

            End Select

            ' The text is centered on the button's left edge rather than on the button, 24 pixels
            ' below Top. For example, a measured width of 80 makes it start at Left - 40.
            If strMouseOverText <> "" Then

                Using f As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                    Using sf As New System.Drawing.StringFormat
                        Dim objSize As SizeF = GFX.MeasureString(strMouseOverText, f)
                        Using brush As New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                            GFX.DrawString(strMouseOverText, f, brush, Me.Left - (objSize.Width * 0.5), Me.Top + 24, sf)
                        End Using
                    End Using
                End Using

            End If

        End If

    End Sub
#End Region

End Class

Public Class NotesButtonKC
    Inherits BasicInherit

#Region "Variables"
    Private m_intOffset As Int16 = 2
#End Region
#Region "Properties"
    Public Property Offset() As Int16
        Get
            Return m_intOffset
        End Get
        Set(ByVal Value As Int16)
            m_intOffset = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Draws a page outline with a folded lower-right corner; only the outline follows Width and
    ''' Height.
    ''' </summary>
    Public Sub draw(ByVal GFX As System.Drawing.Graphics)

        Dim half As Int16 = Me.Height / 2
        Dim Offset_1 As Int16 = (Me.Height - Me.Offset) / 2
        Dim Offset_2 As Int16 = Me.Height - Me.Offset
        Dim Quarter As Int16 = Top + half + 2

        Dim strMouseOverText As String = MouseOverText

        ' Unlike UndoButton, this hover box spans the full Width. The same edge rule applies: the
        ' left and top edges are inside, the right and bottom edges outside.
        If KCTools.MSX > Me.Left - 1 AndAlso KCTools.MSX < Me.Left + Me.Width AndAlso _
        KCTools.MSY > Me.Top - 1 AndAlso KCTools.MSY < Me.Top + Me.Height Then

            Using Pen As New System.Drawing.Pen(Brushes.Black, 2)
                ' The outline runs clockwise around the rectangle with the lower-right corner cut
                ' 4 pixels along each side. The two lines after it close the triangle of the fold.
                GFX.DrawLine(Pen, Me.Left, Me.Top, Me.Left + Me.Width, Me.Top)
                GFX.DrawLine(Pen, Me.Left + Me.Width, Me.Top, Me.Left + Me.Width, (Me.Top + Me.Height) - 4)
                GFX.DrawLine(Pen, Me.Left + Me.Width, (Me.Top + Me.Height) - 4, (Me.Left + Me.Width) - 4, Me.Top + Me.Height)
                GFX.DrawLine(Pen, (Me.Left + Me.Width) - 4, Me.Top + Me.Height, Me.Left, Me.Top + Me.Height)

                GFX.DrawLine(Pen, Me.Left, Me.Top + Me.Height, Me.Left, Me.Top)
                GFX.DrawLine(Pen, (Me.Left + Me.Width) - 4, Me.Top + Me.Height, (Me.Left + Me.Width) - 4, (Me.Top + Me.Height) - 4)
                GFX.DrawLine(Pen, (Me.Left + Me.Width) - 4, (Me.Top + Me.Height) - 4, (Me.Left + Me.Width), (Me.Top + Me.Height) - 4)

                ' The five short strokes between Top + 2 and Top + 8 use fixed pixel counts,
                ' reaching X = Left + 8 and Y = Top + 8. They do not scale, so they fit inside the
                ' outline only when Width and Height exceed 8.
                GFX.DrawLine(Pen, Me.Left + 2, Me.Top + 2, Me.Left + 5, Me.Top + 2)
                GFX.DrawLine(Pen, Me.Left + 7, Me.Top + 2, Me.Left + 8, Me.Top + 2)
                GFX.DrawLine(Pen, Me.Left + 2, Me.Top + 4, Me.Left + 8, Me.Top + 4)
                GFX.DrawLine(Pen, Me.Left + 2, Me.Top + 6, Me.Left + 6, Me.Top + 6)
                GFX.DrawLine(Pen, Me.Left + 2, Me.Top + 8, Me.Left + 4, Me.Top + 8)
            End Using

            ' The test reads MouseOverText, and the draw uses the copy taken at the start, which
            ' holds the same string. The text sits 10 pixels left of Left and 22 pixels below Top.
            If MouseOverText <> "" Then

                Using sf As New System.Drawing.StringFormat

                    Using f As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)

                        Dim objSize As SizeF = GFX.MeasureString(strMouseOverText, f)

                        Using brush As New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                            GFX.DrawString(strMouseOverText, f, brush, Me.Left - 10, Me.Top + 22, sf)
                        End Using

                    End Using

                End Using

            End If

        Else

            ' This branch draws the same shapes as the hover branch with a 1-pixel pen, so any
            ' change to the icon has to be made in both branches.
            Using Pen As New System.Drawing.Pen(Brushes.Black, 1)
                GFX.DrawLine(Pen, Me.Left, Me.Top, Me.Left + Me.Width, Me.Top)
                GFX.DrawLine(Pen, Me.Left + Me.Width, Me.Top, Me.Left + Me.Width, (Me.Top + Me.Height) - 4)
                GFX.DrawLine(Pen, Me.Left + Me.Width, (Me.Top + Me.Height) - 4, (Me.Left + Me.Width) - 4, Me.Top + Me.Height)
                GFX.DrawLine(Pen, (Me.Left + Me.Width) - 4, Me.Top + Me.Height, Me.Left, Me.Top + Me.Height)

                GFX.DrawLine(Pen, Me.Left, Me.Top + Me.Height, Me.Left, Me.Top)
                GFX.DrawLine(Pen, (Me.Left + Me.Width) - 4, Me.Top + Me.Height, (Me.Left + Me.Width) - 4, (Me.Top + Me.Height) - 4)
                GFX.DrawLine(Pen, (Me.Left + Me.Width) - 4, (Me.Top + Me.Height) - 4, (Me.Left + Me.Width), (Me.Top + Me.Height) - 4)

                GFX.DrawLine(Pen, Me.Left + 2, Me.Top + 2, Me.Left + 5, Me.Top + 2)
                GFX.DrawLine(Pen, Me.Left + 7, Me.Top + 2, Me.Left + 8, Me.Top + 2)
                GFX.DrawLine(Pen, Me.Left + 2, Me.Top + 4, Me.Left + 8, Me.Top + 4)
                GFX.DrawLine(Pen, Me.Left + 2, Me.Top + 6, Me.Left + 6, Me.Top + 6)
                GFX.DrawLine(Pen, Me.Left + 2, Me.Top + 8, Me.Left + 4, Me.Top + 8)

            End Using

        End If

    End Sub
#End Region
End Class
