''' <summary>
''' Draws a chart panel onto a caller-supplied Graphics, placed by the inherited Left, Top, Width
''' and Height. Callers set the eight offset properties, Title and SubText, then call Draw; nothing
''' is cached between calls. Draw builds its x and y guide positions from fractions of the bounds,
''' then draws in order: the border, the centred title, the center line with a double-headed
''' vertical arrow, the ±100um guides, the subtext, and four filled bands. The hub bands sit in the
''' left half and the shaft bands in the right half.
''' </summary>
Public Class ChartKC
    Inherits BasicInherit

    ''' <summary>
    ''' Default heading drawn by Draw until Title is assigned.
    ''' </summary>
    Private m_tXtTitle As String = "HUB     SHAFT"

    Public Sub Draw(ByVal GFX As Drawing.Graphics)

        ' Worked example with Left=100, Width=200, Top=0, Height=200: intX10=120, intX12=200,
        ' intX1=150, intX2=250, intX8=260, intX9=280, intY1=100, intY11=180, intY12=20,
        ' intY111=170, intY112=30. Each Double result is rounded when stored in a Short, and a
        ' result outside the Short range throws.
        Dim intX10 As Short = Left + (Width * 0.1)
        Dim intX1 As Short
        Dim intX12 As Short = Left + (Width / 2)
        intX1 = intX12 - (Width * 0.25)
        Dim intX2 As Short = intX12 + (Width * 0.25)
        Dim intX8 As Short = Left + (Width * 0.8)
        Dim intX9 As Short = Left + (Width * 0.9)
        Dim intY1 As Double = Top + (Height / 2)
        Dim intY11 As Short = intY1 + (Height * 0.4)
        Dim intY12 As Short = intY1 - (Height * 0.4)
        Dim intY111 As Short = intY1 + (Height * 0.35)
        Dim intY112 As Short = intY1 - (Height * 0.35)

        Using FC As SolidBrush = New SolidBrush(Default1.objOptions.Style.Color_Font_Textbox)
            Using OBJ_FONT As New Font(familyName:="Arial", emSize:=16, style:=FontStyle.Bold, unit:=GraphicsUnit.Pixel)

                'Draw the textbox border
                Using PN As Pen = New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
                    GFX.DrawRectangle(PN, Left, Top, Width, Height)
                End Using
                Dim myPoints() As Point = {New Point(Left, Top), New Point(Left + Width, Top), New Point(Left + Width, Top + Height), New Point(Left, Top + Height)}
                Using PN As Pen = New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
                    GFX.DrawPolygon(PN, myPoints)
                End Using


                ' Half the measured title width is taken from the panel's midpoint so the title is
                ' centred, and it sits a tenth of the height below the top.
                Dim SIZ As SizeF = GFX.MeasureString(Title, OBJ_FONT)
                Dim intTextWidth As Short = SIZ.Width / 2
                GFX.DrawString(Title, OBJ_FONT, FC, Left + ((Width / 2) - intTextWidth), Top + (Height / 10))


                'center line
                Using PN As Pen = New Pen(Color.Black, 1)
                    GFX.DrawLine(PN, New Point(intX10, intY1), New Point(intX9, intY1))
                End Using

                'plus and minus
                Using PN As Pen = New Pen(Color.Black, 3)
                    ' A vertical shaft from intY11 to intY12, with two short strokes at each end
                    ' reaching 0.05 of the height inward, forms a double-headed arrow.
                    GFX.DrawLine(PN, New Point(intX10, intY11), New Point(intX10, intY12))
                    GFX.DrawLine(PN, New Point(intX10, intY11), New Point(intX10 + 3, intY111))
                    GFX.DrawLine(PN, New Point(intX10, intY11), New Point(intX10 - 3, intY111))
                    GFX.DrawLine(PN, New Point(intX10, intY12), New Point(intX10 + 3, intY112))
                    GFX.DrawLine(PN, New Point(intX10, intY12), New Point(intX10 - 3, intY112))
                End Using
                Using OBJ_FONT_LARGE As New Font(familyName:="Arial", emSize:=24, style:=FontStyle.Bold, unit:=GraphicsUnit.Pixel)
                    ' The label offsets are fixed pixel nudges that place each glyph left of the
                    ' arrow: "+" near the top tip, "0" at the center line and "-" near the bottom.
                    GFX.DrawString("+", OBJ_FONT_LARGE, FC, intX10 - 27, intY12 - 10)
                    GFX.DrawString("0", OBJ_FONT_LARGE, FC, intX10 - 25, intY1 - 15)
                    GFX.DrawString("-", OBJ_FONT_LARGE, FC, intX10 - 25, intY111 - 10)
                End Using

                'horizontal lines for the 100 um
                Using PN As Pen = New Pen(Color.Gray, 1)
                    ' Offsets are added to intY1, so a positive Y100p draws below the center line
                    ' on screen.
                    GFX.DrawLine(PN, New Point(intX10, intY1 + Y100p), New Point(intX8, intY1 + Y100p))
                    GFX.DrawLine(PN, New Point(intX10, intY1 + Y100n), New Point(intX8, intY1 + Y100n))
                End Using
                Using OBJ_FONT_SMALL As New Font(familyName:="Arial", emSize:=12, style:=FontStyle.Regular, unit:=GraphicsUnit.Pixel)
                    ' Only Y100p is tested; when it is 0 neither label is drawn, although both
                    ' gray lines still are.
                    If Y100p <> 0 Then
                        GFX.DrawString("+100um", OBJ_FONT_SMALL, FC, intX8 + 5, (intY1 + Y100p) - 8)
                        GFX.DrawString("-100um", OBJ_FONT_SMALL, FC, intX8 + 5, (intY1 + Y100n) - 8)
                    End If
                    GFX.DrawString(SubText, OBJ_FONT_SMALL, FC, intX12 - 30, intY11 + 10)

                End Using


                'hub lines
                Dim Points() As Point = New Point() {New Point(intX1, intY1 - Y1h), New Point(intX12, intY1 - Y1h), New Point(intX12, intY1 - Y2h), New Point(intX1, intY1 - Y2h)}
                ' The bands are measured upward from the center with intY1 minus the offset, the
                ' opposite sign to the 100um guides. This one spans Y1h to Y2h across the left
                ' half, intX1 to intX12.
                Using PN As Pen = New Pen(Color.Blue, 1), BR As New SolidBrush(Color.Blue)
                    GFX.DrawPolygon(PN, Points)
                    GFX.FillPolygon(BR, Points)
                End Using
                ' Dark shaft band, Y3s to Y2s, across the right half, intX12 to intX2.
                Points = New Point() {New Point(intX12, intY1 - Y3s), New Point(intX2, intY1 - Y3s), New Point(intX2, intY1 - Y2s), New Point(intX12, intY1 - Y2s)}
                Using PN As Pen = New Pen(Color.Blue, 1), BR As New SolidBrush(Color.Blue)
                    GFX.DrawPolygon(PN, Points)
                    GFX.FillPolygon(BR, Points)
                End Using
                ' Light hub band, Y2h to Y3h; it shares the Y2h edge with the dark hub band.
                Points = New Point() {New Point(intX1, intY1 - Y2h), New Point(intX12, intY1 - Y2h), New Point(intX12, intY1 - Y3h), New Point(intX1, intY1 - Y3h)}
                Using PN As Pen = New Pen(Color.Blue, 1), BR As New SolidBrush(Color.LightBlue)
                    GFX.DrawPolygon(PN, Points)
                    GFX.FillPolygon(BR, Points)
                End Using
                'shaft lines
                Points = New Point() {New Point(intX12, intY1 - Y2s), New Point(intX2, intY1 - Y2s), New Point(intX2, intY1 - Y1s), New Point(intX12, intY1 - Y1s)}
                ' Light shaft band, Y2s to Y1s; it shares the Y2s edge with the dark shaft band.
                Using PN As Pen = New Pen(Color.Blue, 1), BR As New SolidBrush(Color.LightBlue)
                    GFX.DrawPolygon(PN, Points)
                    GFX.FillPolygon(BR, Points)
                End Using

            End Using
        End Using


    End Sub

    ''' <summary>
    ''' None of these properties declares a type, so each accepts any Object. The setter converts
    ''' the value into its Double field and throws if the value cannot be converted to Double.
    ''' </summary>
    Public Property Y1h()
        Get
            Return m_dblY1h
        End Get
        Set(ByVal value)
            m_dblY1h = value
        End Set
    End Property
    Public Property Y2h()
        Get
            Return m_dblY2h
        End Get
        Set(ByVal value)
            m_dblY2h = value
        End Set
    End Property
    Public Property Y3h()
        Get
            Return m_dblY3h
        End Get
        Set(ByVal value)
            m_dblY3h = value
        End Set
    End Property
    Public Property Y1s()
        Get
            Return m_dblY1s
        End Get
        Set(ByVal value)
            m_dblY1s = value
        End Set
    End Property
    Public Property Y2s()
        Get
            Return m_dblY2s
        End Get
        Set(ByVal value)
            m_dblY2s = value
        End Set
    End Property
    Public Property Y3s()
        Get
            Return m_dblY3s
        End Get
        Set(ByVal value)
            m_dblY3s = value
        End Set
    End Property
    Public Property Y100p()
        Get
            Return m_dblY100p
        End Get
        Set(ByVal value)
            m_dblY100p = value
        End Set
    End Property
    Public Property Y100n()
        Get
            Return m_dblY100n
        End Get
        Set(ByVal value)
            m_dblY100n = value
        End Set
    End Property

    ''' <summary>
    ''' Every field starts at 0, so until the offsets are set each band collapses onto the center
    ''' line.
    ''' </summary>
    Private m_dblY1h As Double
    Private m_dblY2h As Double
    Private m_dblY3h As Double
    Private m_dblY1s As Double
    Private m_dblY2s As Double
    Private m_dblY3s As Double
    Private m_dblY100p As Double
    Private m_dblY100n As Double

    Public Property Title() As String
        Get
            Return m_tXtTitle
        End Get
        Set(ByVal value As String)
            m_tXtTitle = value
        End Set
    End Property

    Private m_txtSubText As String
    Public Property SubText() As String
        Get
            Return m_txtSubText
        End Get
        Set(ByVal value As String)
            m_txtSubText = value
        End Set
    End Property
End Class
