''' <summary>
''' Draws a small down-arrow above a bar along its bottom edge. When one coordinate pair falls
''' inside its square, it draws the arrow again with a heavier pen and a wider head, and shows
''' MouseOverText below. Draw always paints the thin outline first. ForGraphicsScreen then decides
''' whether MSX2/MSY2 or MSX/MSY from BasicInherit is tested. Square sets the test box and the head
''' width, and Height sets where the shaft and head end.
''' </summary>
Public Class MinButton
    Inherits BasicInherit

    Private m_blnChecked As Boolean
    Private m_intSquare As Int16 = 16
    Private m_blnForGraphicsScreen As Boolean = False

    Public Sub New()

    End Sub

    Public Sub Draw(ByVal GFX As Graphics)
        Using pn As Pen = New Pen(Brushes.Black, 1)
            ' Square / 2 is a floating division rounded into Int16, so the default 16 gives 8 and
            ' 15 gives 8.
            Dim HalfSquare As Int16 = Square / 2
            GFX.DrawLine(pn, Left + HalfSquare, Top, Left + HalfSquare, Top + Height - 2)
            ' The diagonals run from half a square down at Left+2 and Left+Square-2 to the tip at
            ' Top+Height-1; with Square and Height both 16, they run from Top+8 to Top+15.
            GFX.DrawLine(pn, Left + 2, Top + HalfSquare, Left + HalfSquare, Top + Height - 1)
            GFX.DrawLine(pn, Left + Square - 2, Top + HalfSquare, Left + HalfSquare, Top + Height - 1)
            ' Bar lies on the bottom edge at Top+Height and spans the full Width, independent of
            ' Square.
            GFX.DrawLine(pn, Left, Top + Height, Left + Width, Top + Height)
        End Using
        If ForGraphicsScreen = True Then


            ' Inclusive box Left..Left+Square-1 by Top..Top+Square-1; with Left 100 and Square 16,
            ' whole-number x values 100 through 115 count.
            If MSX2 > Left - 1 AndAlso MSX2 < Left + Square AndAlso MSY2 > Top - 1 AndAlso MSY2 < Top + Square Then

                Using pn As Pen = New Pen(Brushes.Black, 2)
                    Dim HalfSquare As Int16 = Square / 2
                    GFX.DrawLine(pn, Left + HalfSquare, Top, Left + HalfSquare, Top + Height - 2)
                    ' The hover head is wider: the diagonals start at Left and Left+Square instead
                    ' of two pixels inside, and a 2-pixel pen is used.
                    GFX.DrawLine(pn, Left, Top + HalfSquare, Left + HalfSquare, Top + Height - 1)
                    GFX.DrawLine(pn, Left + Square, Top + HalfSquare, Left + HalfSquare, Top + Height - 1)
                    GFX.DrawLine(pn, Left, Top + Height, Left + Width, Top + Height)
                End Using

                If MouseOverText <> "" Then
                    ' Both branches use the style's label font here, with its size taken as
                    ' pixels.
                    Using fnt As Font = New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)

                        Using stf As StringFormat = New StringFormat

                            Dim str2 As String = MouseOverText
                            Dim sz2 As SizeF = GFX.MeasureString(str2, fnt)

                            Using brsh As SolidBrush = New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                                ' Caption is centred on the left edge at Top+24: a 40-pixel
                                ' caption at Left 100 starts at x 80.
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
                    GFX.DrawLine(pn, Left, Top + HalfSquare, Left + HalfSquare, Top + Height - 1)
                    GFX.DrawLine(pn, Left + Square, Top + HalfSquare, Left + HalfSquare, Top + Height - 1)
                    GFX.DrawLine(pn, Left, Top + Height, Left + Width, Top + Height)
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
    ''' Untyped, so Object; an assigned value is converted to Boolean when stored.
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
