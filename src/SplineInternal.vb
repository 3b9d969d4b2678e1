' Models an internal spline as a property-grid component: it holds dimension and tolerance fields,
' exposes them as ordered, categorized grid properties, and draws the teeth and mating geometry.
' Changing Standard drives much of the rest. It resets fit and coefficient fields, then sets
' Units, whose setter calls SwitchUnits to rescale stored lengths by 25.4 or its inverse. Several
' getters (Standard, Root_and_Fit, Units) write fields as they read, so reading them can change
' state. Drawing starts in DrawInternalSpline, which calls DrawInternalSplineTeeth to trace every
' tooth from the cached profile in myDB, then adds hub, pitch line and over-pin graphics according
' to the mated part.
Imports System.Math

<Serializable(), System.ComponentModel.TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))> _
Partial Public Class SplineInternal
    Inherits SplineInherit

    Dim m_blnFlipBackLash(0) As Boolean
    Dim m_dblChordalMeasurement As Double

    Dim m_strManufacturingMethod As ManufacturingMethod = ManufacturingMethod.Broaching

    Dim m_dblFilletRadius As Double = 0.03

    ''' <summary>
    ''' Assigning the integer 5 to a String stores the text "5" by implicit conversion.
    ''' </summary>
    Dim m_strClass As String = 5
    Dim m_intClass As Short = 5
    ''' <summary>
    ''' Scaled by the Inch factor at construction, so the default blank size follows the unit scale
    ''' in force when the object is created.
    ''' </summary>
    Dim m_dblBlankDiameter As Double = 3 * Inch

    Dim m_dblMinActualSpaceWidth As Double
    Dim m_dblMaxActualSpaceWidth As Double
    Dim m_dblMaxEffectiveSpaceWidth As Double
    Dim m_dblMinEffectiveSpaceWidth As Double
    Dim m_dblMinorDiameterMin As Double
    Dim m_dblMinorDiameterMax As Double
    Dim m_dblMajorDiameterMax As Double
    Dim m_dblMajorDiameterMin As Double
    Dim m_dblAddendum As Double = 0.06
    Dim m_dblDedendum As Double = 0.1
    Public Annotation As New AnnotationSplineInternal

    Dim m_dblRPM(0) As Double
    Dim m_intNumberOfTeethtoGageOver As Short
    Dim m_intDINTolerancePosition As Integer = 7
    Dim m_intDINToleranceGrade As Integer = 8
    ''' <summary>
    ''' Fields marked NonSerialized are skipped by binary serialization, and their initializers do
    ''' not run on deserialization, so a restored object has m_blnUseAutoChordal False and
    ''' Planet_Mode at its type's default until set again.
    ''' </summary>
    <NonSerialized()> Dim m_colRevolveEntities As Collection
    <NonSerialized()> Dim m_blnUseAutoChordal As Boolean = True

    ''' <summary>
    ''' Indexed slots shared by the properties below: m_intStream(2) holds the Recalculate flag and
    ''' m_strStream2 the notes text.
    ''' </summary>
    Dim m_intStream() As Integer = New Integer() {7, 0, 0, 0, 0, 0, 0, 5, 0, 0}
    Dim m_dblStream(9) As Double
    Dim m_strStream0, m_strStream1, m_strStream2, m_strStream3, m_strStream4, m_strStream5, m_strStream6, m_strStream7, m_strStream8, m_strStream9 As String
    <NonSerialized()> Dim Planet_Mode As Options.PlanetMode = Options.PlanetMode.None
    Public Sub New(ByVal Name As String)
        strName = Name
        m_dblStream(0) = 1
    End Sub
    <System.ComponentModel.Browsable(False)> _
    Public Property strNotes() As String
        Get
            ' In Visual Basic a String compares equal to Nothing when empty too, so clearing the
            ' notes makes the next read return the prompt text again.
            If m_strStream2 = Nothing Then
                m_strStream2 = "Shift-Enter for next line"
            End If
            Return m_strStream2
        End Get
        Set(ByVal Value As String)
            m_strStream2 = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property Recalculate() As Boolean
        Get
            ' The flag is stored as an integer; Nothing compares as 0, so 0 reads as False and any
            ' other value as True.
            If m_intStream(2) = Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' A Boolean equals Nothing only when False, so False stores 0 and True stores 1.
            If Value = Nothing Then
                m_intStream(2) = Nothing
            Else
                m_intStream(2) = 1
            End If
        End Set
    End Property
    ''' <summary>
    ''' Draws the full internal spline: teeth first, then for a bore mate the hub and pitch lines
    ''' sized by the mated part, otherwise a plain cylinder, and finally the optional over-pin
    ''' circles.
    ''' </summary>
    Public Sub DrawInternalSpline(ByVal myAP As AssyPosition, ByVal objPAP As AssyPosition, ByVal SI As SplineInternal, ByVal G As Graphics, ByVal myPen As Pen, ByVal myCX As Single, ByVal myCY As Single, ByVal myCZ As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal myTabIndex As Short, ByVal ci As Single)
        Dim sc(5), sb(3) As Single
        ' Dash patterns alternate dash and gap lengths in pen widths; sc is used for the pitch
        ' line pen and sb for the base line pen.
        sc(0) = 2 : sc(1) = 4 : sc(2) = 15 : sc(3) = 4 : sc(4) = 2 : sc(5) = 4
        sb(0) = 8 : sb(1) = 4 : sb(2) = 2 : sb(3) = 4
        Dim p0 As New Pen(Color.Black, objOptions.Line_Weight.GetHashCode / G.DpiX)
        Dim p1 As New Pen(Color.Red, 1 / G.DpiX)
        Dim p3 As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
        p3.DashPattern = sc
        Dim p4 As New Pen(Color.FromArgb(objOptions.Style.Color_Base_Line_Intensity.GetHashCode, objOptions.Style.Color_Base_Line), 1 / G.DpiX)
        p4.DashPattern = sb
        DrawInternalSplineTeeth(myAP, objPAP, SI, G, myPen, myCX, myCY, myCZ, sngEW, sngNS, myTabIndex, ci)
        Dim dblHubLength, dblTranslateY As Double
        Dim dblPitchAngle As Double = 0
        ' With no parent assembly position, only the spline's own cylinder is drawn about Z.
        If objPAP Is Nothing Then
            DrawRoutines.DrawIntSplineCyclinder3d(G, SI, myAP, p0, p0, "Z", sngEW, sngNS, ci)
        Else
            If myAP.intMateType = MateType.Bore Then
                Dim matedComponent As Object = objPAP.objComponent
                ' Spline-to-spline mates need no hub offset, so both hub length and translation
                ' are 0.
                If TypeOf matedComponent Is SplineExternal Or TypeOf matedComponent Is SplineInternal Then
                    dblHubLength = 0
                    dblTranslateY = 0
                Else

                    ' Only the bevel branch and the general branch set hub values; worm gear set
                    ' and planet carrier mates keep both at 0.
                    If TypeOf matedComponent Is Bevel Then
                        Dim AP As Bevel
                        AP = matedComponent
                        ' A bevel's hub spans half the distance from its face to its mounting
                        ' point and is shifted back by that much; mounting distance 3 and
                        ' apex-to-face 2 give hub 0.5 and translation -0.5.
                        dblHubLength = (AP.dblMountingDistance - AP.dblApexToFace) / 2
                        dblTranslateY = -(dblHubLength)
                    ElseIf TypeOf matedComponent Is WormGearSet Then

                    ElseIf TypeOf matedComponent Is PlanetCarrier Then

                    Else
                        ' Other parts are reached by late binding, so they must expose
                        ' dblHubProjectionSide, dblFaceWidth and inch; dividing by the part's Inch
                        ' and multiplying by this spline's moves lengths into this scale, e.g.
                        ' side 0.5, face 1, part Inch 1 and SI.Inch 25.4 give 25.4.
                        dblHubLength = (matedComponent.dblHubProjectionSide(1) + (matedComponent.dblFaceWidth / 2)) / matedComponent.inch * SI.Inch
                        dblTranslateY = -(matedComponent.dblHubProjectionSide(2) + (matedComponent.dblFaceWidth / 2)) / matedComponent.Inch * SI.Inch
                    End If
                    If Not TypeOf matedComponent Is PlanetCarrier Then
                        ' The mated part's bore is overwritten with this spline's minor diameter
                        ' in the part's scale; 50 with SI.Inch 25.4 and part inch 1 becomes about
                        ' 1.9685. Planet carriers are left untouched.
                        matedComponent.dblbore = SI.dblMinorDiameter / SI.Inch * matedComponent.inch
                    End If
                End If

                ' SAE splines draw pitch lines at the nominal SAE diameter, others at the pitch
                ' diameter; dblPitchAngle is 0 here, so sngEW passes unchanged, while centre
                ' coordinates are divided by SI.Inch.
                If SI.Standard = SplineInherit.InternationalStandard.SAE Then
                    DrawRoutines.DrawPitchLines(G, p0, SI.dblDiameterNominalSAE, dblHubLength, dblTranslateY, sngEW - dblPitchAngle, sngNS, myCX / SI.Inch, myCY / SI.Inch, myCZ, 0, HelixDirection.Right_Hand, SI.intNumberOfTeeth, myAP.sngMateCompensateAngle, True, False, ci / SI.Inch)
                Else
                    DrawRoutines.DrawPitchLines(G, p0, SI.dblPitchDiameter, dblHubLength, dblTranslateY, sngEW - dblPitchAngle, sngNS, myCX / SI.Inch, myCY / SI.Inch, myCZ, 0, HelixDirection.Right_Hand, SI.intNumberOfTeeth, myAP.sngMateCompensateAngle, True, False, ci / SI.Inch)
                End If

            Else
                DrawRoutines.DrawIntSplineCyclinder3d(G, SI, myAP, p0, p0, "Z", sngEW, sngNS, ci)
            End If
        End If

        If objOptions.Show_Over_Under_Pins_Splines = True Then
            With SI
                ' The over-pin measurement is drawn as an ellipse of pin diameter plus a tiny
                ' circle at that measurement, both turned half a tooth pitch from the mate angle;
                ' with 20 teeth the offset is PI/20, about 0.157 rad.
                Dim dblMOverPin As Double = Tolerance.GetOverPinMeasurement(.dblPressureAngle, .intNumberOfTeeth, .dblPitchDiameter, .dblPinDiameter, .dblToothThickness, .dblNormalPitch, .dblPressureAngle, 0, .dblCirclePitch, True, True, 0)
                Dim points() As PointF = Nothing
                DrawRoutines.DrawEllipse3dRev2(G, p1, .dblPinDiameter, dblMOverPin, 0, 0, 0, 0, myAP.dblSpurShaftAngle, myCX, myCY, -myCZ, myAP.sngMateCompensateAngle + PI / .intNumberOfTeeth, sngEW, sngNS, 60, ci / .Inch, 1 / 4, points)
                DrawRoutines.DrawCircle3dRev2(G, p1, 1 / 500, dblMOverPin, 0, 0, 0, 0, myCX, myCY, myCZ, myAP.sngMateCompensateAngle + PI / .intNumberOfTeeth, sngEW, sngNS, 6, ci / .Inch, 1 / 4, points)
            End With
        End If

        ' Each draw call creates its own four pens, so all are disposed here.
        p0.Dispose() : p1.Dispose() : p3.Dispose() : p4.Dispose()
    End Sub
    ''' <summary>
    ''' Each tooth is the cached profile rotated into place and drawn as a polyline. Neighbouring
    ''' teeth are joined by arcs, a final arc closes the ring between first and last teeth, and
    ''' pitch and base circles are added.
    ''' </summary>
    Public Sub DrawInternalSplineTeeth(ByVal myAP As AssyPosition, ByVal objPAP As AssyPosition, ByVal SI As SplineInternal, ByVal G As Graphics, ByVal myPen As Pen, ByVal myCX As Single, ByVal myCY As Single, ByVal myCZ As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal myTabIndex As Short, ByVal ci As Single)
        Dim sc(5), sb(3) As Single
        Dim CPDShaft As Integer = 0
        sc(0) = 2 : sc(1) = 4 : sc(2) = 15 : sc(3) = 4 : sc(4) = 2 : sc(5) = 4
        sb(0) = 8 : sb(1) = 4 : sb(2) = 2 : sb(3) = 4
        Dim p0 As New Pen(Color.Black, objOptions.Line_Weight.GetHashCode / G.DpiX)
        Dim p1 As New Pen(Color.Red, 1 / G.DpiX)

        Dim p3 As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
        p3.DashPattern = sc
        Dim p4 As New Pen(Color.FromArgb(objOptions.Style.Color_Base_Line_Intensity.GetHashCode, objOptions.Style.Color_Base_Line), 1 / G.DpiX)
        p4.DashPattern = sb
        ' myDB(True) supplies the profile as a flat array of alternating x and y values; when it
        ' is Nothing the whole model is recalculated first so the profile exists.
        If SI.myDB(True) Is Nothing Then RecalculateALL()
        Dim pData() As Double = SI.myDB(True)
        ' Pts starts empty and gets one AddPoint call per x,y pair; its final length fixes how
        ' many profile points each tooth uses below.
        Dim Pts(-1) As PointF
        Dim pc As Short
        pc += 1
        Dim dblPtOnLine As Single
        Dim dblToothA, dblToothB, dblToothEndA, dblToothEndB As Single
        Dim sngLineStartEndPoint1X, sngLineEndPoint2Y As Single
        Dim sngEndPoint1, sngEndpoint2 As Single
        Dim sngPrevEndX, sngPrevEndY As Single
        For i As Integer = 0 To SI.myDB(True).Length - 1 Step 2
            AddPoint(Pts, pData(i), pData(i + 1), ci)
        Next i
        Dim dblPitchAngle, dblHubLength, dblTranslateY As Double
        Dim myObj As Object
        dblPitchAngle = 0
        ' For bore mates the centre follows the mated part. A bevel sets the pitch angle and the Z
        ' position, a worm gear set gives X, negated Y and Z, and any other part gives only Z.
        ' Shaft mates and unmated splines keep the passed centre.
        If myAP.intMateType = MateType.Bore Then
            If Not objPAP Is Nothing Then
                myObj = objPAP.objComponent
                If TypeOf myObj Is Bevel Then
                    Dim BV As Bevel = myObj
                    dblPitchAngle = objPAP.dblSumofPitchAngles
                    ' Z lies past the apex-to-face distance by half the remaining mounting span;
                    ' apex-to-face 2 and mounting distance 3 give 2.5.
                    myCZ = BV.dblApexToFace + ((BV.dblMountingDistance - BV.dblApexToFace) / 2)
                ElseIf TypeOf myObj Is WormGearSet Then
                    Dim w As WormGearSet = CType(myObj, WormGearSet)
                    dblHubLength = w.dblWormLength / 2
                    dblTranslateY = -dblHubLength
                    myCX = objPAP.dblX
                    myCY = -objPAP.dblY
                    myCZ = objPAP.dblZ
                Else
                    myCZ = objPAP.dblZ
                End If
            End If

        ElseIf myAP.intMateType = MateType.Shaft Then

        End If
        For cn As Integer = 0 To SI.intNumberOfTeeth - 1
            ' SAE teeth start at angle 0, others half a tooth later; with 20 teeth, tooth 0 sits
            ' at 0 for SAE and at PI/20 otherwise, and each following tooth adds 2*PI/20.
            If SI.Standard = SplineInherit.InternationalStandard.SAE Then
                dblPtOnLine = (cn / SI.intNumberOfTeeth * PI * 2)
            Else
                dblPtOnLine = ((cn + 1 / 2) / SI.intNumberOfTeeth * PI * 2)
            End If
            dblPtOnLine += myAP.sngMateCompensateAngle
            Dim intUB As Short = Pts.Length - 1
            ' intUB*2 is the x index of the last pair, so the loop visits every profile point
            ' once, with i and i+1 as its x and y.
            For i As Integer = 0 To intUB * 2 Step 2
                ' These two lines rotate the profile point by the negative of the tooth angle,
                ' turning it clockwise in the profile plane.
                Dim x1 As Double = pData(i) * Cos(dblPtOnLine) + pData((i + 1)) * Sin(dblPtOnLine)
                Dim y1 As Double = -(pData(i) * Sin(dblPtOnLine) - pData((i + 1)) * Cos(dblPtOnLine))
                ' The first point of the first tooth and the last point of the last tooth are kept
                ' for the closing arc.
                If cn = 0 And i = 0 Then
                    dblToothA = x1
                    dblToothB = y1
                End If
                If cn = SI.intNumberOfTeeth - 1 And i = intUB * 2 Then
                    dblToothEndA = x1
                    dblToothEndB = y1
                End If
                ' Each tooth's first point, and through sngEndPoint1 and sngEndpoint2 its last
                ' point, are kept in profile coordinates before the centre offset, for the arcs
                ' joining teeth.
                If i = 0 Then
                    sngLineStartEndPoint1X = x1
                    sngLineEndPoint2Y = y1
                End If
                sngEndPoint1 = x1
                sngEndpoint2 = y1
                ' Only now is the point offset to the centre, scaled by ci, turned by the view
                ' angles and divided by SI.Inch for drawing.
                x1 = (x1 + myCX) * ci
                y1 = (y1 + myCY) * ci
                Dim pX, pY, pZ As Single : pX = x1 : pY = y1 : pZ = myCZ * ci
                RotatePoint3d(pX, pY, pZ, sngEW, sngNS, 1)

                y1 = pY : x1 = pX
                ' i is even, so i / 2 is an exact whole index into Pts.
                Pts(i / 2).X = x1 / SI.Inch
                Pts(i / 2).Y = y1 / SI.Inch
            Next i
            Dim intSegments As Integer = UBound(Pts, 1)
            ' DrawCurve with offset 0, UBound segments and tension 0 joins all points with
            ' straight segments.
            G.DrawCurve(p0, Pts, CPDShaft, intSegments, 0)
            ' From the second tooth on, an arc joins this tooth's first point to the previous
            ' tooth's last point; the centre, view angles and scale are passed to the arc routine
            ' separately.
            If cn <> 0 Then DrawArc3dByCSE(G, p0, "Z", sngLineStartEndPoint1X, sngLineEndPoint2Y, sngPrevEndX, sngPrevEndY, 0, 0, myCX, myCY, myCZ, sngEW - dblPitchAngle, sngNS, 0, 5, ci / SI.Inch, 1)
            sngPrevEndX = sngEndPoint1
            sngPrevEndY = sngEndpoint2
        Next

        ' Pitch and base circles are drawn only while blnMouseDownSmoothing is False.
        If Not blnMouseDownSmoothing Then
            DrawCircle3d(G, p3, SI.dblPitchDiameter, myCX, myCY, myCZ, 0, sngEW - dblPitchAngle, sngNS, 60, ci / SI.Inch, 1 / 4, False, 0)
            DrawCircle3d(G, p4, SI.dblBaseDiameter, myCX, myCY, myCZ, 0, sngEW - dblPitchAngle, sngNS, 60, ci / SI.Inch, 1 / 4, False, 0)
        End If

        ' Closes the outline with the arc from the first tooth's start to the last tooth's end.
        DrawArc3dByCSE(G, p0, "Z", dblToothA, dblToothB, dblToothEndA, dblToothEndB, 0, 0, myCX, myCY, myCZ, sngEW - dblPitchAngle, sngNS, 0, 5, ci / SI.Inch, 1)
        p0.Dispose() : p1.Dispose() : p3.Dispose() : p4.Dispose()
    End Sub
    ''' <summary>
    ''' Acts only when Value matches what Units now reports. A request that Units overrides for the
    ''' current standard converts nothing, as when Units is set to metric on an SAE spline.
    ''' </summary>
    Public Sub SwitchUnits(ByVal Value As ciUnits)
        If Value = Units Then
            Dim ConvFactor As Single
            ' The factor comes from the current Inch scale: at 1, lengths are divided by 25.4,
            ' otherwise multiplied by it; a face width of 25.4 becomes 1 when Inch is 1. The
            ' factor is held as Single.
            If Inch = 1 Then
                ConvFactor = 1 / 25.4
            Else
                ConvFactor = 25.4
            End If
            With Me
                .dblFaceWidth *= ConvFactor
                ' DIN 5480, JIS, ANSI module and SAE splines convert only face width and blank
                ' diameter; every other standard also converts the space widths, diameter limits,
                ' addendum and dedendum.
                If .Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                ElseIf .Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then

                ElseIf .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then

                ElseIf .Standard = SplineInherit.InternationalStandard.SAE Then

                Else
                    .dblMaxActualSpaceWidth *= ConvFactor
                    .dblMaxEffectiveSpaceWidth *= ConvFactor
                    .dblMinActualSpaceWidth *= ConvFactor
                    .dblMinEffectiveSpaceWidth *= ConvFactor
                    .dblMinorDiameterMax *= ConvFactor
                    .dblMinorDiameterMin *= ConvFactor
                    .dblMajorDiameterMax *= ConvFactor
                    .dblMajorDiameterMin *= ConvFactor
                    .dblAddendum *= ConvFactor
                    .dblDedendum *= ConvFactor
                End If
                .dblBlankDiameter *= ConvFactor
            End With
        End If
    End Sub
#Region " Properties "
    <System.ComponentModel.Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(500)> _
    <System.ComponentModel.Description("Defines the international standard for the component.")> _
    Public Property Standard() As SplineInherit.InternationalStandard
        Get
            ' Each read rewrites the text at index 60 of the default indexer: the DIN 5482 notice
            ' for that standard, an empty string for any other.
            Dim intPropOrder As Short = 60
            If m_strStandard = SplineInherit.InternationalStandard.DIN_5482 Then
                Me(intPropOrder) = "Internal and external spline profiles according to DIN 5482 apply only to orders for replacements. For new designs, spline systems DIN 5480 should be used."
            Else
                Me(intPropOrder) = ""
            End If
            Return m_strStandard
        End Get
        Set(ByVal Value As SplineInherit.InternationalStandard)
            ' Entering DIN 5480 from another standard: if the current module and tooth count fail
            ' the DIN check, pitch and tooth count reset to 12.7 and 16. The addendum modification
            ' coefficient then ends at -0.45 for this class.
            If Not m_strStandard = SplineInherit.InternationalStandard.DIN_5480 And Value = SplineInherit.InternationalStandard.DIN_5480 Then
                If Formulas.blnDINTeethCheck(dblModule, intNumberOfTeeth) = False Then
                    dblDiametralPitch = 12.7
                    intNumberOfTeeth = 16

                    m_dblAddModCoef = -0.2
                End If
                If TypeOf Me Is SplineInternal Then
                    m_dblAddModCoef = -0.45
                Else
                    m_dblAddModCoef = 0.45
                End If
            ElseIf Not m_strStandard = SplineInherit.InternationalStandard.SAE And Value = SplineInherit.InternationalStandard.SAE Then
                ' Entering SAE from another standard sets the fit to 11 and its name.
                Me.m_intFit = 11
                m_strFit = SplineInherit.RootAndFit.SAE_To_Slide_No_Load.ToString
            Else
                ' Reselecting the current standard, or moving to any standard that is neither a
                ' newly chosen DIN 5480 nor SAE, zeroes the addendum modification coefficient.
                m_dblAddModCoef = 0
            End If
            ' The standard is stored before the unit check because the Units getter and setter
            ' both read Standard. The test reads the stored units field, which still holds the
            ' previous units, so conversion runs when they differ.
            m_strStandard = Value
            ' Metric-based standards switch the units to metric and SAE switches them to inches,
            ' and the Units setter rescales lengths through SwitchUnits. Other standards keep
            ' their units.
            If Value = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Or Value = SplineInherit.InternationalStandard.ISO_4156_1_2021 Or Value = SplineInherit.InternationalStandard.DIN_5480 Or Value = SplineInherit.InternationalStandard.DIN_5482 Or Value = SplineInherit.InternationalStandard.JIS_B_1603 Then
                If m_intUnits = ciUnits.Inches Then
                    Units = ciUnits.Metric
                End If
            ElseIf Value = SplineInherit.InternationalStandard.SAE Then
                If m_intUnits = ciUnits.Metric Then
                    Units = ciUnits.Inches
                End If
            End If
        End Set
    End Property
    <System.ComponentModel.Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(501)> _
    <System.ComponentModel.Description("Defines the root and fit for the component.")> _
    Public Property Root_and_Fit() As SplineInherit.RootAndFit
        Get
            ' DIN 5480 reports fit 2 only if stored, otherwise flat root side fit, and DIN 5482
            ' always flat root side fit; neither writes the field. SAE turns stored fits 0 to 2
            ' into 11, ISO 4156 turns 2 into 0, and others turn 10 to 12 into 1, writing the
            ' field.
            If Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                If m_intFit = 2 Then
                    Return m_intFit
                Else
                    Return SplineInherit.RootAndFit.Flat_Root_Side_Fit
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                Return SplineInherit.RootAndFit.Flat_Root_Side_Fit
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
                If m_intFit = 0 Or m_intFit = 2 Or m_intFit = 1 Then
                    m_intFit = 11
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                If m_intFit = 2 Then
                    m_intFit = 0
                    ' Assigning 0 to the string field stores the text "0".
                    m_strFit = 0
                End If
            Else
                If m_intFit = 10 Or m_intFit = 11 Or m_intFit = 12 Then
                    m_intFit = 1
                End If
            End If
            Return m_intFit
        End Get
        Set(ByVal Value As SplineInherit.RootAndFit)
            ' Both fit fields take the value, the string one through implicit conversion.
            m_strFit = Value
            m_intFit = Value
        End Set
    End Property
    <System.ComponentModel.Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(502)> _
    <System.ComponentModel.Description("Sets the manufacturing method for the component.")> _
    Public Property Manufacturing_Method_DIN() As ManufacturingMethod
        Get
            Return m_strManufacturingMethod
        End Get
        Set(ByVal Value As ManufacturingMethod)
            ' Changes are ignored while blnLocked is set.
            If Not blnLocked Then
                m_strManufacturingMethod = Value
            End If
        End Set
    End Property
    <System.ComponentModel.Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(503)> _
    <System.ComponentModel.Description("")> _
    ReadOnly Property Designation() As String
        Get
            Dim s As String
            ' DIN 5480 joins reference diameter, module, pressure angle, tooth count, and grade
            ' with deviation, separated by x, with an A after N for a flat root major diameter
            ' fit; decimals are shown to at most three places.
            If Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                s = "DIN 5480-N"
                If Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Major_Diameter_Fit Then s &= "A"

                Return s & Format$(dblDINReferenceDiameter, "#.###") & "x" & Format$(dblModule, "#.###") & "x" & Format$(dblPressureAngle, "#.###") & "x" & _
                intNumberOfTeeth.ToString & "x" & Tolerance_Grade.ToString & Deviation.ToString
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                ' DIN 5482 uses the minimum major and minor diameters in their default string
                ' form.
                Return "A " & dblMajorDiameterMin.ToString & "x" & dblMinorDiameterMin.ToString & " DIN 5482"
            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' ANSI designations follow INT with tooth count and Z, pitch and pressure angle. R
                ' marks fillet root side fit, P any other fit, then the last character of the
                ' tolerance class name and H. The inch form shows diametral over stub pitch, the
                ' metric form the module with m.
                s = "INT " & intNumberOfTeeth.ToString & "Z x " & Format$(dblNormalPitch, "##.###") & "/" & Format$(dblStubPitch, "##.###") & " x " & Format$(dblPressureAngle, "##.###")
                If Root_and_Fit = SplineInherit.RootAndFit.Fillet_Root_Side_Fit Then
                    s &= "R x "
                Else
                    s &= "P x "
                End If
                s &= Right(Me.Tolerance_Class.ToString, 1) & "H ANSI B92.1-1996"
                Return s

            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                s = "INT " & intNumberOfTeeth.ToString & "Z x " & Format$(dblModule, "##.###") & "m x " & Format$(dblPressureAngle, "##.###")
                If Root_and_Fit = SplineInherit.RootAndFit.Fillet_Root_Side_Fit Then
                    s &= "R x "
                Else
                    s &= "P x "
                End If
                s &= Right(Me.Tolerance_Class.ToString, 1) & "H ANSI B92.2M-1980"
                Return s
            Else
                ' Every other standard, SAE, ISO and JIS included, shows N/A.
                Return "N/A"
            End If
        End Get
    End Property
    <System.ComponentModel.Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(504)> _
    <System.ComponentModel.Description("Addendum Coefficient is a constant that is divided by the diametral pitch to determine the length of the addendum before any modification.")> _
    Public ReadOnly Property Coefficient_Addendum() As String
        Get
            ' DIN 5482 and SAE splines show n/a for all three coefficient properties; other
            ' standards show the stored coefficient formatted to fixed decimals.
            If Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                Return "n/a"
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format$(dblAddendumCoef, "0.00000")
            End If
        End Get
    End Property
    <System.ComponentModel.Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(505)> _
    <System.ComponentModel.Description("Dedendum Coefficient is a constant that is divided by the diametral pitch to determine the length of the dedendum before any modification.")> _
    Public ReadOnly Property Coefficient_Dedendum() As String
        Get
            If Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                Return "n/a"
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
                Return "n/a"
            Else
                ' Dedendum is shown to four decimals, where the addendum and fillet coefficients
                ' use five.
                Return Format$(dblDedendumCoef, "0.0000")
            End If
        End Get
    End Property
    <System.ComponentModel.Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(506)> _
    <System.ComponentModel.Description("Fillet Coefficient is a constant that is divided by the diametral pitch to determine the radius of the hob tip that creates gear tooth root.")> _
    Public ReadOnly Property Coefficient_Fillet() As String
        Get
            If Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                Return "n/a"
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format$(dblFilletCoef, "0.00000")
            End If
        End Get
    End Property
    <System.ComponentModel.Category("b Part Modeling")> _
    <System.ComponentModel.Description("Sets the units for the component, select inches or mm.")> _
    Public Overrides Property Units() As ciUnits
        Get
            ' Every read forces the stored units to the standard's system: SAE to inches, the DIN,
            ' ISO, JIS and ANSI module standards to metric. ANSI diametral keeps whatever is
            ' stored.
            If Standard = SplineInherit.InternationalStandard.SAE Then
                m_intUnits = ciUnits.Inches
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                m_intUnits = ciUnits.Metric
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                m_intUnits = ciUnits.Metric
            ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                m_intUnits = ciUnits.Metric
            ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                m_intUnits = ciUnits.Metric
            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                m_intUnits = ciUnits.Metric
            End If
            Return m_intUnits
        End Get
        Set(ByVal Value As ciUnits)
            If blnLocked = False Then
                ' Unit changes are ignored while locked, and either DIN standard takes no change to
                ' inches. Conversion runs only when the value actually changes.
                If (Not Standard = SplineInherit.InternationalStandard.DIN_5480 And Not Standard = SplineInherit.InternationalStandard.DIN_5482) Or Value = ciUnits.Metric Then
                    If Not Value = m_intUnits Then
                        ' The field is set before SwitchUnits so its check against Units sees the
                        ' new value; if the getter forces the other system, as with metric on an
                        ' SAE spline, no length is converted and the getter restores inches in the
                        ' field.
                        m_intUnits = Value
                        SwitchUnits(m_intUnits)
                    End If
                End If
            End If
        End Set
    End Property
    <System.ComponentModel.Category("c Pitch")> _
    <OrderedPropertyGrid.PropertyOrder(510)> _
    <System.ComponentModel.Description("Diametral Pitch is used in imperial system gears.")> _
    Public Property Pitch_Diametral() As String
        Get
            If Standard = SplineInherit.InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format$(m_dblDiametralPitch, strDecimals & "00")
            End If
        End Get
        Set(ByVal Value As String)
            If blnLocked = False Then
                Dim value2 As Double
                Dim blnFound As Boolean
                Try
                    ' ExtractSimpleValue reports through blnFound whether a number was read;
                    ' unparsed text leaves every field unchanged. Any exception raised while
                    ' storing is shown in a message box instead of propagating.
                    ExtractSimpleValue(Value, value2, 4, blnFound)
                    If blnFound = True Then
                        dblDiametralPitch = value2
                        ' Stub pitch is kept at twice the diametral pitch, 12 giving 24, and the
                        ' new pitch is passed on through SetAllMateDPs.
                        dblStubPitch = dblDiametralPitch * 2
                        SetAllMateDPs()
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        End Set
    End Property
    <System.ComponentModel.Category("c Pitch")> _
    <OrderedPropertyGrid.PropertyOrder(511)> _
    <System.ComponentModel.Description("Stub Diametral Pitch is used with Old American Standard.")> _
    Public Property Pitch_Diametral_Stub() As String
        Get
            If Standard = SplineInherit.InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format$(dblStubPitch, "0.0000")
            End If
        End Get
        Set(ByVal Value As String)
            If blnLocked = False Then
            Try
                Dim value2 As Double
                Dim blnFound As Boolean
                ExtractSimpleValue(Value, value2, 4, blnFound)
                If blnFound = True Then
                    ' The addendum coefficient is diametral over stub pitch, 12 over 24 giving
                    ' 0.5; a stub pitch of 0 gives an infinite coefficient, since Double division
                    ' raises no error.
                    m_dblAddendumCoef = dblDiametralPitch / value2
                    m_dblStubPitch = value2
                    If Tolerance_Class = enumTolerance_Class.No_Class Then
                        ' Without a tolerance class, addendum and dedendum are rebuilt from the
                        ' coefficients, the modification term added to one and taken from the
                        ' other, then scaled by Inch; coefficient 0.5, pitch 12, modification 0
                        ' and Inch 1 give an addendum of about 0.0417.
                        dblAddendum = ((dblAddendumCoef / dblDiametralPitch) + ((dblAddendumCoef * dblAddModCoef) / dblDiametralPitch)) * Inch
                        dblDedendum = ((dblDedendumCoef / dblDiametralPitch) - ((dblAddendumCoef * dblAddModCoef) / dblDiametralPitch)) * Inch
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            End If
        End Set
    End Property
    <System.ComponentModel.Category("c Pitch")> _
    <OrderedPropertyGrid.PropertyOrder(512)> _
    <System.ComponentModel.Description("Module is used in metric system gears.  Module = 25.4 / diametral pitch.")> _
    Public Property Modular() As String
        Get
            If Standard = SplineInherit.InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format$(dblModule, "0.00000")
            End If
        End Get
        Set(ByVal Value As String)
            Dim value2 As Double
            Dim blnFound As Boolean
            If blnLocked = False Then
                ExtractSimpleValue(Value, value2, 5, blnFound)
                If blnFound = True Then
                    'checks that the module is a standard value per NBN-ISO-541
                    If Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                        ' Rounding to four places lets typed values match the listed series; a
                        ' value outside it gets a warning but is still accepted.
                        Dim dblModCheckDIN As Double = Round(value2, 4)
                        Dim dblModCoefTemp As Double
                        Select Case dblModCheckDIN
                            Case 0.5, 0.6, 0.75, 0.8, 1, 1.25, 1.5, 1.75, 2, 2.5, 3, 4, 5, 6, 8, 10

                            Case Else
                                MessageBox.Show("The value is not in the preferred series for DIN splines.", "GearTrax")
                        End Select
                        dblDiametralPitch = 25.4 / value2
                        ' The reference diameter and tooth count are converted to Short, which
                        ' rounds to the nearest whole number, before the shaft coefficient is
                        ' computed; the internal spline takes its negative.
                        dblModCoefTemp = Formulas.dblDINShaftAddModCoef(value2, CShort(dblDINReferenceDiameter), CShort(intNumberOfTeeth))
                        dblAddModCoef = -dblModCoefTemp
                    End If
                    ' Every standard, DIN 5480 included, ends with diametral pitch 25.4 over the
                    ' module and stub pitch twice that; a module of 2 gives 12.7 and 25.4.
                    dblDiametralPitch = 25.4 / value2
                    dblStubPitch = dblDiametralPitch * 2
                End If

            End If
        End Set
    End Property
#End Region

End Class
