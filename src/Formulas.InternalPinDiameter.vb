' PA is in degrees and is turned into radians with PIOVER180; Imports System.Math lets Tan, Cos
' and PI be used without qualification. The file relates a spur gear's span measurement over a
' number of teeth to its circular tooth thickness at the pitch circle, and looks up values from
' banded tables keyed by M and N. GetSpanMeasurements computes the span from a thickness.
' GetToothThicknessBySpan works the other way, scanning thicknesses through the same expression
' until the computed span passes the measured one. Both treat a dblHelicalAngle below 0.0001 as
' spur and return a sentinel otherwise: 0 from the forward calculation and -99 from the search.
' The GetDRI_ functions share no state; each picks the band of the largest M threshold that M
' reaches and then the first Case that N matches, and returns 0 when M is below 0.5.
Imports System.Math
Partial Module Formulas


    ''' <summary>
    ''' Finds the circular tooth thickness at the pitch circle that gives InputMeasurement as the
    ''' span over BetweenTeeth teeth. It does this by scanning K rather than inverting the span
    ''' formula. Returns -99 for helical gears, when no thickness up to dblMaxTT reaches
    ''' InputMeasurement, and in the external branch also when the span calculation throws.
    ''' </summary>
    Public Function GetToothThicknessBySpan(ByVal PitchDiameter As Double, ByVal Addendum As Double, ByVal BaseDiameter As Double, ByVal PA As Double, ByVal NormalDP As Double, ByVal Teeth As Integer, ByVal dblHelicalAngle As Double, ByVal BetweenTeeth As Integer, ByVal blnExternal As Boolean, ByVal InputMeasurement As Double, ByVal dblMaxTT As Double) As Double
        'Get Tooth Thickness based on Span Measurement

        Dim SpanMeasurement As Double, InvPA As Double
        Dim B As Double
        ' K is both the trial thickness and the result. Its value after the For tells the two
        ' outcomes apart: an Exit For leaves K at or below dblMaxTT, while a completed loop leaves
        ' K at the first value past dblMaxTT.
        Dim i As Double, K As Double, x As Integer
        Dim StartK As Double
        ' PA is in degrees, and PIOVER180 is PI/180. The value held here is twice the
        ' involute of PA. For example, PA = 20 gives tan(0.349066) - 0.349066 = 0.014904, so InvPA
        ' = 0.029808.
        InvPA = (Tan(PA * PIOVER180) - PA * PIOVER180) * 2    'Double Inv PA
        ' Any dblHelicalAngle below 0.0001, negative values included, takes the spur path.
        If dblHelicalAngle < 0.0001 Then 'Spur Gear
            If blnExternal Then
                ' x is the number of base pitches added to the single-tooth term. BetweenTeeth = 1
                ' gives x = 0, so only the K and InvPA terms remain.
                x = BetweenTeeth - 1
                ' B is the pitch radius. In the span expression, B * Cos(PA) is the base radius,
                ' and K / B turns the thickness into an angle at the pitch circle.
                B = PitchDiameter / 2
                i = 0.01
                ' The first pass starts at -dblMaxTT/10, for example -0.1 for dblMaxTT = 1. If
                ' InputMeasurement is below the span at that K, each pass exits on its first K and
                ' steps back by its own step. As long as those lower K still overshoot, the result
                ' ends roughly 0.0111 below the start rather than at -99.
                StartK = -dblMaxTT / 10
                ' Passes run at steps of about 0.01, 0.001, and so on down to about 0.0000001,
                ' then stop. The step i only shrinks when some K in the range gives a span above
                ' InputMeasurement; a pass where none does returns -99.
                Do Until i < 0.0000001
                    ' VB fixes the start, limit and step when the For begins, so changing i and
                    ' StartK inside the loop only affects the next pass, and the Exit For that
                    ' follows stops this pass from going on at the old step. K advances by
                    ' repeated Double additions, so grid values drift slightly from exact
                    ' multiples of i.
                    For K = StartK To dblMaxTT Step i
                        Try
                            ' The span is linear in K: Cos(PA) * K plus a constant, and it rises
                            ' with K while PA is under 90 degrees, which the one-way scan relies
                            ' on. Take PA = 20, Teeth = 20, PitchDiameter = 5 and BetweenTeeth =
                            ' 3. Then B = 2.5, x = 2, and the span is 0.939693 * K + 2.349232 *
                            ' (0.628319 + 0.029808), that is 0.939693 * K + 1.546093. An
                            ' InputMeasurement of 2.3 therefore needs K of about 0.802291.
                            SpanMeasurement = B * Cos(PA * PIOVER180) * ((K / B) + (2 * PI * x / Teeth) + InvPA)
                        Catch ex As Exception
                            ' In the external branch an exception ends the search at once with
                            ' -99; the internal branch carries on instead.
                            GetToothThicknessBySpan = -99
                            Exit Function
                        End Try
                        ' The test is strict, so a span exactly equal to InputMeasurement does not
                        ' end the pass. If Teeth is 0, the Double division gives NaN when x is 0,
                        ' which never compares greater and so leads to -99. When x is positive it
                        ' gives positive infinity, which overshoots at each pass's first K.
                        If SpanMeasurement > InputMeasurement Then
                            ' The next pass restarts one step back, at the last K whose span did
                            ' not exceed, so the crossing stays inside the finer range. In the
                            ' example with dblMaxTT = 1, the first pass overshoots at about K =
                            ' 0.81 and the second starts at 0.80 with step 0.001. There 0.802
                            ' gives 2.299727 and 0.803 gives 2.300670, so that pass overshoots at
                            ' 0.803.
                            StartK = K - i
                            i = i / 10
                            Exit For
                        End If
                    Next
                    ' No K up to dblMaxTT overshoots, so no thickness reaches InputMeasurement.
                    If K > dblMaxTT Then Return -99
                Loop
                ' K is the first grid point of the last pass whose span exceeds InputMeasurement.
                ' The returned thickness is therefore above the exact one by less than that pass's
                ' step: the example's 0.802291 comes back as about 0.80229.
                GetToothThicknessBySpan = K
            Else 'Internal gear
                ' The internal branch sets up the same search and evaluates the same span
                ' expression as the external one, so equal inputs land on the same K. The two
                ' branches differ only in how an exception inside the loop is handled.
                x = BetweenTeeth - 1
                B = PitchDiameter / 2
                i = 0.01
                StartK = -dblMaxTT / 10
                Do Until i < 0.0000001
                    For K = StartK To dblMaxTT Step i
                        Try
                            SpanMeasurement = B * Cos(PA * PIOVER180) * ((K / B) + (2 * PI * x / Teeth) + InvPA)
                        Catch ex As Exception
                        End Try
                        ' After a caught exception, SpanMeasurement keeps the value from the
                        ' previous K, or 0 if no K has succeeded yet, and the scan moves on to the
                        ' next K instead of returning.
                        If SpanMeasurement > InputMeasurement Then
                            StartK = K - i
                            i = i / 10
                            Exit For
                        End If
                    Next
                    If K > dblMaxTT Then Return -99
                Loop
                GetToothThicknessBySpan = K
            End If
        Else
            ' Any dblHelicalAngle of 0.0001 or more returns -99 without searching.
            Return -99
            'Helical gear not available yet
        End If

    End Function


    ''' <summary>
    ''' Computes the span over BetweenTeeth teeth for a spur gear from ToothThickness, using the
    ''' expression that GetToothThicknessBySpan scans. Feeding that search's result back in gives a
    ''' span just above its InputMeasurement.
    ''' </summary>
    Public Function GetSpanMeasurements(ByVal PitchDiameter As Double, ByVal MajorDiameter As Double, ByVal Addendum As Double, ByVal BaseDiameter As Double, ByVal PA As Double, ByVal NormalDP As Double, ByVal Teeth As Integer, ByVal dblHelicalAngle As Double, ByVal ToothThickness As Double, ByVal FaceWidth As Double, ByVal BetweenTeeth As Integer, ByVal blnExternal As Boolean) As Double
        Dim SpanMeasurement As Double
        Dim A As Double, B As Double
        ' This is the same doubled involute as in GetToothThicknessBySpan; the two functions stay
        ' inverse only while both compute it identically.
        Dim InvPA As Double = (Tan(PA * PIOVER180) - PA * PIOVER180) * 2
        Dim T As Double, NT As Double
        If dblHelicalAngle < 0.0001 Then 'Spur
            If blnExternal Then
                ' N is the number of base pitches added to the single-tooth term. NT holds Teeth
                ' as a Double, so 2 * PI * N / NT is a floating division.
                Dim N As Integer = BetweenTeeth - 1 'Number of teeth between ...
                NT = Teeth
                B = PitchDiameter / 2
                ' If the expression raises, execution skips it and SpanMeasurement is still 0, so
                ' 0 is returned. On Error GoTo 0 turns the handler off again before Return.
                On Error Resume Next
                ' Worked example: PitchDiameter = 5, PA = 20, Teeth = 20, BetweenTeeth = 3 and
                ' ToothThickness = 0.8 give 2.349232 * (0.32 + 0.628319 + 0.029808) = 2.297847.
                SpanMeasurement = B * Cos(PA * PIOVER180) * ((ToothThickness / B) + (2 * PI * N / NT) + InvPA)
                On Error GoTo 0
                Return SpanMeasurement
            Else
                ' This is the same computation as the external branch, so blnExternal does not
                ' change the returned span.
                Dim N As Integer = BetweenTeeth - 1 'Number of teeth between ...
                NT = Teeth
                B = PitchDiameter / 2
                On Error Resume Next
                SpanMeasurement = B * Cos(PA * PIOVER180) * ((ToothThickness / B) + (2 * PI * N / NT) + InvPA)
                On Error GoTo 0
                Return SpanMeasurement
            End If
        Else
            ' Helical input returns 0 here but -99 from GetToothThicknessBySpan, so callers test
            ' the two functions for different sentinels.
            Return 0 'Helical gear
        End If

    End Function

    ''' <summary>
    ''' Looks up a value from a table banded by M, with thresholds from 10 down to 0.5, and by N.
    ''' The If chain tests the largest threshold first, so M = 2.4 uses the M &gt;= 2 band, and
    ''' within a band the first matching Case wins. For example, M = 2.2 with N = 20 passes 6, 8 and
    ''' 15 and stops at Case Is &lt;= 48, giving 3.75. NaN for M fails every comparison and also
    ''' yields 0.
    ''' </summary>
    Public Function GetDRI_30DegreeModule(ByVal M As Double, ByVal N As Integer) As Double
        If M >= 10 Then
            Select Case N
                ' In each band, N of zero or less takes the first Is <= row, so every N in a band
                ' gets a value.
                Case Is <= 7
                    GetDRI_30DegreeModule = 16
                Case Is <= 13
                    GetDRI_30DegreeModule = 17
                Case Is <= 43
                    GetDRI_30DegreeModule = 18
                Case Else
                    GetDRI_30DegreeModule = 19
            End Select
        ElseIf M >= 8 Then
            Select Case N
                ' Case 6 matches only N = 6. N of 5 or less skips it and takes 13.2 from the next
                ' Case, the same as N = 7 or 8.
                Case 6
                    GetDRI_30DegreeModule = 12.5
                Case Is <= 8
                    GetDRI_30DegreeModule = 13.2
                Case Is <= 20
                    GetDRI_30DegreeModule = 14
                Case Else
                    GetDRI_30DegreeModule = 15
            End Select
        ElseIf M >= 6 Then
            Select Case N
                ' As in the band above, only N = 6 gets 9.5; smaller N get 10.
                Case 6
                    GetDRI_30DegreeModule = 9.5
                Case Is <= 9
                    GetDRI_30DegreeModule = 10
                Case Is <= 22
                    GetDRI_30DegreeModule = 10.6
                Case Else
                    GetDRI_30DegreeModule = 11.2
            End Select
        ElseIf M >= 5 Then
            Select Case N
                Case Is <= 7
                    GetDRI_30DegreeModule = 8
                Case Is <= 11
                    GetDRI_30DegreeModule = 8.5
                Case Is <= 31
                    GetDRI_30DegreeModule = 9
                Case Else
                    GetDRI_30DegreeModule = 9.5
            End Select
        ElseIf M >= 4 Then
            Select Case N
                Case Is <= 6
                    GetDRI_30DegreeModule = 6.3
                Case Is <= 9
                    GetDRI_30DegreeModule = 6.7
                Case Is <= 21
                    GetDRI_30DegreeModule = 7.1
                Case Else
                    GetDRI_30DegreeModule = 7.5
            End Select
        ElseIf M >= 3 Then
            Select Case N
                Case Is <= 6
                    GetDRI_30DegreeModule = 4.75
                Case Is <= 8
                    GetDRI_30DegreeModule = 5
                Case Is <= 17
                    GetDRI_30DegreeModule = 5.3
                Case Is <= 65
                    GetDRI_30DegreeModule = 5.6
                Case Else
                    GetDRI_30DegreeModule = 6
            End Select
        ElseIf M >= 2.5 Then
            Select Case N
                Case Is <= 7
                    GetDRI_30DegreeModule = 4
                Case Is <= 9
                    GetDRI_30DegreeModule = 4.25
                Case Is <= 22
                    GetDRI_30DegreeModule = 4.5
                Case Else
                    GetDRI_30DegreeModule = 4.75
            End Select
        ElseIf M >= 2 Then
            Select Case N
                Case Is <= 6
                    GetDRI_30DegreeModule = 3.15
                Case Is <= 8
                    GetDRI_30DegreeModule = 3.35
                Case Is <= 15
                    GetDRI_30DegreeModule = 3.55
                Case Is <= 48
                    GetDRI_30DegreeModule = 3.75
                Case Else
                    GetDRI_30DegreeModule = 4
            End Select
        ElseIf M >= 1.75 Then
            Select Case N
                Case Is <= 7
                    GetDRI_30DegreeModule = 2.8
                Case Is <= 9
                    GetDRI_30DegreeModule = 3
                Case Is <= 18
                    GetDRI_30DegreeModule = 3.15
                Case Is <= 79
                    GetDRI_30DegreeModule = 3.35
                Case Else
                    GetDRI_30DegreeModule = 3.55
            End Select
        ElseIf M >= 1.5 Then
            Select Case N
                Case Is <= 7
                    GetDRI_30DegreeModule = 2.36
                Case Is <= 8
                    GetDRI_30DegreeModule = 2.5
                Case Is <= 12
                    GetDRI_30DegreeModule = 2.65
                Case Is <= 32
                    GetDRI_30DegreeModule = 2.8
                Case Else
                    GetDRI_30DegreeModule = 3
            End Select
        ElseIf M >= 1.25 Then
            Select Case N
                Case Is <= 7
                    GetDRI_30DegreeModule = 2
                Case Is <= 9
                    GetDRI_30DegreeModule = 2.12
                Case Is <= 13
                    GetDRI_30DegreeModule = 2.24
                Case Is <= 34
                    GetDRI_30DegreeModule = 2.36
                Case Else
                    GetDRI_30DegreeModule = 2.5
            End Select
        ElseIf M >= 1 Then
            Select Case N
                Case Is <= 7
                    GetDRI_30DegreeModule = 1.6
                Case Is <= 9
                    GetDRI_30DegreeModule = 1.7
                Case Is <= 12
                    GetDRI_30DegreeModule = 1.8
                Case Is <= 31
                    GetDRI_30DegreeModule = 1.9
                Case Else
                    GetDRI_30DegreeModule = 2
            End Select
        ElseIf M >= 0.75 Then
            Select Case N
                Case Is <= 6
                    GetDRI_30DegreeModule = 1.18
                Case Is <= 8
                    GetDRI_30DegreeModule = 1.25
                Case Is <= 10
                    GetDRI_30DegreeModule = 1.32
                Case Is <= 17
                    GetDRI_30DegreeModule = 1.4
                Case Is <= 69
                    GetDRI_30DegreeModule = 1.5
                Case Else
                    GetDRI_30DegreeModule = 1.6
            End Select
        ElseIf M >= 0.5 Then
            ' For M = 0.6 and N = 10, N passes 6 and 9 and takes 0.9 from Case Is <= 11.
            Select Case N
                Case Is <= 6
                    GetDRI_30DegreeModule = 0.8
                Case Is <= 9
                    GetDRI_30DegreeModule = 0.85
                Case Is <= 11
                    GetDRI_30DegreeModule = 0.9
                Case Is <= 15
                    GetDRI_30DegreeModule = 0.95
                Case Is <= 34
                    GetDRI_30DegreeModule = 1
                Case Else
                    GetDRI_30DegreeModule = 1.06
            End Select
        End If

    End Function

    ''' <summary>
    ''' Same banded lookup as GetDRI_30DegreeModule. The M &gt;= 5 band and those above hold
    ''' identical rows, but every band below M &gt;= 5 merges or shifts its lowest N rows. For M = 4
    ''' and N = 5 this returns 6.7 where the Module table gives 6.3; from N = 12 upward the two
    ''' tables agree in every band.
    ''' </summary>
    Public Function GetDRI_30DegreeJIS(ByVal M As Double, ByVal N As Integer) As Double
        If M >= 10 Then
            Select Case N
                Case Is <= 7
                    GetDRI_30DegreeJIS = 16
                Case Is <= 13
                    GetDRI_30DegreeJIS = 17
                Case Is <= 43
                    GetDRI_30DegreeJIS = 18
                Case Else
                    GetDRI_30DegreeJIS = 19
            End Select
        ElseIf M >= 8 Then
            Select Case N
                Case 6
                    GetDRI_30DegreeJIS = 12.5
                Case Is <= 8
                    GetDRI_30DegreeJIS = 13.2
                Case Is <= 20
                    GetDRI_30DegreeJIS = 14
                Case Else
                    GetDRI_30DegreeJIS = 15
            End Select
        ElseIf M >= 6 Then
            Select Case N
                Case 6
                    GetDRI_30DegreeJIS = 9.5
                Case Is <= 9
                    GetDRI_30DegreeJIS = 10
                Case Is <= 22
                    GetDRI_30DegreeJIS = 10.6
                Case Else
                    GetDRI_30DegreeJIS = 11.2
            End Select
        ElseIf M >= 5 Then
            Select Case N
                Case Is <= 7
                    GetDRI_30DegreeJIS = 8
                Case Is <= 11
                    GetDRI_30DegreeJIS = 8.5
                Case Is <= 31
                    GetDRI_30DegreeJIS = 9
                Case Else
                    GetDRI_30DegreeJIS = 9.5
            End Select
        ElseIf M >= 4 Then
            Select Case N
                ' Here N of 9 or less all take 6.7, covering the Module table's separate 6.3 row
                ' for N up to 6.
                Case Is <= 9
                    GetDRI_30DegreeJIS = 6.7
                Case Is <= 21
                    GetDRI_30DegreeJIS = 7.1
                Case Else
                    GetDRI_30DegreeJIS = 7.5
            End Select
        ElseIf M >= 3 Then
            Select Case N
                Case Is <= 8
                    GetDRI_30DegreeJIS = 5
                Case Is <= 17
                    GetDRI_30DegreeJIS = 5.3
                Case Is <= 65
                    GetDRI_30DegreeJIS = 5.6
                Case Else
                    GetDRI_30DegreeJIS = 6
            End Select
        ElseIf M >= 2.5 Then
            Select Case N
                Case Is <= 9
                    GetDRI_30DegreeJIS = 4.25
                Case Is <= 22
                    GetDRI_30DegreeJIS = 4.5
                Case Else
                    GetDRI_30DegreeJIS = 4.75
            End Select
        ElseIf M >= 2 Then
            Select Case N
                Case Is <= 7
                    GetDRI_30DegreeJIS = 3.35
                Case Is <= 15
                    GetDRI_30DegreeJIS = 3.55
                Case Is <= 48
                    GetDRI_30DegreeJIS = 3.75
                Case Else
                    GetDRI_30DegreeJIS = 4
            End Select
        ElseIf M >= 1.75 Then
            Select Case N
                Case Is <= 9
                    GetDRI_30DegreeJIS = 3
                Case Is <= 18
                    GetDRI_30DegreeJIS = 3.15
                Case Is <= 79
                    GetDRI_30DegreeJIS = 3.35
                Case Else
                    GetDRI_30DegreeJIS = 3.55
            End Select
        ElseIf M >= 1.5 Then
            Select Case N
                Case Is <= 6
                    ' Only N of 6 or less gets 2.5 here. N = 7 and 8 take 2.65, where
                    ' GetDRI_30DegreeModule gives 2.36 and 2.5.
                    GetDRI_30DegreeJIS = 2.5
                Case Is <= 12
                    GetDRI_30DegreeJIS = 2.65
                Case Is <= 32
                    GetDRI_30DegreeJIS = 2.8
                Case Else
                    GetDRI_30DegreeJIS = 3
            End Select
        ElseIf M >= 1.25 Then
            Select Case N
                Case Is <= 7
                    GetDRI_30DegreeJIS = 2.12
                Case Is <= 13
                    GetDRI_30DegreeJIS = 2.24
                Case Is <= 34
                    GetDRI_30DegreeJIS = 2.36
                Case Else
                    GetDRI_30DegreeJIS = 2.5
            End Select
        ElseIf M >= 1 Then
            Select Case N
                Case Is <= 6
                    GetDRI_30DegreeJIS = 1.7
                Case Is <= 12
                    GetDRI_30DegreeJIS = 1.8
                Case Is <= 31
                    GetDRI_30DegreeJIS = 1.9
                Case Else
                    GetDRI_30DegreeJIS = 2
            End Select
        ElseIf M >= 0.75 Then
            Select Case N
                Case Is <= 8
                    GetDRI_30DegreeJIS = 1.32
                Case Is <= 17
                    GetDRI_30DegreeJIS = 1.4
                Case Is <= 69
                    GetDRI_30DegreeJIS = 1.5
                Case Else
                    GetDRI_30DegreeJIS = 1.6
            End Select
        ElseIf M >= 0.5 Then
            Select Case N
                ' N up to 8 gets 0.9 in this band, and N = 9 to 15 get 0.95. GetDRI_30DegreeModule
                ' splits that range across 0.8, 0.85, 0.9 and 0.95.
                Case Is <= 8
                    GetDRI_30DegreeJIS = 0.9
                Case Is <= 15
                    GetDRI_30DegreeJIS = 0.95
                Case Is <= 34
                    GetDRI_30DegreeJIS = 1
                Case Else
                    GetDRI_30DegreeJIS = 1.06
            End Select
        End If

    End Function

    ''' <summary>
    ''' Banded lookup following the same scheme as the 30-degree tables, with its own thresholds and
    ''' values. Its bands run from M &gt;= 10 down to M &gt;= 0.5 and hold four to seven rows each.
    ''' For example, M = 1.1 with N = 15 falls in the M &gt;= 1 band, passes 6, 7 and 11, and gets 2
    ''' from Case Is &lt;= 19.
    ''' </summary>
    Public Function GetDRI_375DegreeModule(ByVal M As Double, ByVal N As Integer) As Double
        If M >= 10 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeModule = 17
                Case Is <= 11
                    GetDRI_375DegreeModule = 18
                Case Is <= 22
                    GetDRI_375DegreeModule = 19
                Case Is <= 91
                    GetDRI_375DegreeModule = 20
                Case Else
                    GetDRI_375DegreeModule = 21.2
            End Select
        ElseIf M >= 8 Then
            Select Case N
                ' Case 8 gives 14 only for N = 8; every N of 7 or less falls through to Case Is <=
                ' 17 and gets 15.
                Case 8
                    GetDRI_375DegreeModule = 14
                Case Is <= 17
                    GetDRI_375DegreeModule = 15
                Case Is <= 80
                    GetDRI_375DegreeModule = 16
                Case Else
                    GetDRI_375DegreeModule = 17
            End Select
        ElseIf M >= 6 Then
            Select Case N
                ' Likewise only N = 8 gets 10.6 in this band, and N below 8 take 11.2.
                Case 8
                    GetDRI_375DegreeModule = 10.6
                Case Is <= 15
                    GetDRI_375DegreeModule = 11.2
                Case Is <= 39
                    GetDRI_375DegreeModule = 11.8
                Case Else
                    GetDRI_375DegreeModule = 12.5
            End Select
        ElseIf M >= 5 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeModule = 8.5
                Case Is <= 10
                    GetDRI_375DegreeModule = 9
                Case Is <= 19
                    GetDRI_375DegreeModule = 9.5
                Case Is <= 59
                    GetDRI_375DegreeModule = 10
                Case Else
                    GetDRI_375DegreeModule = 10.6
            End Select
        ElseIf M >= 4 Then
            Select Case N
                Case Is <= 8
                    GetDRI_375DegreeModule = 7.1
                Case Is <= 15
                    GetDRI_375DegreeModule = 7.5
                Case Is <= 50
                    GetDRI_375DegreeModule = 8
                Case Else
                    GetDRI_375DegreeModule = 8.5
            End Select
        ElseIf M >= 3 Then
            Select Case N
                Case Is <= 7
                    GetDRI_375DegreeModule = 5.3
                Case Is <= 13
                    GetDRI_375DegreeModule = 5.6
                Case Is <= 41
                    GetDRI_375DegreeModule = 6
                Case Else
                    GetDRI_375DegreeModule = 6.3
            End Select
        ElseIf M >= 2.5 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeModule = 4.25
                Case Is <= 8
                    GetDRI_375DegreeModule = 4.5
                Case Is <= 15
                    GetDRI_375DegreeModule = 4.75
                Case Is <= 36
                    GetDRI_375DegreeModule = 5
                Case Else
                    GetDRI_375DegreeModule = 5.3
            End Select
        ElseIf M >= 2 Then
            Select Case N
                Case Is <= 7
                    GetDRI_375DegreeModule = 3.55
                Case Is <= 12
                    GetDRI_375DegreeModule = 3.75
                Case Is <= 31
                    GetDRI_375DegreeModule = 4
                Case Else
                    GetDRI_375DegreeModule = 4.25
            End Select
        ElseIf M >= 1.75 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeModule = 3
                Case Is <= 8
                    GetDRI_375DegreeModule = 3.15
                Case Is <= 15
                    GetDRI_375DegreeModule = 3.35
                Case Is <= 37
                    GetDRI_375DegreeModule = 3.55
                Case Else
                    GetDRI_375DegreeModule = 3.75
            End Select
        ElseIf M >= 1.5 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeModule = 2.65
                Case Is <= 10
                    GetDRI_375DegreeModule = 2.8
                Case Is <= 25
                    GetDRI_375DegreeModule = 3
                Case Is <= 80
                    GetDRI_375DegreeModule = 3.15
                Case Else
                    GetDRI_375DegreeModule = 3.35
            End Select
        ElseIf M >= 1.25 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeModule = 2.112
                Case Is <= 7
                    GetDRI_375DegreeModule = 2.24
                Case Is <= 11
                    GetDRI_375DegreeModule = 2.36
                Case Is <= 22
                    GetDRI_375DegreeModule = 2.5
                Case Is <= 81
                    GetDRI_375DegreeModule = 2.65
                Case Else
                    GetDRI_375DegreeModule = 2.8
            End Select
        ElseIf M >= 1 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeModule = 1.691
                Case Is <= 7
                    GetDRI_375DegreeModule = 1.8
                Case Is <= 11
                    GetDRI_375DegreeModule = 1.9
                Case Is <= 19
                    GetDRI_375DegreeModule = 2
                Case Is <= 57
                    GetDRI_375DegreeModule = 2.12
                Case Else
                    GetDRI_375DegreeModule = 2.24
            End Select
        ElseIf M >= 0.75 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeModule = 1.32
                Case Is <= 8
                    GetDRI_375DegreeModule = 1.4
                Case Is <= 16
                    GetDRI_375DegreeModule = 1.5
                Case Is <= 44
                    GetDRI_375DegreeModule = 1.6
                Case Else
                    GetDRI_375DegreeModule = 1.7
            End Select
        ElseIf M >= 0.5 Then
            ' This band has seven rows, giving N of 6 or less, N = 7 and N = 8 separate values
            ' before the wider ranges begin.
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeModule = 0.85
                Case Is <= 7
                    GetDRI_375DegreeModule = 0.867
                Case Is <= 8
                    GetDRI_375DegreeModule = 0.95
                Case Is <= 12
                    GetDRI_375DegreeModule = 1
                Case Is <= 24
                    GetDRI_375DegreeModule = 1.06
                Case Is <= 64
                    GetDRI_375DegreeModule = 1.12
                Case Else
                    GetDRI_375DegreeModule = 1.18
            End Select
        End If

    End Function

    ''' <summary>
    ''' Same scheme as GetDRI_375DegreeModule, with identical rows in the M &gt;= 10, 8, 5, 4, 3, 2
    ''' and 1.5 bands. The other bands merge their lowest N rows into one, except M &gt;= 6, which
    ''' drops the Is &lt;= 15 row.
    ''' </summary>
    Public Function GetDRI_375DegreeJIS(ByVal M As Double, ByVal N As Integer) As Double
        If M >= 10 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeJIS = 17
                Case Is <= 11
                    GetDRI_375DegreeJIS = 18
                Case Is <= 22
                    GetDRI_375DegreeJIS = 19
                Case Is <= 91
                    GetDRI_375DegreeJIS = 20
                Case Else
                    GetDRI_375DegreeJIS = 21.2
            End Select
        ElseIf M >= 8 Then
            Select Case N
                Case 8
                    GetDRI_375DegreeJIS = 14
                Case Is <= 17
                    GetDRI_375DegreeJIS = 15
                Case Is <= 80
                    GetDRI_375DegreeJIS = 16
                Case Else
                    GetDRI_375DegreeJIS = 17
            End Select
        ElseIf M >= 6 Then
            Select Case N
                ' Only N = 8 gets 10.6 in this band. Every other N up to 39, smaller ones
                ' included, gets 11.8, so N = 9 to 15 read 11.8 here but 11.2 from
                ' GetDRI_375DegreeModule.
                Case 8
                    GetDRI_375DegreeJIS = 10.6
                Case Is <= 39
                    GetDRI_375DegreeJIS = 11.8
                Case Else
                    GetDRI_375DegreeJIS = 12.5
            End Select
        ElseIf M >= 5 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeJIS = 8.5
                Case Is <= 10
                    GetDRI_375DegreeJIS = 9
                Case Is <= 19
                    GetDRI_375DegreeJIS = 9.5
                Case Is <= 59
                    GetDRI_375DegreeJIS = 10
                Case Else
                    GetDRI_375DegreeJIS = 10.6
            End Select
        ElseIf M >= 4 Then
            Select Case N
                Case Is <= 8
                    GetDRI_375DegreeJIS = 7.1
                Case Is <= 15
                    GetDRI_375DegreeJIS = 7.5
                Case Is <= 50
                    GetDRI_375DegreeJIS = 8
                Case Else
                    GetDRI_375DegreeJIS = 8.5
            End Select
        ElseIf M >= 3 Then
            Select Case N
                Case Is <= 7
                    GetDRI_375DegreeJIS = 5.3
                Case Is <= 13
                    GetDRI_375DegreeJIS = 5.6
                Case Is <= 41
                    GetDRI_375DegreeJIS = 6
                Case Else
                    GetDRI_375DegreeJIS = 6.3
            End Select
        ElseIf M >= 2.5 Then
            Select Case N
                Case Is <= 8
                    GetDRI_375DegreeJIS = 4.5
                Case Is <= 15
                    GetDRI_375DegreeJIS = 4.75
                Case Is <= 36
                    GetDRI_375DegreeJIS = 5
                Case Else
                    GetDRI_375DegreeJIS = 5.3
            End Select
        ElseIf M >= 2 Then
            Select Case N
                Case Is <= 7
                    GetDRI_375DegreeJIS = 3.55
                Case Is <= 12
                    GetDRI_375DegreeJIS = 3.75
                Case Is <= 31
                    GetDRI_375DegreeJIS = 4
                Case Else
                    GetDRI_375DegreeJIS = 4.25
            End Select
        ElseIf M >= 1.75 Then
            Select Case N
                ' N of 8 or less all take 3.15 here; GetDRI_375DegreeModule gives 3 for N up to 6
                ' and 3.15 only for N = 7 and 8.
                Case Is <= 8
                    GetDRI_375DegreeJIS = 3.15
                Case Is <= 15
                    GetDRI_375DegreeJIS = 3.35
                Case Is <= 37
                    GetDRI_375DegreeJIS = 3.55
                Case Else
                    GetDRI_375DegreeJIS = 3.75
            End Select
        ElseIf M >= 1.5 Then
            Select Case N
                Case Is <= 6
                    GetDRI_375DegreeJIS = 2.65
                Case Is <= 10
                    GetDRI_375DegreeJIS = 2.8
                Case Is <= 25
                    GetDRI_375DegreeJIS = 3
                Case Is <= 80
                    GetDRI_375DegreeJIS = 3.15
                Case Else
                    GetDRI_375DegreeJIS = 3.35
            End Select
        ElseIf M >= 1.25 Then
            Select Case N
                Case Is <= 7
                    GetDRI_375DegreeJIS = 2.24
                Case Is <= 11
                    GetDRI_375DegreeJIS = 2.36
                Case Is <= 22
                    GetDRI_375DegreeJIS = 2.5
                Case Is <= 81
                    GetDRI_375DegreeJIS = 2.65
                Case Else
                    GetDRI_375DegreeJIS = 2.8
            End Select
        ElseIf M >= 1 Then
            Select Case N
                Case Is <= 7
                    GetDRI_375DegreeJIS = 1.8
                Case Is <= 11
                    GetDRI_375DegreeJIS = 1.9
                Case Is <= 19
                    GetDRI_375DegreeJIS = 2
                Case Is <= 57
                    GetDRI_375DegreeJIS = 2.12
                Case Else
                    GetDRI_375DegreeJIS = 2.24
            End Select
        ElseIf M >= 0.75 Then
            Select Case N
                Case Is <= 8
                    GetDRI_375DegreeJIS = 1.4
                Case Is <= 16
                    GetDRI_375DegreeJIS = 1.5
                Case Is <= 44
                    GetDRI_375DegreeJIS = 1.6
                Case Else
                    GetDRI_375DegreeJIS = 1.7
            End Select
        ElseIf M >= 0.5 Then
            Select Case N
                Case Is <= 8
                    GetDRI_375DegreeJIS = 0.95
                Case Is <= 12
                    GetDRI_375DegreeJIS = 1
                Case Is <= 24
                    GetDRI_375DegreeJIS = 1.06
                Case Is <= 64
                    GetDRI_375DegreeJIS = 1.12
                Case Else
                    GetDRI_375DegreeJIS = 1.18
            End Select
        End If

    End Function


    ''' <summary>
    ''' Banded lookup for a third set of values, with eight bands from M &gt;= 2.5 down to M &gt;=
    ''' 0.5. For example, M = 1.3 with N = 20 uses the M &gt;= 1.25 band and takes 2.8 from Case Is
    ''' &lt;= 26.
    ''' </summary>
    Public Function GetDRI_45DegreeModule(ByVal M As Double, ByVal N As Integer) As Double
        ' With no band above 2.5, any M of 2.5 or more, whether 3, 10 or 20, reads this row, and
        ' the largest value it can return is 6.
        If M >= 2.5 Then
            Select Case N
                Case Is <= 7
                    GetDRI_45DegreeModule = 4.75
                Case Is <= 10
                    GetDRI_45DegreeModule = 5
                Case Is <= 18
                    GetDRI_45DegreeModule = 5.3
                Case Is <= 41
                    GetDRI_45DegreeModule = 5.6
                Case Else
                    GetDRI_45DegreeModule = 6
            End Select
        ElseIf M >= 2 Then
            Select Case N
                Case Is <= 6
                    GetDRI_45DegreeModule = 3.75
                Case Is <= 10
                    GetDRI_45DegreeModule = 4
                Case Is <= 17
                    GetDRI_45DegreeModule = 4.25
                Case Is <= 38
                    GetDRI_45DegreeModule = 4.5
                Case Else
                    GetDRI_45DegreeModule = 4.75
            End Select
        ElseIf M >= 1.75 Then
            Select Case N
                Case Is <= 7
                    GetDRI_45DegreeModule = 3.35
                Case Is <= 10
                    GetDRI_45DegreeModule = 3.55
                Case Is <= 18
                    GetDRI_45DegreeModule = 3.75
                Case Is <= 48
                    GetDRI_45DegreeModule = 4
                Case Else
                    GetDRI_45DegreeModule = 4.25
            End Select
        ElseIf M >= 1.5 Then
            Select Case N
                Case Is <= 6
                    GetDRI_45DegreeModule = 2.8
                Case Is <= 9
                    GetDRI_45DegreeModule = 3
                Case Is <= 13
                    GetDRI_45DegreeModule = 3.15
                Case Is <= 28
                    GetDRI_45DegreeModule = 3.35
                Case Else
                    GetDRI_45DegreeModule = 3.55
            End Select
        ElseIf M >= 1.25 Then
            Select Case N
                Case Is <= 6
                    GetDRI_45DegreeModule = 2.36
                Case Is <= 9
                    GetDRI_45DegreeModule = 2.5
                Case Is <= 14
                    GetDRI_45DegreeModule = 2.65
                Case Is <= 26
                    GetDRI_45DegreeModule = 2.8
                Case Else
                    GetDRI_45DegreeModule = 3
            End Select
        ElseIf M >= 1 Then
            ' This band has six rows, one more than the bands around it, so N above 54 gets 2.5.
            Select Case N
                Case Is <= 6
                    GetDRI_45DegreeModule = 1.9
                Case Is <= 8
                    GetDRI_45DegreeModule = 2
                Case Is <= 13
                    GetDRI_45DegreeModule = 2.12
                Case Is <= 23
                    GetDRI_45DegreeModule = 2.24
                Case Is <= 54
                    GetDRI_45DegreeModule = 2.36
                Case Else
                    GetDRI_45DegreeModule = 2.5
            End Select
        ElseIf M >= 0.75 Then
            Select Case N
                Case Is <= 7
                    GetDRI_45DegreeModule = 1.5
                Case Is <= 12
                    GetDRI_45DegreeModule = 1.6
                Case Is <= 22
                    GetDRI_45DegreeModule = 1.7
                Case Is <= 53
                    GetDRI_45DegreeModule = 1.8
                Case Else
                    GetDRI_45DegreeModule = 1.9
            End Select
        ElseIf M >= 0.5 Then
            ' For M from 0.5 up to below 0.75, N = 30 passes 6, 9, 15 and 25 and takes 1.25 from
            ' Case Is <= 64.
            Select Case N
                Case Is <= 6
                    GetDRI_45DegreeModule = 1
                Case Is <= 9
                    GetDRI_45DegreeModule = 1.06
                Case Is <= 15
                    GetDRI_45DegreeModule = 1.12
                Case Is <= 25
                    GetDRI_45DegreeModule = 1.18
                Case Is <= 64
                    GetDRI_45DegreeModule = 1.25
                Case Else
                    GetDRI_45DegreeModule = 1.32
            End Select
        End If

    End Function

End Module
