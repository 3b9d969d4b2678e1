''' <summary>
''' Draws a small up-arrow under a bar along its top edge. When one coordinate pair falls inside its
''' square, it draws the arrow again thicker and shows MouseOverText. Draw always paints the thin
''' outline first. ForGraphicsScreen then chooses whether the MSX2/MSY2 or the MSX/MSY pair from
''' BasicInherit is tested, and which font the caption uses. Square sets both the test box and the
''' arrow's width, while Height and Width set the shaft length and the bar length.
''' </summary>
Public Class MaxButton
    Inherits BasicInherit

    Private m_blnChecked As Boolean
    ''' <summary>
    ''' Default 16 gives a half-square of 8, so the arrowhead spans Left+2 to Left+14 with its apex
    ''' at Left+8.
    ''' </summary>
    Private m_intSquare As Int16 = 16
    Private m_blnForGraphicsScreen As Boolean = False

    Public Sub New()

    End Sub

    Public Sub Draw(ByVal GFX As Graphics)
        Using pn As Pen = New Pen(Brushes.Black, 1)
            ' Square / 2 is a floating division rounded into Int16, so an odd Square of 15 gives
            ' 8, because 7.5 rounds to even.
            Dim HalfSquare As Int16 = Square / 2
            GFX.DrawLine(pn, Left + HalfSquare, Top, Left + HalfSquare, Top + Height - 2)
            GFX.DrawLine(pn, Left + 2, Top + HalfSquare, Left + HalfSquare, Top + 1)
            GFX.DrawLine(pn, Left + Square - 2, Top + HalfSquare, Left + HalfSquare, Top + 1)
            GFX.DrawLine(pn, Left, Top, Left + Width, Top)
        End Using
        If ForGraphicsScreen = True Then


            ' The box is inclusive from Left to Left+Square-1: with Left 100 and Square 16,
            ' whole-number x values 100 through 115 count, and the same holds down from Top.
            If MSX2 > Left - 1 AndAlso MSX2 < Left + Square AndAlso MSY2 > Top - 1 AndAlso MSY2 < Top + Square Then

                Using pn As Pen = New Pen(Brushes.Black, 2)
                    Dim HalfSquare As Int16 = Square / 2
                    GFX.DrawLine(pn, Left + HalfSquare, Top, Left + HalfSquare, Top + Height - 2)
                    GFX.DrawLine(pn, Left + 2, Top + HalfSquare, Left + HalfSquare, Top + 1)
                    GFX.DrawLine(pn, Left + Square - 2, Top + HalfSquare, Left + HalfSquare, Top + 1)
                    GFX.DrawLine(pn, Left, Top, Left + Width, Top)
                End Using

                If MouseOverText <> "" Then
                    ' This branch uses fixed 12-pixel Arial rather than the style's label font
                    ' used in the other branch.
                    Using fnt As Font = New Font("Arial", 12, FontStyle.Regular, GraphicsUnit.Pixel)

                        Using stf As StringFormat = New StringFormat

                            Dim str2 As String = MouseOverText
                            Dim sz2 As SizeF = GFX.MeasureString(str2, fnt)

                            Using brsh As SolidBrush = New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                                ' x is Left minus half the measured width, so the caption is
                                ' centred on the button's left edge, 24 pixels below Top; a
                                ' 40-pixel caption at Left 100 starts at 80.
                                GFX.DrawString(str2, fnt, brsh, ((Left) - sz2.Width * 0.5), Top + 24, stf)


                            End Using
                        End Using
                    End Using
                End If

            End If

        Else

            If MSX > Left - 1 AndAlso MSX < Left + Square AndAlso MSY > Top - 1 AndAlso MSY < Top + Square Then

                Using pn As Pen = New Pen(Brushes.Black, 2)
                    Dim HalfSquare As Int16 = Square / 2
                    GFX.DrawLine(pn, Left + HalfSquare, Top, Left + HalfSquare, Top + Height - 2)
                    GFX.DrawLine(pn, Left + 2, Top + HalfSquare, Left + HalfSquare, Top + 1)
                    GFX.DrawLine(pn, Left + Square - 2, Top + HalfSquare, Left + HalfSquare, Top + 1)
                    GFX.DrawLine(pn, Left, Top, Left + Width, Top)
                End Using

                If MouseOverText <> "" Then
                    Using fnt As Font = New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)

                        Using stf As StringFormat = New StringFormat

                            Dim str2 As String = MouseOverText
                            Dim sz2 As SizeF = GFX.MeasureString(str2, fnt)

                            Using brsh As SolidBrush = New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                                GFX.DrawString(str2, fnt, brsh, ((Left) - sz2.Width * 0.5), Top + 24, stf)


                            End Using
                        End Using
                    End Using
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Declared without a type, so it is Object; the setter converts any assigned value to Boolean.
    ''' </summary>
    Public Property ForGraphicsScreen()
        Get
            Return m_blnForGraphicsScreen
        End Get
        Set(ByVal value)
            m_blnForGraphicsScreen = value
        End Set
    End Property

    Public Property Square As Int16
        Get
            Return m_intSquare
        End Get
        Set(ByVal value As Int16)
            m_intSquare = value
        End Set
    End Property


End Class
