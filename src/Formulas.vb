' Collects shared helpers: plane geometry (distance, a circle through three points, roll angle),
' colour shading for gradients, and name-based lookups over colGears and
' objAssemblyGearTeq.colAssyPositions. It also holds tabulated increment and tolerance tables,
' timed waits and file and directory existence checks. Every lookup is a linear scan that returns
' the first match or Nothing, so results follow collection order. Pause and TimerEventProcessor
' share exitFlag and DefaultGTX.objGearTeq.Timer1: Pause subscribes and starts the timer, then
' pumps messages until the tick handler stops the timer and raises the flag. The three tolerance
' functions build the same row index from module and reference diameter.
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Threading
Imports System.IO

Partial Module Formulas
#Region "Fields"
   ''' <summary>
   ''' Cleared by Pause and set by TimerEventProcessor to end the wait loop in Pause.
   ''' </summary>
   Public exitFlag As Boolean = False
#Region "Add_New_Variables_Here"
   Public Const PI As Double = Math.PI
   Public Const TwoPI As Double = 2 * Math.PI
   Public Const DEGREESIN360 As Double = 360
   ''' <summary>Degrees to radians (multiply by it); RadConvert, DEG_RAD and PIOVER180 are the same factor.</summary>
   Public Const PIOVER180 As Double = Math.PI / 180
   Public Const RadConvert As Double = PIOVER180
   Public Const DEG_RAD As Double = PIOVER180
   ''' <summary>The same factor under the names the drawing, gear and window code use.</summary>
   Public Const DegToRad As Double = PIOVER180, Deg2Rad As Double = PIOVER180, Rpd As Double = PIOVER180, Radians As Double = PIOVER180
   Public Const myRad As Double = PIOVER180, inRad As Double = PIOVER180, DegreesToRadians As Double = PIOVER180, radPerDeg As Double = PIOVER180
#End Region
#End Region
#Region "Methods"
   Public Function Length(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
      ' Euclidean distance between the two points, e.g. (0,0) to (3,4) gives 5.
      Length = System.Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
   End Function

   Public Function GetComponetFromAP(ByVal myAP As AssyPosition) As Object
      ' Looks up the component named in the position's strComponentName through
      ' GetComponentByName, so the "@" and "<XYZ> " name forms are handled there.
      Return GetComponentByName(myAP.strComponentName)
   End Function

   Public Function GetGradientColorMax(ByVal clrIN As Color, ByVal Upper As Boolean) As System.Drawing.Color
      Dim dblRed As Double, dblGreen As Double, dblBlue As Double
      Dim dblAlpha As Double = CDbl(clrIN.A)
      Dim Red_Input As Double = CDbl(clrIN.R)
      Dim Blue_Input As Double = CDbl(clrIN.B)
      Dim Green_Input As Double = CDbl(clrIN.G)
      Dim dblGradient As Double
      ' A fixed factor of 0.8 is used instead of the user option in GetGradientColor, giving the
      ' strongest shading.
      If Upper Then dblGradient = 0.8 Else dblGradient = -0.8

      If dblGradient < 0 Then
         ' With a negative factor each channel becomes 1.8 * input - 204, darkening toward black,
         ' e.g. red 100 gives -24 and is clamped to 0; alpha is kept unchanged.
         dblRed = (255 - Red_Input) * dblGradient + Red_Input
         dblGreen = (255 - Green_Input) * dblGradient + Green_Input
         dblBlue = (255 - Blue_Input) * dblGradient + Blue_Input
         If dblRed > 255 Then dblRed = 255
         If dblGreen > 255 Then dblGreen = 255
         If dblBlue > 255 Then dblBlue = 255
         If dblRed < 0 Then dblRed = 0
         If dblGreen < 0 Then dblGreen = 0
         If dblBlue < 0 Then dblBlue = 0
         Return Color.FromArgb(CInt(dblAlpha), CInt(dblRed), CInt(dblGreen), CInt(dblBlue))
      Else
         ' With factor 0.8 each channel moves 80% of the way toward 255, e.g. red 100 gives 155 *
         ' 0.8 + 100 = 224.
         dblRed = (255 - Red_Input) * dblGradient + Red_Input
         dblGreen = (255 - Green_Input) * dblGradient + Green_Input
         dblBlue = (255 - Blue_Input) * dblGradient + Blue_Input
         If dblRed > 255 Then dblRed = 255
         If dblGreen > 255 Then dblGreen = 255
         If dblBlue > 255 Then dblBlue = 255
         If dblRed < 0 Then dblRed = 0
         If dblGreen < 0 Then dblGreen = 0
         If dblBlue < 0 Then dblBlue = 0
         Return Color.FromArgb(CInt(dblAlpha), CInt(dblRed), CInt(dblGreen), CInt(dblBlue))
      End If
   End Function

   Public Function GetGradientColor(ByVal clrIN As Color, ByVal Upper As Boolean) As System.Drawing.Color
      Dim dblRed As Double, dblGreen As Double, dblBlue As Double
      Dim dblAlpha As Double = CDbl(clrIN.A)
      Dim Red_Input As Double = CDbl(clrIN.R)
      Dim Blue_Input As Double = CDbl(clrIN.B)
      Dim Green_Input As Double = CDbl(clrIN.G)
      Dim dblGradient As Double
      ' Same shading as GetGradientColorMax, but the factor comes from
      ' objOptions.Style.dblGradientFactor; Upper lightens toward white and otherwise the same
      ' amount darkens.
      If Upper Then dblGradient = objOptions.Style.dblGradientFactor Else dblGradient = -objOptions.Style.dblGradientFactor

      If dblGradient < 0 Then
         dblRed = (255 - Red_Input) * dblGradient + Red_Input
         dblGreen = (255 - Green_Input) * dblGradient + Green_Input
         dblBlue = (255 - Blue_Input) * dblGradient + Blue_Input
         ' Clamping keeps each channel in 0..255 so Color.FromArgb does not throw when the factor
         ' is above 1 or the darkening overshoots.
         If dblRed > 255 Then dblRed = 255
         If dblGreen > 255 Then dblGreen = 255
         If dblBlue > 255 Then dblBlue = 255
         If dblRed < 0 Then dblRed = 0
         If dblGreen < 0 Then dblGreen = 0
         If dblBlue < 0 Then dblBlue = 0
         Return Color.FromArgb(CInt(dblAlpha), CInt(dblRed), CInt(dblGreen), CInt(dblBlue))
      Else
         dblRed = (255 - Red_Input) * dblGradient + Red_Input
         dblGreen = (255 - Green_Input) * dblGradient + Green_Input
         dblBlue = (255 - Blue_Input) * dblGradient + Blue_Input
         If dblRed > 255 Then dblRed = 255
         If dblGreen > 255 Then dblGreen = 255
         If dblBlue > 255 Then dblBlue = 255
         If dblRed < 0 Then dblRed = 0
         If dblGreen < 0 Then dblGreen = 0
         If dblBlue < 0 Then dblBlue = 0
         Return Color.FromArgb(CInt(dblAlpha), CInt(dblRed), CInt(dblGreen), CInt(dblBlue))
      End If
   End Function

   Public Function GetAPbyName(ByVal strName As String) As AssyPosition
      ' Returns the first position whose strName matches exactly (case-sensitive string compare);
      ' names are not required to be unique.
      For Each myAP As AssyPosition In objAssemblyGearTeq.colAssyPositions
         If myAP.strName = strName Then Return myAP
      Next
      Return Nothing
   End Function

   Public Function GetMyCycloidMate(ByVal myAP As AssyPosition) As AssyPosition
      ' Pairs a cycloid with the first fixed ring gear in the assembly and vice versa; any other
      ' gear type, or no partner present, gives Nothing.
      If myAP.GearType = Spur.GearType.Cycloid Then
         For Each tmpAP As AssyPosition In objAssemblyGearTeq.colAssyPositions
            If tmpAP.GearType = Spur.GearType.Ring_Gear_Fixed Then Return tmpAP
         Next
      ElseIf myAP.GearType = Spur.GearType.Ring_Gear_Fixed Then
         For Each tmpAP As AssyPosition In objAssemblyGearTeq.colAssyPositions
            If tmpAP.GearType = Spur.GearType.Cycloid Then Return tmpAP
         Next
      End If
      Return Nothing
   End Function

   ''' <summary>
   ''' Returns {centre X, centre Y, radius, start angle, end angle} of the circle through the three
   ''' points, ordered for an arc description.
   ''' </summary>
   Public Function ArcForDXFfrom3Points(ByVal p1 As PointF, ByVal p2 As PointF, ByVal p3 As PointF) As Double()
      Dim CenterPoint(4) As Double
      Dim mfactor#, aSlope#, bSlope#
      Dim dblHold As Double
      Dim ang1#, ang2#, ang3#

      ' The centre comes from solving the two perpendicular-bisector equations by Cramer's rule;
      ' e.g. (1,0), (0,1), (-1,0) give aSlope 0, bSlope 0, dblHold 0.5, centre (0,0) and radius 1.
      mfactor = p2.X * p2.X + p2.Y * p2.Y
      aSlope = (p1.X * p1.X + p1.Y * p1.Y - mfactor) / 2
      bSlope = (mfactor - p3.X * p3.X - p3.Y * p3.Y) / 2
      ' Collinear points make this denominator zero, so Double division gives infinity and the
      ' centre and radius are not finite numbers.
      dblHold = 1 / ((p1.X - p2.X) * (p2.Y - p3.Y) - (p2.X - p3.X) * (p1.Y - p2.Y))
      CenterPoint(0) = (aSlope * (p2.Y - p3.Y) - bSlope * (p1.Y - p2.Y)) * dblHold
      CenterPoint(1) = ((p1.X - p2.X) * bSlope - (p2.X - p3.X) * aSlope) * dblHold
      CenterPoint(2) = System.Math.Sqrt((p1.X - CenterPoint(0)) * (p1.X - CenterPoint(0)) + (p1.Y - CenterPoint(1)) * (p1.Y - CenterPoint(1)))
      ' The 720 offset is added to every angle and removed again on output, so only the
      ' differences between angles decide the order.
      ang1 = GetLineAngle(CenterPoint(0), CenterPoint(1), p1.X, p1.Y) + 720
      ang2 = GetLineAngle(CenterPoint(0), CenterPoint(1), p2.X, p2.Y) + 720
      ang3 = GetLineAngle(CenterPoint(0), CenterPoint(1), p3.X, p3.Y) + 720
      ' Only p1 and p3 set the arc ends; if ang3 is ahead of ang1 by at most 180 the arc runs from
      ' ang1 to ang3, otherwise the ends are swapped so the returned span stays the shorter way
      ' around.
      If ang1 - ang3 < 0 Then
         If ang3 - ang1 > 180 Then
            CenterPoint(3) = ang3 - 720
            CenterPoint(4) = ang1 - 720
         Else
            CenterPoint(3) = ang1 - 720
            CenterPoint(4) = ang3 - 720
         End If
      Else
         If ang1 - ang3 > 180 Then
            CenterPoint(3) = ang1 - 720
            CenterPoint(4) = ang3 - 720
         Else
            CenterPoint(3) = ang3 - 720
            CenterPoint(4) = ang1 - 720
         End If
      End If
      Return CenterPoint
   End Function

   ''' <summary>
   ''' Converts the tangent length from the base circle to the point at Radius into the base-circle
   ''' angle of equal arc length, in degrees.
   ''' </summary>
   Public Function dblRollAngle(ByVal Radius As Double, ByVal BaseDiameter As Double) As Double
      Dim dblA As Double
      ' Example: BaseDiameter 100 and Radius 70.71 give dblA = sqrt(5000 - 2500) = 50 and 360 * 50
      ' / (pi * 100) = 57.3 degrees (one radian); a Radius inside the base circle gives NaN.
      dblA = System.Math.Sqrt(-(BaseDiameter / 2) ^ 2 + Radius ^ 2)
      Return (360 * (dblA / (Math.PI * BaseDiameter)))
   End Function

#Region "DIN Calculations"
   ''' <summary>
   ''' Picks from the module's table the largest entry not above dblMaxSize, then moves one entry up
   ''' if that is below myMinimum.
   ''' </summary>
   Public ReadOnly Property dblDINReferenceIncrement(ByVal dblMaxSize As Double, ByVal myModule As Double, ByVal myMinimum As Double) As Double
      Get
         Dim arr_DIN_Increment() As Integer
         Dim y As Short
         Dim result As Double
         Dim blnValueFound As Boolean
         Select Case myModule
            ' Module exactly 0.5 gets its own table; values below 0.5 (other than 0.5) fall into
            ' the 0.6 table because each later Case tests only an upper bound.
            Case 0.5
               arr_DIN_Increment = {6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40}
            Case Is <= 0.6
               arr_DIN_Increment = {6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 42, 45, 47, 48}
            Case Is <= 0.75
               arr_DIN_Increment = {6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 42, 45, 47, 48, 50, 52, 55}
            Case Is <= 0.8
               arr_DIN_Increment = {6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, _
                                 35, 36, 37, 38, 39, 40, 42, 45, 47, 48, 50, 52, 55, 58, 60}
            Case Is <= 1
               arr_DIN_Increment = {8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, _
                                 37, 38, 39, 40, 42, 45, 47, 48, 50, 52, 55, 58, 60}
            Case Is <= 1.25
               arr_DIN_Increment = {10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, _
                                 39, 40, 42, 45, 47, 48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, 78, 80}
            Case Is <= 1.5
               arr_DIN_Increment = {12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, _
                                 42, 45, 47, 48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, 78, 80, 82, 85, 88, 90, 92, 95, 98, 100, 105, 110}
            Case Is <= 1.75
               arr_DIN_Increment = {13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 42, _
                                 45, 47, 48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, 78, 80, 82, 85, 88, 90, 92, 95, 98, 100, 105, 110, 120}
            Case Is <= 2
               arr_DIN_Increment = {15, 16, 17, 18, 20, 22, 25, 28, 30, 32, 35, 37, 38, 40, 42, 45, 47, 48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, _
                                 78, 80, 82, 85, 88, 90, 92, 95, 98, 100, 105, 110, 120, 130, 140, 150}
            Case Is <= 2.5
               arr_DIN_Increment = {20, 22, 25, 28, 30, 32, 35, 37, 38, 40, 42, 45, 47, 48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, 78, 80, 82, 85, _
                                 88, 90, 92, 95, 98, 100, 105, 110, 120, 130, 140, 150}
            Case Is <= 3
               arr_DIN_Increment = {22, 25, 28, 30, 32, 35, 37, 38, 40, 42, 45, 47, 48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, 78, 80, 82, 85, 88, _
                                 90, 92, 95, 98, 100, 105, 110, 120, 130, 140, 150, 160, 170, 180, 190, 200, 210}
            Case Is <= 4
               arr_DIN_Increment = {32, 35, 37, 38, 40, 42, 45, 47, 48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, 78, 80, 82, 85, 88, 90, 92, 95, 98, _
                                 100, 105, 110, 120, 130, 140, 150, 160, 170, 180, 190, 200, 210}
            Case Is <= 5
               arr_DIN_Increment = {40, 42, 45, 47, 48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, 78, 80, 82, 85, 88, 90, 92, 95, 98, 100, 105, 110, _
                                 120, 130, 140, 150, 160, 170, 180, 190, 200, 210, 220, 240, 250, 260, 280, 300, 320}
            Case Is <= 6
               arr_DIN_Increment = {48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, 78, 80, 82, 85, 88, 90, 92, 95, 98, 100, 105, 110, 120, 130, 140, _
                                 150, 160, 170, 180, 190, 200, 210, 220, 240, 250, 260, 280, 300, 320, 340, 360, 380, 400, 420, 440, 450, 460, 480, 500}
            Case Is <= 8
               arr_DIN_Increment = {60, 65, 70, 75, 80, 85, 90, 95, 100, 105, 110, 120, 130, 140, 150, 160, 170, 180, 190, 200, 210, 220, 240, 250, _
                                 260, 280, 300, 320, 340, 360, 380, 400, 420, 440, 450, 460, 480, 500}
            Case Is <= 10
               arr_DIN_Increment = {80, 85, 90, 95, 100, 105, 110, 120, 130, 140, 150, 160, 170, 180, 190, 200, 210, 220, 240, 250, 260, 280, 300, 320, _
                                 340, 360, 380, 400, 420, 440, 450, 460, 480, 500}
            ' Modules above 10 get a two-element array of zeros, so the result is 0.
            Case Else
               ReDim arr_DIN_Increment(1)
         End Select
         ' Scanning from the end finds the largest entry not above dblMaxSize; Exit For leaves y
         ' on that index for the step below.
         For y = CShort(arr_DIN_Increment.Length - 1) To 0 Step -1
            If arr_DIN_Increment(y) <= dblMaxSize Then
               result = arr_DIN_Increment(y)
               blnValueFound = True
               Exit For
            End If
         Next
         If blnValueFound Then
            ' Only one step up is taken, so the result can still be under myMinimum; e.g. module
            ' 2, max 41, minimum 41: 40 is found at index 13 and is replaced by 42 at index 14. At
            ' the last entry no step is taken.
            If result < myMinimum Then If y + 1 < arr_DIN_Increment.Length Then result = arr_DIN_Increment(y + 1)
            Return result
         Else
            ' A dblMaxSize below the table's first entry finds nothing and returns 0.
            Return 0
         End If
      End Get
   End Property
#End Region
   ''' <summary>
   ''' intTolerancePostion selects one of 18 tables (0..17); the module and diameter bands select
   ''' the entry, and the stored value is scaled to millimetres.
   ''' </summary>
   Public Function GetGOGaugeDeviations_mm(ByVal dblRefDiameter As Double, ByVal dblModule As Double, ByVal intTolerancePostion As Short) As Double
      'GO Gauge Deviations Table 2: Limit deviations for the external and internal GO gauge minimum tooth thickness
      'All values * 0.001 * (mm)
      Dim intValueRow As Short = 0
      ' Position 7 has zero deviation and returns before any table is built.
      If intTolerancePostion = 7 Then Return 0
      ' Module bands add 2, 1 or 0; a module above 10 matches no Case and adds 0, the same as the
      ' 5..10 band.
      Select Case dblModule
         Case Is < 1.75 : intValueRow += 2
         Case Is < 5 : intValueRow += 1
         Case Is <= 10 : intValueRow += 0
      End Select
      ' Diameter bands add 0 to 6, so the combined row is always 0..8, matching the nine entries
      ' in each table.
      Select Case dblRefDiameter
         Case Is > 400 : intValueRow += 0
         Case Is > 200 : intValueRow += 1
         Case Is > 100 : intValueRow += 2
         Case Is > 50 : intValueRow += 3
         Case Is > 25 : intValueRow += 4
         Case Is > 12 : intValueRow += 5
         Case Else : intValueRow += 6
      End Select
      Select Case intTolerancePostion
         ' Example: module 2 (adds 1) and diameter 60 (adds 3) give row 4; position 3 then returns
         ' -50 * 0.001 = -0.05.
         Case 0 : Dim arrDin() As Integer = {-200, -180, -160, -140, -125, -110, -100, -90, -80} : Return arrDin(intValueRow) * 0.001
         Case 1 : Dim arrDin() As Integer = {-160, -144, -128, -112, -100, -88, -80, -72, -64} : Return arrDin(intValueRow) * 0.001
         Case 2 : Dim arrDin() As Integer = {-120, -108, -96, -84, -75, -66, -60, -54, -48} : Return arrDin(intValueRow) * 0.001
         Case 3 : Dim arrDin() As Integer = {-80, -72, -64, -56, -50, -44, -40, -36, -32} : Return arrDin(intValueRow) * 0.001
         Case 4 : Dim arrDin() As Integer = {-60, -54, -48, -42, -37, -33, -30, -27, -24} : Return arrDin(intValueRow) * 0.001
         Case 5 : Dim arrDin() As Integer = {-40, -36, -32, -28, -25, -22, -20, -18, -16} : Return arrDin(intValueRow) * 0.001
         Case 6 : Dim arrDin() As Integer = {-20, -18, -16, -14, -12, -11, -10, -9, -8} : Return arrDin(intValueRow) * 0.001
         Case 7 : Return 0
         Case 8 : Dim arrDin() As Integer = {20, 18, 16, 14, 12, 11, 10, 9, 8} : Return arrDin(intValueRow) * 0.001
         Case 9 : Dim arrDin() As Integer = {40, 36, 32, 28, 25, 22, 20, 18, 16} : Return arrDin(intValueRow) * 0.001
         Case 10 : Dim arrDin() As Integer = {60, 54, 48, 42, 37, 33, 30, 27, 24} : Return arrDin(intValueRow) * 0.001
         Case 11 : Dim arrDin() As Integer = {80, 72, 64, 56, 50, 44, 40, 36, 32} : Return arrDin(intValueRow) * 0.001
         Case 12 : Dim arrDin() As Integer = {100, 90, 80, 70, 62, 55, 50, 45, 40} : Return arrDin(intValueRow) * 0.001
         Case 13 : Dim arrDin() As Integer = {120, 108, 96, 84, 75, 66, 60, 54, 48} : Return arrDin(intValueRow) * 0.001
         Case 14 : Dim arrDin() As Integer = {140, 126, 112, 98, 88, 77, 70, 63, 56} : Return arrDin(intValueRow) * 0.001
         Case 15 : Dim arrDin() As Integer = {160, 144, 128, 112, 100, 88, 80, 72, 64} : Return arrDin(intValueRow) * 0.001
         Case 16 : Dim arrDin() As Integer = {180, 162, 144, 126, 112, 99, 90, 81, 72} : Return arrDin(intValueRow) * 0.001
         Case 17 : Dim arrDin() As Integer = {200, 180, 160, 140, 125, 110, 100, 90, 80} : Return arrDin(intValueRow) * 0.001
      End Select
      ' Positions outside 0..17 match no table and return 0.
      Return 0
   End Function

   ''' <summary>
   ''' Single 33-entry table read at the module-plus-diameter row (0..8) shifted three entries per
   ''' grade below 12.
   ''' </summary>
   Public Function GetDimensionalTolerance_T_mm(ByVal dblRefDiameter As Double, ByVal dblModule As Double, ByVal intToleranceGrade As Short) As Double
      Dim intValueRow As Short = 0
      Dim arrDin() As Double = {360, 320, 280, 250, 224, 200, 180, 160, 140, 125, 112, 100, 90, 80, 71, 63, 56, 50, 45, 40, 36, 32, 28, 25, 22, 20, 18, 16, 14, 12, 11, 10, 9}
      Select Case dblModule
         Case Is < 1.75 : intValueRow += 2
         Case Is < 5 : intValueRow += 1
         Case Is <= 10 : intValueRow += 0
      End Select
      Select Case dblRefDiameter
         Case Is > 400 : intValueRow += 0
         Case Is > 200 : intValueRow += 1
         Case Is > 100 : intValueRow += 2
         Case Is > 50 : intValueRow += 3
         Case Is > 25 : intValueRow += 4
         Case Is > 12 : intValueRow += 5
         Case Else : intValueRow += 6
      End Select
      ' Example: module 2, diameter 60, grade 8 gives 4 + (12 - 8) * 3 = 16 and arrDin(16) = 56,
      ' returning 0.056. Grades 4 to 12 keep every row inside 0..32; other grades can index
      ' outside the array and throw IndexOutOfRangeException.
      intValueRow = CShort(intValueRow + ((12 - intToleranceGrade) * 3))
      Return arrDin(intValueRow) * 0.001
   End Function

   ''' <summary>
   ''' Same indexing as GetDimensionalTolerance_T_mm over a different 33-entry table.
   ''' </summary>
   Public Function GetDimensionalTolerance_TE_mm(ByVal dblRefDiameter As Double, ByVal dblModule As Double, ByVal intToleranceGrade As Short) As Double
      Dim intValueRow As Short = 0
      Dim arrDin() As Double = {225, 200, 175, 160, 140, 125, 112, 100, 90, 80, 71, 63, 56, 50, 45, 40, 36, 32, 28, 25, 22, 20, 18, _
                                 16, 14, 12, 11, 10, 9, 8, 7, 6, 6}
      Select Case dblModule
         Case Is < 1.75 : intValueRow += 2
         Case Is < 5 : intValueRow += 1
         Case Is <= 10 : intValueRow += 0
      End Select
      Select Case dblRefDiameter
         Case Is > 400 : intValueRow += 0
         Case Is > 200 : intValueRow += 1
         Case Is > 100 : intValueRow += 2
         Case Is > 50 : intValueRow += 3
         Case Is > 25 : intValueRow += 4
         Case Is > 12 : intValueRow += 5
         Case Else : intValueRow += 6
      End Select
      ' Example: module 2, diameter 60, grade 8 gives index 16 and arrDin(16) = 36, returning
      ' 0.036; grades 4 to 12 stay within the array.
      intValueRow = CShort(intValueRow + ((12 - intToleranceGrade) * 3))
      Return arrDin(intValueRow) * 0.001
   End Function

   ''' <summary>
   ''' Waits sngTime milliseconds while still processing window messages, so other UI events can run
   ''' during the wait.
   ''' </summary>
   Public Sub Pause(ByVal sngTime As Integer)
      ' Removing the handler before adding it keeps exactly one subscription however many times
      ' Pause is called.
      RemoveHandler DefaultGTX.objGearTeq.Timer1.Tick, AddressOf TimerEventProcessor
      AddHandler DefaultGTX.objGearTeq.Timer1.Tick, AddressOf TimerEventProcessor
      ' The flag must be cleared before the timer starts, or a tick left over from an earlier call
      ' could end this wait at once.
      exitFlag = False
      DefaultGTX.objGearTeq.Timer1.Interval = sngTime
      DefaultGTX.objGearTeq.Timer1.Start()
      ' Busy loop: returns only after TimerEventProcessor sets exitFlag, so the timer must be able
      ' to tick on this thread's message loop.
      While Not exitFlag
         Application.DoEvents()
      End While
   End Sub

   Public Sub WAIT(ByVal sngMilliSeconds As Integer)
      ' Blocks the calling thread without pumping messages, unlike Pause, so a window on this
      ' thread does not repaint during the wait.
      Thread.Sleep(sngMilliSeconds)
   End Sub

   Private Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
      ' Stopping the timer makes each Pause end on a single tick.
      DefaultGTX.objGearTeq.Timer1.Stop()
      exitFlag = True
   End Sub

   Public Sub SwapDbl(ByRef dblOne As Double, ByRef dblTwo As Double)
      Dim dblHholder As Double
      dblHholder = dblOne
      dblOne = dblTwo
      dblTwo = dblHholder
   End Sub

   Public Sub SwapStr(ByRef strOne As String, ByRef strTwo As String)
      Dim strHholder As String
      strHholder = strOne
      strOne = strTwo
      strTwo = strHholder
   End Sub

   Function CubeRoot(ByVal x As Double) As Double
      ' Computes exp(ln(x) / 3), e.g. 27 gives exp(1.0986) = 3; zero gives 0 and a negative x
      ' gives NaN.
      CubeRoot = System.Math.Exp(1 / 3 * System.Math.Log(x))
   End Function
   ''' <summary>
   ''' Depth-first walk: for each position whose parent's strMate equals strComponent, the parent's
   ''' name is appended and its own mates are followed, so COL lists components in mating order.
   ''' </summary>
   Public Sub GetMateOrder(ByVal strComponent As String, ByRef COL As Collection, ByVal blnFirst As Boolean)
      Dim myAP2 As AssyPosition, blnFound As Boolean, tmpName As String
      ' Only the outermost call adds the starting component; recursive calls pass False so each
      ' name is added once by its caller.
      If blnFirst Then COL.Add(strComponent)
      For Each myAP As AssyPosition In objAssemblyGearTeq.colAssyPositions
         blnFound = False
         myAP2 = myAP.objParentAssyPosition
         If myAP2 IsNot Nothing Then
            tmpName = myAP2.strMate
            If strComponent = myAP2.strMate Then
               COL.Add(myAP2.strName)
               blnFound = True
               ' Nothing records visited names, so mate chains must not form a cycle or the
               ' recursion does not end.
               GetMateOrder(myAP2.strName, COL, False)
            End If
         End If
      Next
   End Sub

   Public Function GetPositionByName(ByVal strComponentName As String) As AssyPosition
      Dim strTemp As String = ""
      ' A leading "<XYZ>" tag (five characters) is removed before the exact name comparison.
      If Left(strComponentName, 5) = "<XYZ>" Then strTemp = Right(strComponentName, strComponentName.Length - 5) Else strTemp = strComponentName
      For Each myAP As AssyPosition In objAssemblyGearTeq.colAssyPositions
         If myAP.strName = strTemp Then Return myAP
      Next
      Return Nothing
   End Function

   ''' <summary>
   ''' Resolves a display name to an object: the whole assembly, a gear in colGears, or an assembly
   ''' position, in that order of precedence.
   ''' </summary>
   Public Function GetComponentByName(ByVal strName As String) As Object
      Dim myComponent As Object, strTemp As String
      Dim I As Short, intFound As Short
      ' For a "name@suffix" form only the part before the first "@" is compared.
      If InStr(strName, "@") <> 0 Then
         I = CShort(InStr(strName, "@"))
         strTemp = Left(strName, I - 1)
      ElseIf Left(strName, 6) = "<XYZ> " Then
         ' For "<XYZ> name <tag>" the name starts at character 7 and ends one character before the
         ' last "<", e.g. "<XYZ> Gear1 <x>" has "<" at 13 and gives Mid(..., 7, 5) = "Gear1".
         intFound = CShort(InStrRev(strName, "<"))
         strTemp = Mid(strName, 7, intFound - 8)
      Else
         strTemp = strName
      End If

      ' The "<Assembly>" test uses the original string, not the trimmed name.
      If Left(strName, 10) = "<Assembly>" Then
         Return objAssemblyGearTeq
      Else
         ' Members are read late-bound, so any object in colGears needs a strName member; gears
         ' are searched before positions, so a gear wins on a shared name.
         For Each myComponent In colGears
            If myComponent.strName = strTemp Then Return myComponent
         Next
         For Each myComponent In objAssemblyGearTeq.colAssyPositions
            If myComponent.strName = strTemp Then Return myComponent
         Next
         Return Nothing
      End If
   End Function

   ''' <summary>
   ''' Gathers every position joined on either side whose parent component has the same name as
   ''' objMe; an empty collection means none.
   ''' </summary>
   Public Function GetChildJoinedObjects(ByVal objMe As Object) As Collection
      Dim strParentName As String = objMe.strname
      Dim colJoined As New Collection
      For Each myAP As AssyPosition In objAssemblyGearTeq.colAssyPositions
         If myAP.intMateType = MateType.Joined_Part_Side_1 Or myAP.intMateType = MateType.Joined_Part_Side_2 Then
            Dim tmp As Object = myAP.objComponent
            If tmp IsNot Nothing Then
               Dim tmpMate As Object = myAP.objComponentParent
               If tmpMate.strname = strParentName Then colJoined.Add(myAP)
            End If
         End If
      Next
      Return colJoined
   End Function

   Public Function GetChildSplineMates(ByVal myAP As AssyPosition) As Object
      ' Finds the opposite-kind spline whose parent position's component has the same name as
      ' myAP's component, returning that spline component or Nothing.
      If TypeOf myAP.objComponent Is SplineExternal Then
         For Each tmpAP As AssyPosition In objAssemblyGearTeq.colAssyPositions
            If TypeOf tmpAP.objComponent Is SplineInternal Then
               If tmpAP.objParentAssyPosition.objComponent.strName = myAP.objComponent.strName Then Return tmpAP.objComponent
            End If
         Next
      ElseIf TypeOf myAP.objComponent Is SplineInternal Then
         For Each tmpAP As AssyPosition In objAssemblyGearTeq.colAssyPositions
            If TypeOf tmpAP.objComponent Is SplineExternal Then
               If tmpAP.objParentAssyPosition.objComponent.strName = myAP.objComponent.strName Then Return tmpAP.objComponent
            End If
         Next
      End If
      Return Nothing
   End Function

#Region "File Handling"
   Public Function DetermineIfFileExists(ByVal strPathFile As String) As Boolean
      Dim fInfo As FileInfo
      ' An empty path returns False before FileInfo is built, since FileInfo rejects an empty
      ' string.
      If strPathFile = "" Then Return False
      fInfo = New FileInfo(strPathFile)
      If fInfo.Exists Then Return True Else Return False
   End Function

   Public Function DetermineIfDirectoryExists(ByVal strPath As String) As Boolean
      If strPath = "" Then Return False
      ' A single trailing backslash is removed before the directory is checked.
      If Right(strPath, 1) = "\" Then strPath = Left(strPath, strPath.Length - 1)
      Dim dirInfo As IO.DirectoryInfo = New IO.DirectoryInfo(strPath)
      If dirInfo.Exists Then Return True Else Return False
   End Function
#End Region
#End Region
End Module
