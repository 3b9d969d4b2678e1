' Supplies the geometry, tolerance and drawing members of an external spline, nearly all chosen by
' the selected Standard. Most sizes come from one stored diametral pitch: pitch diameter, circular
' pitch and module are computed from it and intNumberOfTeeth, and base diameter and the addendum
' chain build on those. Several getters write normalized values back into their fields (tooth
' count, pressure angle, diametral pitch, addendum coefficient, addendum), so a read can change
' state that later reads see. DrawExternalSpline takes the cached tooth profile from myDB, repeats
' it around the centre, and adds reference circles, the cylinder, the hub and optional pin marks.
Partial Public Class SplineExternal
    Inherits SplineInherit

    ''' <summary>
    ''' Receives values assigned through dblChordalMeasurement's setter; that property's getter
    ''' computes its result and does not read this field.
    ''' </summary>
    Private m_dblChordalMeasurement As Double
    ''' <summary>
    ''' Cache for dblAddendum. It holds the user-entered addendum when no tolerance class is
    ''' selected, and the last computed value otherwise.
    ''' </summary>
    Private m_dblAddendum As Double
    ''' <summary>
    ''' Backing value for intNumberOfTeethtoGageOver. Zero means "not set" and makes the getter
    ''' compute a span count.
    ''' </summary>
    Private m_intNumberOfTeethtoGageOver As Short

    ''' <summary>
    ''' JIS B 1603 names of the first three RootAndFit values, so they compare directly with intFit.
    ''' </summary>
    Enum JIS_B_1603_Fit
        Root_Side_Fit
        FlatRoot_Side_Fit
        Major_Diameter_Fit
    End Enum

    ''' <summary>
    ''' For DIN 5482 the coefficient is derived as dblAddendumModification / dblModule, so a value
    ''' set here is stored but ignored until the standard changes.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property dblAddModCoef() As Double
        Get
            If Me.Standard = InternationalStandard.DIN_5482 Then
                Return Me.dblAddendumModification / Me.dblModule
            Else
                Return m_dblAddModCoef
            End If
        End Get
        Set(ByVal Value As Double)
            m_dblAddModCoef = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds dblMachineToleranceANSI to the class-indexed default-property value, doubles the sum
    ''' and divides by tan(PA). PA is in degrees; at 30° the factor is 2/0.5774 ≈ 3.464.
    ''' </summary>
    Protected Function GetMachineAndVariationAllowance(ByVal iClass As Integer, ByVal Pitch As Double, ByVal N As Integer, ByVal PA As Double) As Double
        Dim obj As Object
        obj = 2.0 * (Me.dblMachineToleranceANSI(iClass) + Me(iClass)) / System.Math.Tan(PA * (Math.PI / 180))
        Return obj

    End Function

    ''' <summary>
    ''' Picks a linear function of the tooth count from the diametral-pitch band, scales it by the
    ''' class factor (4 → 0.71, 5 → 1, 6 → 1.4, 7 → 2) and Inch, and rounds the result to 5
    ''' decimals. Pitch 10 with 20 teeth falls in the &lt;12.1 band: 0.00001·20 + 0.0011 = 0.0013,
    ''' and class 7 gives 0.0026·Inch. Pitches of 128.1 and above, and classes other than 4 to 7,
    ''' give 0.
    ''' </summary>
    Public ReadOnly Property dblMachineToleranceANSI(ByVal iClass As Integer) As Double
        Get
            Dim A As Double, B As Short, D As Double
            B = Me.intNumberOfTeeth
            Dim X = Me.dblDiametralPitch
            If X < 3.1 Then
                A = 0.000018 * B + 0.0014
            ElseIf X < 5.1 Then
                A = 0.000015 * B + 0.0013
            ElseIf X < 8.1 Then
                A = 0.000015 * B + 0.0011
            ElseIf X < 12.1 Then
                A = 0.00001 * B + 0.0011
            ElseIf X < 20.1 Then
                A = 0.000007 * B + 0.0011
            ElseIf X < 48.1 Then
                A = 0.000007 * B + 0.0011
            ElseIf X < 80.1 Then
                A = 0.000006 * B + 0.0009
            ElseIf X < 128.1 Then
                A = 0.000005 * B + 0.0009
            Else
                Return 0
            End If

            Select Case iClass
                Case 4
                    D = A * 0.71 * Inch
                Case 5
                    D = A * Inch
                Case 6
                    D = A * 1.4 * Inch
                Case 7
                    D = A * 2 * Inch
                Case Else
                    D = 0
            End Select
            Return Math.Round(D, 5)
        End Get

    End Property

    ''' <summary>
    ''' Uses the same band and class scheme as dblMachineToleranceANSI with larger coefficients.
    ''' Pitch 10 with 20 teeth gives 0.000017·20 + 0.0014 = 0.00174, and class 4 gives 0.00174·0.71
    ''' = 0.0012354·Inch, rounded to 5 decimals.
    ''' </summary>
    Public ReadOnly Property dblVariationAllowanceANSI(ByVal iClass As Short) As Double
        Get
            Dim Kclass As Double, sbl As Double
            Kclass = 0

            sbl = Me.dblDiametralPitch
            If sbl < 3.1 Then
                Kclass = 0.000035 * Me.intNumberOfTeeth + 0.002
            ElseIf sbl < 5.1 Then
                Kclass = 0.000023 * Me.intNumberOfTeeth + 0.0018
            ElseIf sbl < 8.1 Then
                Kclass = 0.00002 * Me.intNumberOfTeeth + 0.0015
            ElseIf sbl < 12.1 Then
                Kclass = 0.000017 * Me.intNumberOfTeeth + 0.0014
            ElseIf sbl < 20.1 Then
                Kclass = 0.000012 * Me.intNumberOfTeeth + 0.0013
            ElseIf sbl < 48.1 Then
                Kclass = 0.000012 * Me.intNumberOfTeeth + 0.0011
            ElseIf sbl < 80.1 Then
                Kclass = 0.00001 * Me.intNumberOfTeeth + 0.001
            ElseIf sbl < 128.1 Then
                Kclass = 0.000008 * Me.intNumberOfTeeth + 0.0009
            Else
                Kclass = 0
            End If

            ' Class 4 to 7 multipliers. Any other class zeroes the allowance, even if a pitch band
            ' matched.
            Select Case iClass
                Case 4
                    Kclass = Kclass * 0.71 * Inch
                Case 5
                    Kclass = Kclass * Inch
                Case 6
                    Kclass = Kclass * 1.4 * Inch
                Case 7
                    Kclass = Kclass * 2 * Inch
                Case Else
                    Kclass = 0
            End Select
            Return Math.Round(Kclass, 5)

        End Get

    End Property

    <System.ComponentModel.Browsable(False)> Public ReadOnly Property intClassANSI() As Short
        Get
            Return m_intClass
        End Get
    End Property

    ''' <summary>
    ''' Returns the radius in current length units for the ANSI and module-based standards. Module
    ''' values are in millimetres, so they go through /25.4 and then ·Inch. For DIN 5482 the radius
    ''' is a fixed number chosen by tooth count: 24 teeth falls in the ≤28 band and gives 0.35.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property dblFilletRadius() As Double
        Get

            If Me.Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                Return Me.dblFilletCoef / Me.dblDiametralPitch * Inch
            ElseIf Me.Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                Return Me.dblFilletCoef * Me.dblModule * Inch / 25.4
            ElseIf Me.Standard = InternationalStandard.JIS_B_1603 Then
                Return Me.dblFilletCoef * Me.dblModule * Inch / 25.4
            ElseIf Me.Standard = InternationalStandard.ISO_4156_1_2021 Then
                Return Me.dblFilletCoef * Me.dblModule * Inch / 25.4
            ElseIf Me.Standard = InternationalStandard.DIN_5482 Then
                ' The DIN 5482 constants are returned without Inch scaling.
                Select Case Me.intNumberOfTeeth
                    Case Is <= 21
                        Return 0.25
                    Case Is <= 28
                        Return 0.35
                    Case Is <= 44
                        Return 0.45
                    Case Else
                        Return 0.001
                End Select
            Else
                Return Me.dblFilletCoef * Me.dblModule
            End If
        End Get
        Set(ByVal Value As Double)
            ' The setter only writes a coefficient when no tolerance class or deviation is
            ' selected, so user-entered radii matter only for custom splines. Each branch inverts
            ' the matching getter conversion.
            If Me.Standard = InternationalStandard.DIN_5480 Then
                If Me.Deviation = enmTolerance_Position.No_Class Then Me.dblFilletCoef = Value / dblModule
            ElseIf Me.Standard = InternationalStandard.JIS_B_1603 Then
                If Me.Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Me.dblFilletCoef = Value * (25.4 / Inch) / dblModule
                End If
            Else
                If Me.Tolerance_Class = enumTolerance_Class.No_Class Then
                    If Me.Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                        Me.dblFilletCoef = Me.dblDiametralPitch * (Value / Inch)
                    ElseIf Me.Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Or Me.Standard = InternationalStandard.ISO_4156_1_2021 Then
                        Me.dblFilletCoef = Value * (25.4 / Inch) / dblModule
                    Else
                        Me.dblFilletCoef = Value / dblModule
                    End If
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Assigns m_dblAddendumCoef on each read and returns it. dblDiametralPitch's setter divides by
    ''' this field, so a read here refreshes the value that setter uses. Standards not listed, such
    ''' as DIN 5482, return whatever was cached before.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property dblAddendumCoef() As Double
        Get
            If Me.Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                m_dblAddendumCoef = 0.5
            ElseIf Me.Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' The 30.01 and 37.51 limits let 30° and 37.5° angles with small floating-point
                ' error stay in their band: 30° → 0.5, 37.5° → 0.45, 45° → 0.4.
                Select Case Me.dblPressureAngle
                    Case Is <= 30.01
                        Me.m_dblAddendumCoef = 0.5
                    Case Is <= 37.51
                        Me.m_dblAddendumCoef = 0.45
                    Case Else
                        Me.m_dblAddendumCoef = 0.4
                End Select
            ElseIf Me.Standard = InternationalStandard.DIN_5480 Then
                Me.m_dblAddendumCoef = 0.45
            ElseIf Me.Standard = InternationalStandard.JIS_B_1603 Then
                Select Case Me.dblPressureAngle
                    Case Is <= 30.01
                        ' All three JIS fits give 0.5. An intFit outside the enum leaves the
                        ' previous cached coefficient in place.
                        Select Case Me.intFit
                            Case JIS_B_1603_Fit.Root_Side_Fit
                                Me.m_dblAddendumCoef = 0.5
                            Case JIS_B_1603_Fit.Major_Diameter_Fit
                                Me.m_dblAddendumCoef = 0.5
                            Case JIS_B_1603_Fit.FlatRoot_Side_Fit
                                Me.m_dblAddendumCoef = 0.5
                        End Select
                    Case Is <= 37.51
                        Me.m_dblAddendumCoef = 0.45
                    Case Else
                        Me.m_dblAddendumCoef = 0.4

                End Select
            ElseIf Me.Standard = InternationalStandard.ISO_4156_1_2021 Then
                Select Case Me.dblPressureAngle
                    Case Is <= 30.01
                        Me.m_dblAddendumCoef = 0.5
                    Case Is <= 37.51
                        Me.m_dblAddendumCoef = 0.45
                    Case Else
                        Me.m_dblAddendumCoef = 0.4
                End Select
            End If
            Return m_dblAddendumCoef
        End Get
    End Property
    ''' <summary>
    ''' Returns the cached flattened profile array, holding x,y pairs. An array that is missing or
    ''' has fewer than 10 entries sets Recalculate. Outside model creation the array is rebuilt only
    ''' when Recalculate is set; during model creation it is rebuilt on every read, with the last
    ''' CreateToothArray argument False instead of True. Recalculate is always cleared afterwards.
    ''' </summary>
    Public ReadOnly Property myDB(ByVal blnDoesNothing As Boolean) As Double()
        Get


            If m_dblDB IsNot Nothing Then
                If m_dblDB.Length < 10 Then Me.Recalculate = True
            Else
                Me.Recalculate = True
            End If
            If Not My.Forms.frmGearTrax.blnCreatingModel Then
                If Me.Recalculate Then
                    If Me.Standard = InternationalStandard.SAE Then
                        CreateToothArraySAE(Me, m_dblDB)
                    Else
                        CreateToothArray(Me, m_dblDB, False, 0, 0, MaterialCondition.Maximum_Material_Condition, False, True)
                    End If
                End If
            Else
                If Me.Standard = InternationalStandard.SAE Then
                    CreateToothArraySAE(Me, m_dblDB)
                Else
                    CreateToothArray(Me, m_dblDB, False, 0, 0, MaterialCondition.Maximum_Material_Condition, False, False)
                End If
            End If
            Recalculate = False
            Return Me.m_dblDB
        End Get
    End Property

    ''' <summary>
    ''' Draws the spline end view in 2D from the 3D position (myCX, myCY, myCZ) and the view angles
    ''' sngEW/sngNS. The profile is scaled by ci / SE.Inch.
    ''' </summary>
    Public Sub DrawExternalSpline(ByVal myAP As AssyPosition, ByVal objPAP As AssyPosition, ByVal SE As SplineExternal, ByVal G As Graphics,
    ByVal myPen As Pen, ByVal myCX As Single, ByVal myCY As Single,
    ByVal myCZ As Single, ByVal sngEW As Single, ByVal sngNS As Single,
    ByVal myTabIndex As Short, ByVal ci As Single)

        Dim iStartSearch As Integer = 0
        ' GDI+ dash patterns are multiples of the pen width: a dash-dot sequence for the pitch
        ' circle and a long-short pattern for the base circle.
        Dim bytDashesCL() As Single = {2, 4, 15, 4, 2, 4}
        Dim bytDashesPL() As Single = {8, 4, 2, 4}
        Dim blk As New Pen(Color.Black, objOptions.Line_Weight.GetHashCode / G.DpiX)
        Dim PenRed As New Pen(Color.Red, 1 / G.DpiX)
        Dim PenPitch As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
        PenPitch.DashPattern = bytDashesCL
        Dim PenBase As New Pen(Color.FromArgb(objOptions.Style.Color_Base_Line_Intensity.GetHashCode, objOptions.Style.Color_Base_Line), 1 / G.DpiX)
        PenBase.DashPattern = bytDashesPL
        Dim bytDashLC() As Single = {2, 4, 2, 4}
        Dim PenLC As New Pen(Color.Black, 1 / G.DpiX)
        PenLC.DashPattern = bytDashLC

        Dim bytDashLC2() As Single = {2, 4, 2, 4}
        Dim PenLC2 As New Pen(Color.Black, 1 / G.DpiX)
        PenLC2.DashPattern = bytDashLC2

        Dim dblOutX As Double, dblOutY As Double
        Dim sngXStart As Single, sngYStart As Single, sngX2 As Single, sngY2 As Single
        Dim sngFirstX As Single
        Dim sngFirstY As Single
        Dim sngArcStartX As Single
        Dim sngArcStartY As Single
        Dim Pts() As PointF
        Dim shtPointsToDraw As Short
        Dim intTempNumPoints As Integer
        ' The first myDB read can rebuild the cache. If the cache is still Nothing, the whole
        ' model is recalculated before the profile is fetched again.
        If SE.myDB(False) Is Nothing Then RecalculateALL()
        Dim dblDB() As Double = SE.myDB(True)


        ' Pts is sized to one PointF per x,y pair in dblDB. The values given here are overwritten
        ' for each tooth below.
        ReDim Pts(-1)
        shtPointsToDraw = 1
        Dim i As Integer
        For i = 0 To dblDB.Length - 1 Step 2
            AddPoint(Pts, dblDB(i), dblDB(i + 1), 1)
        Next i

        Dim j As Integer
        For j = 0 To SE.intNumberOfTeeth - 1
            Dim sngRotateAngle As Single
            ' Each tooth is the same profile rotated by j/N of a full turn plus the mating
            ' compensation. With 20 teeth the step is 2π/20 ≈ 0.314 rad (18°).
            sngRotateAngle = (j / SE.intNumberOfTeeth) * Math.PI * 2
            sngRotateAngle += myAP.sngMateCompensateAngle
            'This part of the code will draw the tooth from about 
            'root radius to outside diameter
            Dim k As Integer
            ' Steps k through every x,y pair (k/2 is the point index) and rotates each pair about
            ' the spline axis. The first pair becomes this tooth's start point. Each later pair
            ' overwrites sngX2/sngY2, so after the loop they hold the tooth's last point; for
            ' tooth 0 that point is also kept in sngFirstX/Y for the closing arc.
            For k = 0 To (UBound(Pts) * 2) Step 2
                dblOutX = dblDB(k) * Math.Cos(sngRotateAngle) + dblDB(k + 1) * Math.Sin(sngRotateAngle)
                dblOutY = -(dblDB(k) * Math.Sin(sngRotateAngle) - dblDB(k + 1) * Math.Cos(sngRotateAngle))
                If k = 0 Then
                    sngXStart = dblOutX
                    sngYStart = dblOutY
                Else
                    sngX2 = dblOutX
                    sngY2 = dblOutY

                    If j = 0 Then
                        sngFirstX = dblOutX
                        sngFirstY = dblOutY
                    End If
                End If
                ' The point is offset to the centre, turned into the view by RotatePoint3d, then
                ' scaled into drawing units.
                dblOutX = dblOutX + myCX
                dblOutY = dblOutY + myCY
                RotatePoint3d(dblOutX, dblOutY, myCZ, sngEW, sngNS, 1)
                Pts(k / 2).X = CSng(dblOutX * ci / SE.Inch)
                Pts(k / 2).Y = CSng(dblOutY * ci / SE.Inch)
            Next k
            intTempNumPoints = UBound(Pts)

            If Pts.Length < 2 Then Exit For

            ' With tension 0, DrawCurve joins the points with straight segments. The segment count
            ' is UBound(Pts), so every point is used.
            G.DrawCurve(blk, Pts, iStartSearch, intTempNumPoints, 0)
            'All lines drawn except last part and arc of last tooth
            If j <> 0 Then
                ' Joins the previous tooth's start point to this tooth's end point with an arc
                ' about the centre, so arcs fill the gaps between flanks.
                DrawArc3dByCSE(G, blk, "Z"c, sngX2 + myCX, sngY2 + myCY, sngArcStartX + myCX, sngArcStartY + myCY, myCX, myCY, 0, 0, myCZ, sngEW, sngNS, 0, 5, ci / SE.Inch, 1) 'draw the last arc
            End If
            ' This tooth's start is remembered for the arc that the next tooth draws.
            sngArcStartX = sngXStart
            sngArcStartY = sngYStart
        Next j
        'This draws the last arc and it completes the first tooth
        DrawArc3dByCSE(G, blk, "Z"c, sngFirstX + myCX, sngFirstY + myCY, sngArcStartX + myCX, sngArcStartY + myCY, myCX, myCY, 0, 0, myCZ, sngEW, sngNS, 0, 5, ci / SE.Inch, 1)
        ' SAE splines skip the reference circles. Other standards draw pitch and base circles,
        ' then light-gray circles at pitch ± twice the addendum or dedendum. For example, pitch
        ' 2.0 with addendum 0.05 gives 2.1, and dedendum 0.06 gives 1.88.
        If SE.Standard <> InternationalStandard.SAE Then
            'draws the pitch circle
            Dim sng As Single
            sng = CSng(SE.dblPitchDiameter)
            DrawCircle3d(G, PenPitch, sng, myCX, myCY, myCZ, 0, sngEW, sngNS, 60, ci / SE.Inch, 0.25, False, 0)
            'draws the base circle
            sng = CSng(SE.dblBaseDiameter)
            DrawCircle3d(G, PenBase, sng, myCX, myCY, myCZ, 0, sngEW, sngNS, 60, ci / SE.Inch, 0.25, False, 0)
            'draws the circle calculations
            PenLC.Color = Color.LightGray
            PenLC2.Color = Color.LightGray
            sng = CSng(SE.dblPitchDiameter + (SE.dblAddendum * 2))
            DrawCircle3d(G, PenLC, sng, myCX, myCY, myCZ, 0, sngEW, sngNS, 60, ci / SE.Inch, 0.25, False, 0)
            'draws the cirlce calculations
            sng = CSng(SE.dblPitchDiameter - (SE.dblDedendum * 2))
            DrawCircle3d(G, PenLC2, sng, myCX, myCY, myCZ, 0, sngEW, sngNS, 60, ci / SE.Inch, 0.25, False, 0)
        End If

        '         use function handed a spline object and draw everything needed
        DrawExtSplineCyclinder3d(G, SE, myAP, blk, blk, "Z"c, sngEW, sngNS, ci)
        'Draw the cross hatched part, the part on the spline

        DrawHub(G, SE, myAP, 0, 0, 0, sngEW, sngNS, ci, blk, 0)
        ' When enabled, the distance from Tolerance.GetOverPinMeasurement is passed as the OP
        ' argument to DrawEllipse3dRev2, which draws a red outline of dblPinDiameter, and to
        ' DrawCircle3dRev2, which draws a tiny 0.0021 circle. Both use the mating compensation
        ' angle.
        If objOptions.Show_Over_Under_Pins_Splines Then
            Dim OP As Double
            OP = Tolerance.GetOverPinMeasurement(SE.dblPressureAngle, SE.intNumberOfTeeth, SE.dblPitchDiameter, SE.dblPinDiameter, SE.dblToothThickness, SE.dblNormalPitch, SE.dblPressureAngle, 0, SE.dblCirclePitch, False, True, 0)
            Dim myPts2() As PointF = Nothing
            DrawEllipse3dRev2(G, PenRed, SE.dblPinDiameter, OP, 0#, 0#, 0, 0, CSng(myAP.dblSpurShaftAngle), myCX, myCY, -myCZ, myAP.sngMateCompensateAngle, sngEW, sngNS, 60,
            ci / SE.Inch, 0.25, myPts2)

            DrawCircle3dRev2(G, PenRed, 0.0021, OP, 0, 0, 0, 0, myCX, myCY, myCZ, myAP.sngMateCompensateAngle, sngEW, sngNS, 6,
                      ci / SE.Inch, 0.25, myPts2)
        End If

        ' Every pen created at the start is disposed here.
        blk.Dispose()
        PenRed.Dispose()
        PenPitch.Dispose()
        PenBase.Dispose()
        PenLC.Dispose()
        PenLC2.Dispose()

    End Sub

    ''' <summary>
    ''' Parses the text with ExtractSimpleValue. The count changes only when the parse flag comes
    ''' back True, and the Integer setter then limits it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property strNumberOfTeethMOWOver() As String
        Get
            Return Me.intNumberOfTeethMOWOver.ToString
        End Get
        Set(value As String)
            Dim dblTemp As Double, blnTemp As Boolean
            ExtractSimpleValue(value, dblTemp, 4, blnTemp)
            If blnTemp Then Me.intNumberOfTeethMOWOver = dblTemp
        End Set
    End Property
    ''' <summary>
    ''' Kept in m_intStream(8). When user input is not allowed, every read resets it to half the
    ''' tooth count rounded down (24 → 12, 25 → 12). Otherwise a stored 0 is replaced with that
    ''' default.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property intNumberOfTeethMOWOver() As Integer
        Get
            If Not objOptions.AllowUserInputTeethMOW Then
                If IsEven(intNumberOfTeeth) Then
                    m_intStream(8) = intNumberOfTeeth / 2
                Else
                    m_intStream(8) = (intNumberOfTeeth - 1) / 2
                End If
            Else
                If m_intStream(8) = 0 Then
                    If IsEven(intNumberOfTeeth) Then
                        m_intStream(8) = intNumberOfTeeth / 2
                    Else
                        m_intStream(8) = (intNumberOfTeeth - 1) / 2
                    End If
                End If
            End If
            Return m_intStream(8)
        End Get
        Set(ByVal Value As Integer)
            ' Zero and negative values are ignored. Larger values are capped at half the tooth
            ' count: with 25 teeth, 15 becomes 12.
            If Value > 0 Then
                If IsEven(intNumberOfTeeth) Then
                    If Value > intNumberOfTeeth / 2 Then
                        m_intStream(8) = intNumberOfTeeth / 2
                    Else
                        m_intStream(8) = Value
                    End If
                Else
                    If Value > (intNumberOfTeeth - 1) / 2 Then
                        m_intStream(8) = (intNumberOfTeeth - 1) / 2
                    Else
                        m_intStream(8) = Value
                    End If
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' The getter forces valid counts into the field. SAE accepts only 4, 6, 10 or 16, with 10
    ''' replacing anything else. DIN 5482 needs 8 to 44 excluding 11, with 16 replacing anything
    ''' else. Because the field is overwritten, a bad count is lost the first time it is read.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property intNumberOfTeeth() As Integer
        Get
            If Me.Standard = InternationalStandard.SAE Then
                If m_intNumberofTeeth = 4 Then
                    ' OK
                ElseIf m_intNumberofTeeth = 6 Then
                    ' OK
                ElseIf m_intNumberofTeeth = 10 Then
                    ' OK
                ElseIf m_intNumberofTeeth = 16 Then
                    ' OK
                Else
                    m_intNumberofTeeth = 10
                End If
            ElseIf Me.Standard = InternationalStandard.DIN_5482 Then
                If m_intNumberofTeeth < 8 Or m_intNumberofTeeth > 44 Or m_intNumberofTeeth = 11 Then
                    m_intNumberofTeeth = 16
                End If
            End If
            Return m_intNumberofTeeth

        End Get
        Set(ByVal Value As Integer)
            ' Values outside 1 to 999 are silently ignored.
            If Value < 1000 And Value > 0 Then
                Me.m_intNumberofTeeth = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public ReadOnly Property intTeethToPattern() As Integer
        Get
            ' First_10 gives min(N, 10): 7 teeth → 7, 24 teeth → 10.
            Select Case Me.Teeth_To_Pattern
                Case TeethToPattern.First_10
                    If intNumberOfTeeth < 10 Then
                        Return intNumberOfTeeth
                    Else
                        Return 10
                    End If
                Case TeethToPattern.All
                    Return intNumberOfTeeth
                Case TeethToPattern.None
                    Return 0
                Case Else
                    Return 0
            End Select
        End Get

    End Property

    ''' <summary>
    ''' Pitch diameter = N / P, scaled by Inch: 20 teeth at P = 10 gives 2.0 in. The setter inverts
    ''' this by changing the diametral pitch, so it depends on the current tooth count.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property dblPitchDiameter() As Double
        Get
            Return Me.intNumberOfTeeth / Me.dblDiametralPitch * Inch
        End Get
        Set(ByVal value As Double)
            Me.dblDiametralPitch = Me.intNumberOfTeeth / value * Inch
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public ReadOnly Property dblPitchDiameterMM() As Double
        Get
            ' Dividing by Inch gives inches, and ·25.4 converts them to millimetres.
            Return Me.dblPitchDiameter / Inch * 25.4
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> Public Property dblPressureAngle() As Double
        Get
            ' DIN 5482 forces 30° into the field on every read.
            If Standard = InternationalStandard.DIN_5482 Then
                m_dblPressureAngle = 30
            End If
            Return m_dblPressureAngle
        End Get
        Set(ByVal Value As Double)
            ' Only angles strictly between 12 and 50 degrees are stored; others are dropped
            ' without error.
            If Value > 12 Then
                If Value < 50 Then
                    m_dblPressureAngle = Value
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property dblBaseDiameter() As Double
        Get
            ' Base diameter = pitch diameter · cos(pressure angle): 2.0 at 30° gives 1.7321. The
            ' setter works back through dblPitchDiameter, so it changes the diametral pitch.
            Return Me.dblPitchDiameter * Math.Cos(Me.dblPressureAngle * (Math.PI / 180))
        End Get
        Set(ByVal Value As Double)
            Me.dblPitchDiameter = Value / Math.Cos(Me.dblPressureAngle * (Math.PI / 180))
        End Set
    End Property

    ''' <summary>
    ''' For the two module standards, returns 0.45·∛d + 0.001·d up to 500 and a linear form above. d
    ''' = 50 gives 0.45·3.684 + 0.05 ≈ 1.708. At d = 500 the two forms give about 4.072 and 4.1.
    ''' Other standards return 0.
    ''' </summary>
    Protected Function GetTolerancebyPDModule(ByVal d As Double) As Double
        If Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
            If d <= 500 Then
                Return 0.45 * d ^ (1.0 / 3.0) + 0.001 * d
            Else
                Return 0.004 * d + 2.1
            End If
        ElseIf Standard = InternationalStandard.JIS_B_1603 Then
            If d <= 500 Then
                Return 0.45 * d ^ (1.0 / 3.0) + 0.001 * d
            Else
                Return 0.004 * d + 2.1
            End If
        Else
            Return 0
        End If


    End Function

    ''' <summary>
    ''' Only ANSI module splines use the ∛ formula here; JIS and all others return 0.
    ''' </summary>
    Protected Function GetTolerancebyTTModule(ByVal TT As Double) As Double

        If Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
            Return 0.45 * TT ^ (1.0 / 3.0) + 0.001 * TT
        ElseIf Standard = InternationalStandard.JIS_B_1603 Then
            Return 0

        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Recomputes and caches the addendum for each standard. DIN 5480, JIS and ANSI return the
    ''' stored user value when no class or deviation is chosen. Standards not listed, such as SAE,
    ''' always return the stored field.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property dblAddendum() As Double
        Get

            If Me.Standard = InternationalStandard.DIN_5480 Then
                If Me.Deviation = enmTolerance_Position.No_Class Then
                    Return Me.m_dblAddendum
                Else
                    m_dblAddendum = dblModule * dblAddendumCoef + dblAddendumModification
                End If
            ElseIf Me.Standard = InternationalStandard.DIN_5482 Then
                ' For DIN 5482 the addendum is half the gap between the maximum major diameter and
                ' the pitch diameter.
                m_dblAddendum = (dblMajorDiameterMax - dblPitchDiameter) / 2
            ElseIf Me.Standard = InternationalStandard.ISO_4156_1_2021 Then
                m_dblAddendum = dblAddendumCoef * dblModule
            ElseIf Me.Standard = InternationalStandard.JIS_B_1603 Then

                If Me.Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Return Me.m_dblAddendum
                Else
                    ' The module and coefficient terms are in millimetres and are converted via
                    ' Inch/25.4. The modification term is the coefficient times the module.
                    m_dblAddendum = (dblModule * dblAddendumCoef + 1.0 * dblAddModCoef * dblModule) * (Inch / 25.4)
                End If

            ElseIf Me.Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Me.Tolerance_Class = enumTolerance_Class.No_Class Then
                    Return Me.m_dblAddendum
                End If
                ' Addendum = (a + a·x) / P, scaled by Inch. With a = 0.5, x = 0 and P = 10 it is
                ' 0.05·Inch.
                m_dblAddendum = dblAddendumCoef / dblDiametralPitch + dblAddendumCoef * dblAddModCoef / dblDiametralPitch
                m_dblAddendum = m_dblAddendum * Inch
            ElseIf Me.Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Me.Tolerance_Class = enumTolerance_Class.No_Class Then
                    Return Me.m_dblAddendum
                End If
                m_dblAddendum = dblModule * dblAddendumCoef
                m_dblAddendum = m_dblAddendum * Inch / 25.4 + dblAddendumModification
            End If
            Return m_dblAddendum
        End Get
        Set(ByVal Value As Double)
            ' A value set here survives only for the standards that return the cache without a
            ' class; the other branches overwrite it on the next read.
            m_dblAddendum = Value

        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property dblChordalMeasurement() As Double
        Get
            ' Always recomputed from current geometry and the span tooth count, with the final
            ' flag True.
            Return Formulas.GetSpanMeasurements(Me.dblPitchDiameter, Me.dblMajorDiameter, Me.dblAddendum, Me.dblBaseDiameter, Me.dblPressureAngle, Me.dblDiametralPitch, Me.intNumberOfTeeth, 0, dblToothThickness, Me.dblFaceWidth, Me.intNumberOfTeethtoGageOver, True)
        End Get
        Set(ByVal Value As Double)
            m_dblChordalMeasurement = Value

        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property intNumberOfTeethtoGageOver() As Integer
        Get
            ' Auto mode, or a stored 0, computes the span count: the DIN formula for DIN
            ' 5480/5482, otherwise one based on pressure angle and tooth count.
            If Me.blnUseAutoChordal Or m_intNumberOfTeethtoGageOver = 0 Then
                If Me.Standard = InternationalStandard.DIN_5480 Or Me.Standard = InternationalStandard.DIN_5482 Then
                    Return Formulas.GetSpanNumberOfTeethDIN5480(Me.dblModule, Me.dblDINReferenceDiameter, Me.intNumberOfTeeth)
                Else
                    Return Formulas.GetSpanNumberOfTeeth(Me.dblPressureAngle, Me.intNumberOfTeeth)
                End If
            Else
                Return Me.m_intNumberOfTeethtoGageOver
            End If

        End Get
        Set(ByVal Value As Integer)
            ' Any assignment turns auto mode off. A stored 0 still makes the getter compute the
            ' count.
            m_intNumberOfTeethtoGageOver = Value
            Me.blnUseAutoChordal = False

        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property intNumberOfTeethGoNoGoSector() As Integer
        Get

            ' Sector tooth count by band: under 6 teeth → 1, under 31 → 2, under 45 → 3, under 59
            ' → 4, under 73 → 5, under 87 → 6, otherwise 7.
            Select Case Me.intNumberOfTeeth
                Case Is < 6
                    Return 1
                Case Is < 31
                    Return 2
                Case Is < 45
                    Return 3
                Case Is < 59
                    Return 4
                Case Is < 73
                    Return 5
                Case Is < 87
                    Return 6
                Case Else
                    Return 7

            End Select

        End Get
    End Property

    Public ReadOnly Property dblEffectiveVariationIntModule(ByVal my_Class As Integer) As Double
        Get
            Dim x1 As Double = GetTotalIndexVariationModule(my_Class)
            Dim x2 As Double = GetTotalProfileVariationModule(my_Class)
            Dim x3 As Double = GetLeadVariationModule(my_Class)

            ' Combines the three variations as 0.6 times their root-sum-square, then ·0.001 turns
            ' microns into millimetres. Index 20, profile 18 and lead 10 give √824 ≈ 28.71, ·0.6 ≈
            ' 17.22, which is 0.01722.
            dblEffectiveVariationIntModule = 0.6 * Math.Sqrt(x1 ^ 2 + x2 ^ 2 + x3 ^ 2) * 0.001

        End Get
    End Property

    <System.ComponentModel.Browsable(False)> Public ReadOnly Property dblFormClearance() As Double
        Get
            Dim sngClearance As Double
            ' ANSI diametral uses 0.001 × pitch diameter in inches, clamped to 0.002–0.01 and then
            ' scaled by Inch: 1.5 in gives 0.002 and 5 in gives 0.005. A zero pitch diameter gives
            ' 0. Other standards use 0.1 × module.
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Me.dblPitchDiameter = 0 Then
                    sngClearance = 0
                Else
                    sngClearance = 0.001 * Me.dblPitchDiameter / Inch
                    If sngClearance < 0.002 Then
                        sngClearance = 0.002
                    End If
                    If sngClearance > 0.01 Then
                        sngClearance = 0.01
                    End If
                    sngClearance = sngClearance * Inch
                End If
            Else
                sngClearance = dblModule * 0.1
            End If
            dblFormClearance = sngClearance
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> Public ReadOnly Property dblBasicToothThickness() As Double
        Get
            ' ANSI diametral uses half the circular pitch rounded to 4 decimals. Other standards,
            ' except DIN 5480, use π/2 × module in millimetres converted to length units: module 2
            ' gives 3.1416 mm, about 0.12368 in.
            If Me.Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                Return Math.Round(Me.dblCirclePitch / 2, 4)
            ElseIf Me.Standard = InternationalStandard.DIN_5480 Then
                Return dblDinBasicToothThickness
            Else
                Return 1.5707963267948966 * Me.dblModule * Inch / 25.4
            End If

        End Get
    End Property

    <System.ComponentModel.Browsable(False)> Public ReadOnly Property dblSpaceWidthBasic() As Double
        Get
            ' Outside gauge creation, the result is circular pitch minus tooth thickness. During
            ' gauge creation it uses the gauge widths chosen in options: both boxes average min
            ' and max, one box uses that limit, and neither uses dblGageSpaceWidth.
            If Me.Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return Me.dblCirclePitch - Me.dblToothThickness
            Else
                If objOptions.chkEXTmin = True And objOptions.chkEXTmax = True Then
                    Return Me.dblCirclePitch - (dblGageSpaceWidthmin + dblGageSpaceWidthmax) / 2.0
                ElseIf objOptions.chkEXTmin = True Then
                    Return Me.dblCirclePitch - (dblGageSpaceWidthmin)
                ElseIf objOptions.chkEXTmax = True Then
                    Return Me.dblCirclePitch - (dblGageSpaceWidthmax)
                Else
                    Return Me.dblCirclePitch - (dblGageSpaceWidth)
                End If
            End If
        End Get

    End Property

    ''' <summary>
    ''' The getter always returns twice the diametral pitch; the setter only stores m_dblStubPitch.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property dblStubPitch() As Double
        Get
            Return Me.dblDiametralPitch * 2.0
        End Get
        Set(ByVal Value As Double)
            m_dblStubPitch = Value
        End Set
    End Property

    Public ReadOnly Property GetTotalIndexVariationModule(my_Class As Integer) As Double
        Get
            Dim sngTemp As Double

            ' Value based on formulas from Draft Technical Report
            'ASME B92.2M-199X (Nonmandatory Appendix 2)
            ' Module Splines - INVOLUTE (for class 4, 5, and 6)
            ' Potential Annex 4a (Table 4-2.2 through 5.1.)

            sngTemp = Me.dblModule * Me.intNumberOfTeeth * Math.PI / 2
            Select Case my_Class
                Case 4
                    Return 2.5 * Math.Sqrt(sngTemp) + 6.3
                Case 5
                    Return 3.55 * Math.Sqrt(sngTemp) + 9.0
                Case 6
                    Return 5 * Math.Sqrt(sngTemp) + 12.5
                Case 7
                    Return 7.1 * Math.Sqrt(sngTemp) + 18.0
                Case Else
                    Return 0
            End Select
        End Get


    End Property

    Public ReadOnly Property GetTotalProfileVariationModule(my_Class As Integer) As Double
        Get
            Dim lngTemp As Double
            ' Lengths in microns
            ' Value based on formulas from Draft Technical Report
            'ASME B92.2M-199X (Nonmandatory Appendix 2)
            ' Module Splines - INVOLUTE (for class 4, 5, and 6)
            ' Potential Annex 4a (Table 4-2.2 through 5.1.)

            lngTemp = Me.dblModule + 0.0125 * Me.dblModule * Me.intNumberOfTeeth
            Select Case my_Class
                Case 4
                    Return 1.6 * lngTemp + 10
                Case 5
                    Return 2.5 * lngTemp + 16
                Case 6
                    Return 4 * lngTemp + 25.0
                Case 7
                    Return 6.3 * lngTemp + 40.0
                Case Else
                    Return 0
            End Select
        End Get


    End Property

    <System.ComponentModel.Browsable(False)> Protected ReadOnly Property dblHs() As Double
        Get
            ' Multiple of the module chosen by pressure-angle band: 0.6 up to 30.01°, 0.55 up to
            ' 37.51°, otherwise 0.5. Module 2 at 37.5° gives 1.1. In the first band an intFit
            ' outside the three fits leaves the result at the default 0.
            Select Case Me.dblPressureAngle
                Case Is <= 30.01
                    Select Case Me.intFit
                        Case JIS_B_1603_Fit.Root_Side_Fit
                            Return 0.6 * Me.dblModule
                        Case JIS_B_1603_Fit.Major_Diameter_Fit
                            Return 0.6 * Me.dblModule
                        Case JIS_B_1603_Fit.FlatRoot_Side_Fit
                            Return 0.6 * Me.dblModule
                    End Select
                Case Is <= 37.51
                    Return 0.55 * Me.dblModule
                Case Else
                    Return 0.5 * Me.dblModule

            End Select
        End Get

    End Property

    <System.ComponentModel.Browsable(False)> Public ReadOnly Property dblCenterDistance(ByVal Index As Short) As Double
        Get
            ' Returns 0 for every index.
            Return 0
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> Public Property dblDiametralPitch() As Double
        Get
            ' DIN 5482 overwrites the stored pitch with a fixed value chosen by tooth-count band
            ' on every read, so for that standard the setter's value does not last.
            If Standard = InternationalStandard.DIN_5482 Then
                Select Case Me.intNumberOfTeeth

                    Case Is <= 14
                        m_dblDiametralPitch = 15.874999999999998
                    Case Is <= 18
                        m_dblDiametralPitch = 14.514285714285714
                    Case Is <= 21
                        m_dblDiametralPitch = 13.368421052631579
                    Case Is <= 28
                        m_dblDiametralPitch = 12.7
                    Case Is <= 36
                        m_dblDiametralPitch = 12.095238095238095
                    Case Is <= 44
                        m_dblDiametralPitch = 11.288888888888888
                    Case Else
                        m_dblDiametralPitch = 99
                End Select
            End If
            Return m_dblDiametralPitch
        End Get
        Set(ByVal Value As Double)
            ' Non-positive pitches are rejected. A pitch that is accepted also refreshes
            ' m_dblStubPitch using the cached addendum coefficient, which was last set by a read
            ' of dblAddendumCoef.
            If Value > 0 Then
                m_dblDiametralPitch = Value
                m_dblStubPitch = m_dblDiametralPitch / m_dblAddendumCoef
            End If

        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property dblCirclePitch() As Double
        Get
            ' Circular pitch = π / P scaled by Inch: P = 10 gives 0.31416 in.
            Return Math.PI / Me.dblDiametralPitch * Inch
        End Get
        Set(ByVal Value As Double)
            Me.dblDiametralPitch = Math.PI / Value * Inch
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property dblModule() As Double
        Get
            Dim shtWarningIndex As Short = 30
            If Me.Standard = InternationalStandard.DIN_5480 Then
                ' For DIN 5480 the module is rounded to 4 decimals and converted to Single, so it
                ' compares exactly with the listed Single literals. P = 12.7 gives module 2.0 and
                ' clears warning slot 30; P = 10 gives 2.54 and sets the warning. Each read
                ' rewrites that slot.
                Dim sngRoundedModule = CSng(System.Math.Round(25.4 / Me.dblDiametralPitch, 4))
                Select Case sngRoundedModule
                    Case 0.5F, 0.6F, 0.75F, 0.8F, 1.0F, 1.25F, 1.5F, 1.75F, 2.0F, 2.5F, 3.0F, 4.0F, 5.0F, 6.0F, 8.0F, 10.0F
                        strWarnings(shtWarningIndex) = ""
                    Case Else
                        strWarnings(shtWarningIndex) = "The Module is not a standard increment."
                        Exit Select
                End Select
            Else
                strWarnings(shtWarningIndex) = ""
            End If

            ' Module = 25.4 / P, in millimetres, whatever length unit is in use.
            Return 25.4 / Me.dblDiametralPitch
        End Get
    End Property

    Public Function strMaxSplineChamfer() As String
        If Me.Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
            If Me.Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                ' Given only for ANSI flat-root major-diameter fit: (0.14/P + 0.006)·Inch, so P =
                ' 10 gives "0.0200" plus units. Every other case returns "N/A".
                Return Format((0.14 / Me.dblDiametralPitch + 0.006) * Inch, "0.0000") + LengthUnits
            End If
        End If
        Return "N/A"
    End Function
    Public Function strMinSplineChamfer() As String
        If Me.Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
            If Me.Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                ' (0.1/P + 0.002)·Inch with a leading "/", so P = 10 gives "/0.0120". Other cases
                ' return an empty string, so appending it to the max string adds nothing.
                Return "/" + Format((0.1 / Me.dblDiametralPitch + 0.002) * Inch, "0.0000") + LengthUnits
            End If
        End If
        Return ""
    End Function
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property dblSpaceWidthActual() As Double
        Get
            ' Circular pitch minus the maximum actual tooth thickness.
            Return Me.dblCirclePitch - Me.dblMaxActualToothThickness
        End Get
    End Property

End Class
