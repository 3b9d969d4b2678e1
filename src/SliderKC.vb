''' <summary>
''' Owner-drawn horizontal slider whose Value, a percentage, places a thumb along a track spanning
''' the middle 90% of its width. Draw paints the background, track, tick marks and thumb from the
''' geometry it gets from BasicInherit and from colours in Default1.objOptions.Style.
''' IsMouseOverSlider and PositionSliderByMouseX repeat Draw's track arithmetic to hit-test the
''' thumb and to turn a mouse x into a Value. Setting the value also triggers side effects chosen by
''' UniqueName, such as rebalancing two spur gears or rebuilding the style's gradient colours.
''' </summary>
Public Class SliderKC
  Inherits BasicInherit

  Private m_intValue As Int16
  Private m_intTickFrequency As Int16
  Private m_intMaximum As Int16
  Private m_intMinimum As Int16
  Private m_SliderColor As Color
  Private m_blnWithOval As Boolean
  Private m_strUniqueName As String

  ''' <summary>
  ''' Defaults give a 0–100 range starting centred, drawn with the oval thumb.
  ''' </summary>
  Public Sub New()
    m_intValue = 50
    m_intTickFrequency = 5
    m_intMaximum = 100
    m_intMinimum = 0
    m_blnWithOval = True
  End Sub

  Public Sub Draw(ByVal GFX As Graphics)

    Dim apt(3) As PointF
    Dim intX As Int16
    Dim intXMin As Int16
    Dim intXMax As Int16

    ' The track runs from 5% to 95% of Width. For example, Left=100 and Width=200 give intXMin=110
    ' and intXMax=290.
    intXMin = CType(Left + Width * 0.05, Int16)
    intXMax = CType(Left + Width * 0.95, Int16)

    apt(0) = New Point(Left, Top)
    apt(1) = New Point(Left + Width, Top)
    apt(2) = New Point(Left + Width, Top + Height)
    apt(3) = New Point(Left, Top + Height)

    ' The gradient-setting slider paints a preview instead of the usual gradient. A solid
    ' textbox-colour background is overlaid with four triangles, and diagonally opposite corners
    ' share a colour: intC1 goes top-left and bottom-right, intC2 the other two.
    If UniqueName = "slrColorGradient" Then
      Dim intC1 As Color
      Dim intC2 As Color
      Dim Apt2(3) As Point

      intC1 = GetGradientColorMax(Default1.objOptions.Style.Color_Textbox, False)
      intC2 = GetGradientColorMax(Default1.objOptions.Style.Color_Textbox, True)

      Apt2(0) = New Point(Left, Top)
      Apt2(1) = New Point(Left + Width, Top)
      Apt2(2) = New Point(Left + Width, Top + Height)
      Apt2(3) = New Point(Left, Top + Height)
      Using N As New SolidBrush(Default1.objOptions.Style.Color_Textbox)
        GFX.FillPolygon(N, Apt2)
      End Using

      ReDim Apt2(2)
      Apt2(0) = New Point(intXMin, Top)
      Apt2(1) = New Point(CType(Left + Width * 0.5, Int32), Top)
      Apt2(2) = New Point(intXMin, CType(Top + Height * 0.5, Int32))
      Using N As New SolidBrush(intC1)
        GFX.FillPolygon(N, Apt2)
      End Using

      Apt2(0) = New Point(intXMin, CType(Top + Height * 0.5, Int32))
      Apt2(1) = New Point(CType(Left + Width * 0.5, Int32), Top + Height)
      Apt2(2) = New Point(intXMin, Top + Height)
      Using N As New SolidBrush(intC2)
        GFX.FillPolygon(N, Apt2)
      End Using

      Apt2(0) = New Point(CType(Left + Width * 0.5, Int32), Top)
      Apt2(1) = New Point(intXMax, Top)
      Apt2(2) = New Point(intXMax, CType(Top + Height * 0.5, Int32))
      Using N As New SolidBrush(intC2)
        GFX.FillPolygon(N, Apt2)
      End Using

      Apt2(0) = New Point(CType(Left + Width * 0.5, Int32), Top + Height)
      Apt2(1) = New Point(intXMax, CType(Top + Height * 0.5, Int32))
      Apt2(2) = New Point(intXMax, Top + Height)
      Using N As New SolidBrush(intC1)
        GFX.FillPolygon(N, Apt2)
      End Using

    Else
      ' The brush varies only vertically, from the upper colour at Top to the lower colour at
      ' Top+Height, so the x of 0 in both points does not matter.
      Using N As New Drawing2D.LinearGradientBrush(New Point(0, Top), New Point(0, (Top + Height)), Default1.objOptions.Style.Color_Textbox_Upper, Default1.objOptions.Style.Color_Textbox_Lower)
        GFX.FillPolygon(N, apt)
      End Using
    End If

    Using Pn As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
      GFX.DrawPolygon(Pn, apt)
    End Using

    ' Groove band between 47% and 53% of the height, spanning the track.
    apt(0) = New Point(intXMin, CType(Top + Height * 0.47, Int32))
    apt(1) = New Point(intXMax, CType(Top + Height * 0.47, Int32))
    apt(2) = New Point(intXMax, CType(Top + Height * 0.53, Int32))
    apt(3) = New Point(intXMin, CType(Top + Height * 0.53, Int32))
    Using N As New SolidBrush(Color.WhiteSmoke)
      GFX.FillPolygon(N, apt)
    End Using

    Using Pn As New Pen(Color.Black, 1)

      ' Nine ticks are drawn. Width*0.45 equals half the track (0.9·Width/2), so the first line is
      ' the centre tick. The centre and both ends inset 4 pixels, the quarters inset 8 and the
      ' eighths inset 12, so the lines shorten with finer divisions.
      GFX.DrawLine(Pn, New Point(CType(intXMin + Width * 0.45, Int32), Top + 4), New Point(CType(intXMin + Width * 0.45, Int32), Top + Height - 4))
      GFX.DrawLine(Pn, New Point(intXMin, Top + 4), New Point(intXMin, Top + Height - 4))
      GFX.DrawLine(Pn, New Point(intXMax, Top + 4), New Point(intXMax, Top + Height - 4))

      GFX.DrawLine(Pn, New Point(CType(intXMin + (intXMax - intXMin) * 0.25, Int32), Top + 8), New Point(CType(intXMin + (intXMax - intXMin) * 0.25, Int32), Top + Height - 8))
      GFX.DrawLine(Pn, New Point(CType(intXMin + (intXMax - intXMin) * 0.75, Int32), Top + 8), New Point(CType(intXMin + (intXMax - intXMin) * 0.75, Int32), Top + Height - 8))

      GFX.DrawLine(Pn, New Point(CType(intXMin + (intXMax - intXMin) * 0.125, Int32), Top + 12), New Point(CType(intXMin + (intXMax - intXMin) * 0.125, Int32), Top + Height - 12))
      GFX.DrawLine(Pn, New Point(CType(intXMin + (intXMax - intXMin) * 0.375, Int32), Top + 12), New Point(CType(intXMin + (intXMax - intXMin) * 0.375, Int32), Top + Height - 12))
      GFX.DrawLine(Pn, New Point(CType(intXMin + (intXMax - intXMin) * 0.625, Int32), Top + 12), New Point(CType(intXMin + (intXMax - intXMin) * 0.625, Int32), Top + Height - 12))
      GFX.DrawLine(Pn, New Point(CType(intXMin + (intXMax - intXMin) * 0.875, Int32), Top + 12), New Point(CType(intXMin + (intXMax - intXMin) * 0.875, Int32), Top + Height - 12))
    End Using

    ' Maps Value linearly onto the track, then shifts left by an eighth of Height to centre the
    ' thumb. With the example above, Value=50 and Height=40 give 110+180·0.5=200, shifted to 195.
    ' The 10-pixel oval then spans 195–205. Value is not clamped here, so values outside 0–100
    ' draw beyond the track.
    intX = CType(intXMin + (CInt(intXMax - intXMin) * Me.Value) / 100, Int16)
    intX = CType(intX - Me.Height * 0.125, Int16)

    ' The oval thumb returns early, so the rectangular thumb below is drawn only when WithOval is
    ' False.
    If Me.WithOval Then
      Dim SngWid As Int16 = CType(Height * 0.25, Int16)
      Dim SngHit As Int16 = CType(Height * 0.6, Int16)
      Dim SngTop As Int16 = CType(Top + Height * 0.2, Int16)
      Using N As New SolidBrush(Color.Maroon)
        GFX.FillEllipse(N, intX, SngTop, SngWid, SngHit)
      End Using
      Return
    End If

    ' Rectangular thumb 5% of Width wide, covering the middle half of the height.
    apt(0) = New Point(intX, CType(Top + Height * 0.25, Int32))
    apt(1) = New Point(CType(intX + Width * 0.05, Int32), CType(Top + Height * 0.25, Int32))
    apt(2) = New Point(CType(intX + Width * 0.05, Int32), CType(Top + Height * 0.75, Int32))
    apt(3) = New Point(intX, CType(Top + Height * 0.75, Int32))
    Using N As New SolidBrush(Me.SliderColor)
      GFX.FillPolygon(N, apt)
    End Using

  End Sub

  Public Property UniqueName() As String
    Get
      Return m_strUniqueName
    End Get
    Set(ByVal value As String)
      m_strUniqueName = value
    End Set
  End Property

  ''' <summary>
  ''' Hit-tests MSX/MSY against a zone one quarter of Height wide, the oval's width, starting at the
  ''' same x Draw uses. Vertically it covers the middle half of the height. The comparisons are
  ''' strict, so points exactly on an edge are outside.
  ''' </summary>
  Public Function IsMouseOverSlider() As Boolean
    Dim X1 As Int16
    Dim X2 As Int16
    Dim XWidth As Int16

    Dim intX1 As Int16
    Dim intX2 As Int16
    X1 = CType(Left + Width * 0.05, Int16)
    X2 = CType(Left + Width * 0.95, Int16)
    XWidth = CType(X2 - X1, Int16)

    intX1 = CType(X1 + Value / 100 * XWidth - Height * 0.125, Int16)
    intX2 = CType(intX1 + Height * 0.25, Int16)

    If MSX > intX1 And MSX < intX2 Then
      If MSY > Top + Height * 0.25 And MSY < Top + Height * 0.75 Then
        Return True
      End If
    End If

    Return False
  End Function

  ''' <summary>
  ''' Converts a mouse x into Value with the same track endpoints as Draw, then applies side effects
  ''' for sliders with a known UniqueName. Other names only update Value.
  ''' </summary>
  Public Sub PositionSliderByMouseX(ByVal intMSX As Int16)
    Dim X1 As Int16
    Dim X2 As Int16
    Dim XWidth As Int16

    Dim intX1 As Int16
    Dim intX2 As Int16
    Dim intValue As Int16
    X1 = CType(Left + Width * 0.05, Int16)
    X2 = CType(Left + Width * 0.95, Int16)
    XWidth = CType(X2 - X1, Int16)

    intX1 = CType(X1 + Value / 100 * XWidth - Height * 0.125, Int16)
    intX2 = CType(intX1 + Height * 0.25, Int16)

    ' With X1=110 and XWidth=180, x=200 gives 50, and x=100 gives −5.56, which rounds to −6. The
    ' track must have a nonzero width, since a zero XWidth makes the quotient non-finite and the
    ' Int16 conversion throws.
    intValue = CType((intMSX - X1) / XWidth * 100, Int16)

    ' Results inside Minimum..Maximum are kept. Results below become 0 and results above become
    ' 100, which match only the default bounds.
    If intValue >= Minimum And intValue <= Maximum Then
      Value = intValue
    Else
      If intValue < Minimum Then
        Value = 0
      Else
        Value = 100
      End If
    End If

    Select Case UniqueName
      Case "slrSpurBalance"
        Dim dblSum As Double
        Dim dblAddModCoef1 As Double
        Dim dblAddModCoef2 As Double

        ' Keeps the sum S of the two addendum modification coefficients fixed and moves the split:
        ' gear 1 gets S+(50−Value)/50 and gear 2 gets the remainder, −(50−Value)/50. For example,
        ' S=0.2 and Value=75 give −0.3 and 0.5, and Value=50 puts all of S on gear 1. After the
        ' new coefficients are written, the spur controls are reset, the screen is refreshed and
        ' everything is recalculated.
        dblSum = objSpurGear1.dblAddModCoef + objSpurGear2.dblAddModCoef
        dblAddModCoef1 = (50 - Value) / 50 + dblSum
        dblAddModCoef2 = dblSum - dblAddModCoef1

        objSpurGear1.dblAddModCoef = dblAddModCoef1
        objSpurGear2.dblAddModCoef = dblAddModCoef2

        Form1.ResetValue(colControlsSpur)
        frmGearTrax.picScreen.Refresh()

        RecalculateALL()

      Case "slrColorGradient"
        Dim dblFactor As Double

        ' Maps Value 0–100 to a factor from −1 to 1; for example, 75 gives 0.5. The factor is
        ' stored before the ten upper and lower colours are rebuilt from their five base colours.
        dblFactor = (Value - 50) / 50
        objOptions.Style.dblGradientFactor = dblFactor

        ' reset colors
        With objOptions.Style
          .Color_GearTrax_Frame_Lower = GetGradientColor(.Color_GearTrax_Frame, False)
          .Color_GearTrax_Frame_Upper = GetGradientColor(.Color_GearTrax_Frame, True)
          .Color_Main_Screen_Lower = GetGradientColor(.Color_Main_Screen, False)
          .Color_Main_Screen_Upper = GetGradientColor(.Color_Main_Screen, True)
          .Color_Graphics_Screen_Lower = GetGradientColor(.Color_Graphics_Screen, False)
          .Color_Graphics_Screen_Upper = GetGradientColor(.Color_Graphics_Screen, True)
          .Color_Textbox_Lower = GetGradientColor(.Color_Textbox, False)
          .Color_Textbox_Upper = GetGradientColor(.Color_Textbox, True)
          .Color_Textbox_Readonly_Lower = GetGradientColor(.Color_Textbox_Readonly, False)
          .Color_Textbox_Readonly_Upper = GetGradientColor(.Color_Textbox_Readonly, True)
        End With

        ' refresh screen
        frmGearTrax.picScreen.Refresh()

    End Select


  End Sub

  Public Property WithOval() As Boolean
    Get
      Return m_blnWithOval
    End Get
    Set(ByVal value As Boolean)
      m_blnWithOval = value
    End Set
  End Property

  ''' <summary>
  ''' The setter accepts any Int16 without range checks; only PositionSliderByMouseX limits what it
  ''' writes.
  ''' </summary>
  Public Property Value() As Int16
    Get
      Return m_intValue
    End Get
    Set(ByVal value As Int16)
      m_intValue = value

    End Set
  End Property

  Public Property TickFrequency() As Int16
    Get
      Return m_intTickFrequency
    End Get
    Set(ByVal value As Int16)
      m_intTickFrequency = value
    End Set
  End Property

  Public Property Maximum() As Int16
    Get
      Return m_intMaximum
    End Get
    Set(ByVal value As Int16)
      m_intMaximum = value
    End Set
  End Property

  Public Property Minimum() As Int16
    Get
      Return m_intMinimum
    End Get
    Set(ByVal value As Int16)
      m_intMinimum = value
    End Set
  End Property

  Public Property SliderColor() As Color
    Get
      Return m_SliderColor
    End Get
    Set(ByVal value As Color)
      m_SliderColor = value
    End Set
  End Property

End Class
