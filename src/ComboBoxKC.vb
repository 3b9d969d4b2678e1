''' <summary>
''' Owner-draws a combo-box look-alike: a hover-dependent fill, the current Text with underscores
''' shown as spaces, a border and a small down chevron at the right. Draw reads the pointer
''' position, the Resizing flag and the style colours from the base class and objOptions. It also
''' writes the shared OverADropDownButton flag when the pointer is over the chevron zone, which lets
''' other code tell a click there from a click on the text. One PropertyName value adds an
''' assembly-name label while hovered. The properties keep text, items and settings between
''' repaints.
''' </summary>
Public Class ComboBoxKC
    Inherits GearTrax.BasicInherit

    Private m_Font As Font
    Private m_FontStyle As FontStyle
    Private m_Alignment As StringAlignment
    Private m_strText As String
    Private m_intTabIndex As Int16 = 0
    ''' <summary>
    ''' The collection is created at construction, so Items is never Nothing unless a caller assigns
    ''' Nothing.
    ''' </summary>
    Private m_colItems As New Collection
    Private m_strProperty As String
    Private m_blnIsReadOnly As Boolean = False

    Public Sub New()

    End Sub

    Public Sub Draw(ByVal GFX As Graphics)

        Using ButtonFont As New Font(objOptions.Style.FontTextbox.FontFamily, objOptions.Style.FontTextbox.Size, objOptions.Style.FontTextbox.Style, GraphicsUnit.Pixel)

            Using TextFormat As New StringFormat

                GFX.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

                Dim ButtonPoints() As Point = {New Point(Left, Top), _
                                               New Point(Left + Width, Top), _
                                               New Point(Left + Width, Top + Height), _
                                               New Point(Left, Top + Height)}

                ' Underscores become spaces before display, so stored text such as Spur_Helical
                ' shows as Spur Helical and then matches the mapping further down.
                Dim strShow As String = Replace(Text, "_", " ")
                Dim TextMS As SizeF
                Dim YTextStart As Int16
                Dim YTextSize As Int16
                Dim RC As RectangleF
                Dim bgBrush As System.Drawing.Drawing2D.LinearGradientBrush

                ' Hover needs the pointer strictly inside the box and Resizing to be False; the
                ' assembly label below is drawn only inside this branch.
                If MSX > Left And MSX < Left + Width And MSY > Top And MSY < Top + Height And Resizing = False Then

                    Using hoverBrush As New SolidBrush(objOptions.Style.Color_Mouse_Over)
                        GFX.FillPolygon(hoverBrush, ButtonPoints)
                    End Using

                    ' Only the control whose PropertyName equals this exact, case-sensitive string
                    ' draws the assembly name.
                    If Me.PropertyName = "cboGearTraxTabs" Then
                        Dim xIndex As Int16 = Left

                        Using highlightBrush As New SolidBrush(objOptions.Style.Color_Mouse_Over)
                            GFX.FillRectangle(highlightBrush, xIndex + 1, Top + 1, -2, Height - 2)
                        End Using

                        Using bPen As New Pen(Brushes.Black, 1)
                            GFX.DrawRectangle(bPen, xIndex, Top, 0, Height)
                        End Using

                        'Draw the assy file name
                        Dim strLabel2 As String = Form1.GetAssemblyName()
                        strLabel2 = Replace(strLabel2, "_", " ")
                        ' The label goes at Top + 24, which is below the box when the box is
                        ' shorter than 24 px, and it uses the label font and colour rather than
                        ' the textbox ones.
                        Using LabelFont As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                            Using LabelFormat As New StringFormat
                                Dim TextMS2 As SizeF = GFX.MeasureString(strLabel2, LabelFont)
                                Using LabelBrush As New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                                    GFX.DrawString(strLabel2, LabelFont, LabelBrush, xIndex + 0, Top + 24, LabelFormat)
                                End Using
                            End Using
                        End Using
                    End If

                Else
                    ' When the box is not hovered, a transparent BackColor or an empty
                    ' colAssyPositions leaves the area unfilled, so whatever was painted beneath
                    ' shows through.
                    If BackColor <> Color.Transparent Then
                        If objAssemblyGearTeq.colAssyPositions.Count > 0 Then

                            'Background linear gradient
                            Using gradientBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, Top), New Point(0, Top + Height), objOptions.Style.Color_Textbox_Upper, objOptions.Style.Color_Textbox_Lower)
                                GFX.FillPolygon(gradientBrush, ButtonPoints)
                            End Using
                        End If
                    End If
                End If  'Mouse over combobox

                ' These exact-match substitutions run after the underscore replacement; any other
                ' text is shown unchanged.
                If strShow = "Spur Helical" Then
                    strShow = "Spur/Helical"
                ElseIf strShow = "Approximate equality of ratios of specific sliding or slide roll ratio" Then
                    strShow = "Approx equality of ratios.....sliding or slide roll ratio"
                End If

                TextMS = GFX.MeasureString(strShow, ButtonFont)
                YTextStart = Top + 2
                YTextSize = Height - 4
                ' Text goes into a rectangle inset 2 px from the left and top and 12 px narrower
                ' than the box, so it stops 10 px short of the right edge; for Width 100 it gets
                ' 88 px from Left + 2. DrawString wraps within that rectangle and clips anything
                ' past it.
                RC = New RectangleF(Left + 2, YTextStart, Width - 12, YTextSize)

                Using TextBrush As New SolidBrush(objOptions.Style.Color_Font_Textbox)
                    GFX.DrawString(strShow, ButtonFont, TextBrush, RC, TextFormat)
                End Using

                'Border
                Using bPen As New Pen(objOptions.Style.Color_Textbox_Border, 1)
                    GFX.DrawPolygon(bPen, ButtonPoints)
                End Using

                '############## DRAW TRIANGLE ##################
                bgBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(Left, Top), New Point(Left, Top + 18), Color.FromArgb(255, 177, 177, 177), Color.FromArgb(255, 66, 66, 66))
                bgBrush.Dispose()

                Using myBrush As New SolidBrush(Color.Black)

                    'If we are over a Dropdown button, set the color
                    If MSX > Left + Width - 15 AndAlso MSX < Left + Width AndAlso MSY > Top AndAlso MSY < Top + Height Then

                        myBrush.Color = Color.Gray

                        ' The flag is raised only while no dropdown is in use, and this method
                        ' never sets it back to False.
                        If UsingADropDown = False Then
                            OverADropDownButton = True
                        End If
                    Else

                        myBrush.Color = Color.Black

                    End If

                    Using myPen As New Pen(myBrush.Color, 1)
                        ' The two strokes form a down-pointing V, 8 px wide and 4 px tall, on the
                        ' box's mid-height; for Top 0 and Height 20 they run from (R-12, 8) to
                        ' (R-8, 12) to (R-4, 8), where R is Left + Width.
                        GFX.DrawLine(myPen, New Point(Left + Width - 12, Top + Height / 2 - 2), New Point(Left + Width - 8, Top + Height / 2 + 2))
                        GFX.DrawLine(myPen, New Point(Left + Width - 8, Top + Height / 2 + 2), New Point(Left + Width - 4, Top + Height / 2 - 2))
                    End Using

                End Using

            End Using

        End Using

    End Sub

    ''' <summary>
    ''' The raw text is stored as given; Draw applies the underscore replacement and display
    ''' mappings to a local copy only.
    ''' </summary>
    Public Property Text As String
        Get
            Return m_strText
        End Get
        Set(ByVal value As String)
            m_strText = value
        End Set
    End Property

    Public Property TabIndex As Int16
        Get
            Return m_intTabIndex
        End Get
        Set(ByVal value As Int16)
            m_intTabIndex = value
        End Set
    End Property

    Public Property Font As Font
        Get
            Return m_Font
        End Get
        Set(ByVal value As Font)
            m_Font = value
        End Set
    End Property
    Public Property FontStyle As FontStyle
        Get
            Return m_FontStyle
        End Get
        Set(ByVal value As FontStyle)
            m_FontStyle = value
        End Set
    End Property

    Public Property Alignment As StringAlignment
        Get
            Return m_Alignment
        End Get
        Set(ByVal value As StringAlignment)
            m_Alignment = value
        End Set
    End Property

    Public Property PropertyName As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal value As String)
            m_strProperty = value
        End Set
    End Property
    Public Property Items As Collection
        Get
            Return m_colItems
        End Get
        Set(ByVal value As Collection)
            m_colItems = value
        End Set
    End Property

    Public Property IsReadOnly As Boolean
        Get
            Return m_blnIsReadOnly
        End Get
        Set(ByVal value As Boolean)
            m_blnIsReadOnly = value
        End Set
    End Property
End Class
