''' <summary>
''' Paints a numeric up-down box: a filled rectangle showing the current value as text, a 12-pixel
''' strip at the right edge split into two halves with up and down chevrons, and an outline. The
''' value lives in either intValue or sngValue, chosen by blnUseSingleValue, and strValue converts
''' between that stored number and the displayed string in both directions. Background colour
''' depends on IsReadOnly and on whether the shared pointer position in KCTools falls inside the
''' box. Draw does no hit-testing of the arrows and changes no value; when the pointer is over the
''' box it only publishes MouseOverText into KCTools.MouseOverName.
''' </summary>
Public Class NumericUpDownBoxKC
    Inherits BasicInherit

    Private m_strText As String
    Private m_Font As Drawing.Font
    Private m_FontStyle As Drawing.FontStyle
    Private m_Alignment As Drawing.StringAlignment
    Private m_strProperty As String
    Private m_blnIsReadOnly As Boolean = False
    Private m_intTabIndex As Short = 0
    Private m_sngNUDfactor As Single = 0.85!
    Private m_intStep As Short = 1
    Private m_intValue As Short
    Private m_sngValue As Single
    Private m_intLowLimit As Short = 0
    Private m_intHighLimit As Short = 1000
    Private m_blnUseSingleValue As Boolean = False

    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)

        GFX.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Dim ptText() As Drawing.PointF = {New Drawing.Point(Left, Top), _
                                          New Drawing.Point(Left + Width, Top), _
                                          New Drawing.Point(Left + Width, Top + Height), _
                                          New Drawing.Point(Left, Top + Height)}

        ' Read-only boxes keep their own gradient and never show the hover highlight.
        If IsReadOnly Then
            'this textbox can be clicked but not changed
            Using lgb As New Drawing.Drawing2D.LinearGradientBrush( _
            New Drawing.Point(0, Top), _
            New Drawing.Point(0, Top + Height), _
            objOptions.Style.Color_Textbox_Readonly_Upper, _
            objOptions.Style.Color_Textbox_Readonly_Lower)

                GFX.FillPolygon(lgb, ptText)
            End Using
        Else

            ' The hover test uses strict bounds and non-short-circuit And, so every comparison is
            ' evaluated; unlike the button, it ignores KCTools.AmScrolling.
            If (KCTools.MSX > Left And KCTools.MSX < Left + Width And _
                  KCTools.MSY > Top And KCTools.MSY < Top + Height) And Not KCTools.Resizing Then
                Using moBrush As New Drawing.SolidBrush(objOptions.Style.Color_Mouse_Over)
                    GFX.FillPolygon(moBrush, ptText)
                End Using
            Else
                ' The gradient endpoints share x = 0, so only vertical position matters: colour
                ' runs from Color_Textbox_Upper at Top to Color_Textbox_Lower at Top+Height.
                Using lgb As New Drawing.Drawing2D.LinearGradientBrush( _
           New Drawing.Point(0, Top), _
           New Drawing.Point(0, Top + Height), _
           objOptions.Style.Color_Textbox_Upper, _
           objOptions.Style.Color_Textbox_Lower)

                    GFX.FillPolygon(lgb, ptText)
                End Using
            End If

        End If


        Using fntTextbox As New Drawing.Font(objOptions.Style.FontTextbox.FontFamily, _
                              objOptions.Style.FontTextbox.Size, _
                              objOptions.Style.FontTextbox.Style, _
                              Drawing.GraphicsUnit.Pixel)
            Using sf As New Drawing.StringFormat
                ' The text area is inset 2 pixels from the left and top and is 4 pixels shorter
                ' than the box. Top and Height must fit in a Short here, or the conversion throws
                ' OverflowException.
                Dim intTop As Short = Top + 2
                Dim intHeight As Short = Height - 4
                Dim rectText As New System.Drawing.RectangleF(Left + 2, intTop, Width - 2, intHeight)


                Using TextBrush As New Drawing.SolidBrush(objOptions.Style.Color_Font_Textbox)
                    ' strValue yields the formatted number, so the display follows
                    ' blnUseSingleValue.
                    GFX.DrawString( _
                     strValue, _
                     fntTextbox, _
                     TextBrush, _
                     rectText, sf)
                End Using
            End Using


        End Using

        Using bp As New Drawing.Pen(objOptions.Style.Color_Textbox_Border)
            GFX.DrawPolygon(bp, ptText)
            ' A vertical divider 12 pixels in from the right edge marks off the spinner strip.
            GFX.DrawLine(bp, New Drawing.Point(Left + Width - 12, Top), New Drawing.Point(Left + Width - 12, Top + Height))

            ' Dividing with / gives a Double that is rounded to even on assignment. Height 20
            ' gives 9.5, stored as 10; Height 22 gives 10.5, also stored as 10. The split line
            ' therefore sits at or just above the middle.
            Dim intCenter As Short = (Height - 1) / 2

            GFX.DrawLine(bp, New Drawing.Point(Left + Width - 12, Top + intCenter), New Drawing.Point(Left + Width, Top + intCenter))
            'draw the arrows
            GFX.DrawLine(bp, _
               New Drawing.Point(Left + Width - 10, Top + (Height / 2) - 3), _
               New Drawing.Point(Left + Width - 6, Top + (Height / 2) - 7))

            ' With the preceding line this forms the up chevron, its apex 7 pixels above the
            ' vertical centre and its ends 3 above. For Height 20 the apex is at Top+3 and the
            ' ends at Top+7, spanning x from Left+Width-10 to Left+Width-2.
            GFX.DrawLine(bp, _
              New Drawing.Point(Left + Width - 6, Top + (Height / 2) - 7), _
              New Drawing.Point(Left + Width - 2, Top + (Height / 2) - 3))

            ' The down chevron mirrors the up one below the centre; for Height 20 its ends are at
            ' Top+13 and its apex at Top+17.
            GFX.DrawLine(bp, _
              New Drawing.Point(Left + Width - 10, Top + (Height / 2) + 3), _
              New Drawing.Point(Left + Width - 6, Top + (Height / 2) + 7))

            GFX.DrawLine(bp, _
              New Drawing.Point(Left + Width - 6, Top + (Height / 2) + 7), _
              New Drawing.Point(Left + Width - 2, Top + (Height / 2) + 3))
        End Using

        ' The tooltip name uses KCIsSpotWithinPolygon on the box outline rather than the bounds
        ' test above, and is set for read-only boxes too.
        If KCTools.KCIsSpotWithinPolygon(ptText, KCTools.MSX, KCTools.MSY) Then
            KCTools.MouseOverName = MouseOverText
        End If

    End Sub

    Public Property intValue() As Short
        Get
            Return m_intValue
        End Get
        Set(ByVal value As Short)
            m_intValue = value
        End Set
    End Property

    Public Property sngValue() As Single
        Get
            Return m_sngValue
        End Get
        Set(ByVal value As Single)
            m_sngValue = value
        End Set
    End Property

    Public Property sngNUDfactor() As Single
        Get
            Return m_sngNUDfactor
        End Get
        Set(ByVal value As Single)
            m_sngNUDfactor = value
        End Set
    End Property

    Public Property intHighLimit() As Short
        Get
            Return m_intHighLimit
        End Get
        Set(ByVal value As Short)
            m_intHighLimit = value
        End Set
    End Property

    Public Property intLowLimit() As Short
        Get
            Return m_intLowLimit
        End Get
        Set(ByVal value As Short)
            m_intLowLimit = value
        End Set
    End Property

    Public Property Increment() As Short
        Get
            Return m_intStep
        End Get
        Set(ByVal value As Short)
            m_intStep = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Boolean but exposed as Object. The setter converts at run time, so True, False or
    ''' a convertible string such as "True" work, and anything else throws InvalidCastException.
    ''' </summary>
    Public Property blnUseSingleValue() As Object
        Get
            Return m_blnUseSingleValue
        End Get
        Set(ByVal value As Object)
            m_blnUseSingleValue = value
        End Set
    End Property

    ''' <summary>
    ''' The getter formats the Single with three decimals and at least one integer digit, so 0.25
    ''' gives "0.250" and 12.5 gives "12.500"; otherwise the Short is shown with ToString.
    ''' </summary>
    Public Property strValue() As String
        Get
            If blnUseSingleValue Then
                Return Format(sngValue, "##0.000")
            Else
                Return intValue.ToString
            End If
        End Get
        Set(ByVal value As String)
            ' Val reads the leading numeric part and ignores the rest, so "12abc" gives 12 and ""
            ' gives 0. In Short mode the Double is rounded to even, so "2.5" stores 2, and values
            ' outside the Short range throw OverflowException. No clamping to intLowLimit or
            ' intHighLimit happens here.
            If blnUseSingleValue Then
                sngValue = Val(value)
            Else
                intValue = Val(value)
            End If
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

    Public Property PropertyName() As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal Value As String)
            m_strProperty = Value
        End Set
    End Property

    Public Property IsReadOnly() As Boolean
        Get
            Return m_blnIsReadOnly
        End Get
        Set(ByVal Value As Boolean)
            m_blnIsReadOnly = Value
        End Set
    End Property


End Class
