Option Explicit On
Imports System.ComponentModel
Imports System.Math
Imports GearTrax.OrderedPropertyGrid

''' <summary>
''' Category strings start with a letter (a Standard, b Part Modeling, c Pitch, ...) because the
''' property grid orders categories alphabetically; members marked Browsable(False) are the numeric
''' backing values and stay out of the grid.
''' </summary>
<Serializable(), TypeConverterAttribute(GetType(PropertySorter))> _
Public Class Bevel
    Inherits Materials

#Region "Fields"

    ''' <summary>
    ''' Dirty flag for the tooth-profile cache in m_dblDB; it starts True so the first myDB call
    ''' builds the profile. myDB also rebuilds when m_dblDB is Nothing or shorter than 10 entries,
    ''' so a missing cache is rebuilt even while this flag is False.
    ''' </summary>
    <NonSerialized()> Private m_blnBevelRecalculate As Boolean = True
    <NonSerialized()> Private m_blnSwitchingUnits As Boolean = False
    Private m_blnFlipBackLash(0) As Boolean
    Private m_enmToothModification(1) As ToothProfileModification
    Private m_dblToothModification(1) As Double
    Private m_dblToothLength(1) As Double
    Private m_strAGMA_Class As String
    ''' <summary>
    ''' These stored coefficients are read back only under Non_standard and Free_Form: the
    ''' dblAddendumCoef, dblClearanceCoef and dblFilletCoef getters return fixed values for method 0
    ''' and DIN_3971, so a value stored while one of those methods is active stays hidden until the
    ''' method changes.
    ''' </summary>
    Private m_dblAddendumCoef As Double = 1.0#
    Private m_dblClearanceCoef As Double = 0.188
    Private m_dblFilletCoef As Double = 0.282
    Private m_strHandOfSpiral As SpiralDirection
    ''' <summary>
    ''' Lengths start as inch values multiplied by Inch, which converts them into the current length
    ''' unit; SwitchUnits rescales them later when the unit changes.
    ''' </summary>
    Private m_dblFaceWidth As Double = 0.5 * (Inch)
    Private m_intNumberOfTeeth As Integer = 20
    Private m_dblSpiralAngle As Double = 0
    Private m_dblBacklash As Double = 0
    ''' <summary>
    ''' While False, dblBackAngle ignores m_dblBackAngle and follows the pitch angle; Angle_Back
    ''' sets the flag on a valid entry and clears it on an unparsable one. m_blnFrontAngleManual
    ''' works the same way for the front angle.
    ''' </summary>
    Private m_blnBackAngleManual As Boolean = False
    Private m_dblBackAngle As Double = 45
    Private m_blnFrontAngleManual As Boolean = False
    Private m_dblFrontAngle As Double = 45
    Private m_dblInvoluteTrochoidRadius(1) As Double
    ''' <summary>
    ''' With 20 teeth at diametral pitch 10 a new gear has pitch diameter 20 × Inch / 10 = 2 in
    ''' (50.8 mm in metric), cone distance 1 / sin 45° ≈ 1.4142 and apex-to-crown 1 − 0.1 × sin 45°
    ''' ≈ 0.9293; the worked numbers further down reuse this default gear.
    ''' </summary>
    Private m_dblDiametralPitch As Double = 10
    Private m_dblPressureAngle As Double = 20
    ''' <summary>
    ''' In this class only Angles_Sum_of_Pitch reads this field and nothing here writes it.
    ''' </summary>
    Private m_dblSumofPitchAngle As Double = 90
    Private m_dblShaftAngle As Double = 90
    Private m_blnModification As Boolean
    Private m_dblAddendumModification As Double
    Private m_dblAddModCoef As Double
    Private m_dblKFactor As Double
    ''' <summary>
    ''' 0.157 in is half the circular pitch at diametral pitch 10 (π / 10 / 2 ≈ 0.157), a tooth as
    ''' wide as its space with no backlash or modification.
    ''' </summary>
    Private m_dblToothThickness As Double = 0.157 * Inch
    Private m_intDiametralPitch As Pitches
    Private m_KeywayPosition As KeywayPos = KeywayPos.On_Space_Center
    Private m_strTeethToPattern As TeethToPattern
    ''' <summary>
    ''' Method 0 is the default; under it the coefficient getters return fixed values and the
    ''' coefficient and fillet setters refuse edits with a message.
    ''' </summary>
    Private m_strManufacturingMethod As ManuFacturingMethod = ManuFacturingMethod.Gleason
    Private m_dblCrownToBack As Double = 0.25 * Inch
    Private m_dblWeb As Double = 0
    Private m_dblFaceAngle As Double = 49.842
    Private m_dblBodyWidth As Double
    Private m_intBevelType As Integer
    Private m_dblFormulaToothThickness As Double
    ''' <summary>
    ''' Every use in this class indexes by side number, 1 or 2; element 0 is not addressed here.
    ''' </summary>
    Private m_dblHubProjectionSide(2) As Double
    Private m_dblRPM(0) As Double
    ''' <summary>
    ''' Cached tooth profile as a flat list of x, y, z triples (DrawBevel and colSweepSketches step
    ''' through it by 3). It starts with three elements, which myDB treats as not built because it
    ''' rebuilds whenever the array has fewer than 10 entries.
    ''' </summary>
    <NonSerialized()> Private m_dblDB(2) As Double
    <NonSerialized()> Private m_intStep As Int32
    <NonSerialized()> Private m_intTrochoidPoint As Integer
    ''' <summary>
    ''' Holds the involute count that the profile builders return through myDB; DrawBevel passes it
    ''' on to the pitch-line drawing.
    ''' </summary>
    <NonSerialized()> Private m_intInvolute As Short
    Private m_dblPitchAngle As Double = 45
    ''' <summary>
    ''' 0.1 in is the addendum coefficient 1.0 divided by the default pitch 10. The addendum is
    ''' stored as given, not recomputed from the coefficient; the Addendum setter derives the
    ''' modification coefficient from it instead.
    ''' </summary>
    Private m_dblAddendum As Double = 0.1 * Inch
    Public Bushing As New Bushing
    Private m_sngX(0) As Single
    Private m_sngY(0) As Single
    Private m_sngZ(0) As Single
    <NonSerialized()> Private m_colToothEntities As Collection
    <NonSerialized()> Private m_colRevolveEntities As Collection
    <NonSerialized()> Private Planet_Mode As Options.PlanetMode = Options.PlanetMode.None
    Public Annotation As New AnnotationBevel
    Private m_colAuxiliarySketch As Collection
    Private m_dblHypoidOffset As Double
    Private m_dblHypoidCrossingPoint As Double
    Private m_dblHypoidFaceApexToCrossingPoint As Double
    Private m_dblCrowning As Double
    ''' <summary>
    ''' Slot map used throughout: 0 bevel type, 1 number of sketches, 2 keyway, 3 manual DIN
    ''' allowance, 4 manual DIN tolerance, 5 allowance series, 6 tolerance series, 7 hidden flag, 8
    ''' crowning type. The leading 1 makes a new gear BevelType.Straight, because Oblavio_TruSpiral
    ''' is 0.
    ''' </summary>
    Private m_intStream() As Int32 = {1, 0, 0, 0, 0, 0, 0, 0, 0, 0}
    ''' <summary>
    ''' Slot map: 1 and 2 hold the hub diameters for sides 1 and 2 (dblHubDiameterSide reads slot
    ''' Index directly), 3 the spiral generating diameter, 4 the crowning drop, 5 the dedendum. All
    ''' start at zero, so a new gear has no hub diameter, crowning drop or generating diameter.
    ''' </summary>
    Private m_dblStream(9) As Double
    Private m_strStream0 As String
    Private m_strStream1 As String
    ''' <summary>
    ''' Backs strNotes; none of the other string slots is read by this class.
    ''' </summary>
    Private m_strStream2 As String
    Private m_strStream3 As String
    Private m_strStream4 As String
    Private m_strStream5 As String
    Private m_strStream6 As String
    Private m_strStream7 As String
    Private m_strStream8 As String
    Private m_strStream9 As String

#End Region

#Region "Properties"

    ''' <summary>
    ''' Sets only the name; every other field keeps its initializer, so a new gear is straight
    ''' (m_intStream(0) = 1), method 0, 20 teeth, pitch 10, 20° pressure angle and 45° pitch angle.
    ''' </summary>
    Sub New(ByVal Name As String)
        MyBase.New()
        m_strName = Name
    End Sub

    ''' <summary>
    ''' The setter does not store the value itself: SwitchUnits writes m_intUnits and rescales the
    ''' stored lengths so the gear keeps its physical size.
    ''' </summary>
    <Category("b Part Modeling"), PropertyOrder(319), Description("Sets the units for the component, select inches or mm.")> _
    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal Value As ciUnits)
            SwitchUnits(Value)
        End Set
    End Property

    ''' <summary>
    ''' Converts the gear between inch and metric by rewriting each stored length, through its
    ''' property where one exists, with a single factor.
    ''' </summary>
    Public Sub SwitchUnits(ByVal Value As ciUnits)

        ' Selecting the current unit returns at once and leaves lengths as they are. m_intUnits is
        ' written before Inch is tested, and Inch = 1 then means the gear is now in inches:
        ' lengths are divided by 25.4 (a 12.7 mm face width becomes 0.5 in); otherwise they are
        ' multiplied by 25.4.
        If Value = Units Then Exit Sub
        m_intUnits = Value
        Dim Factor As Single
        If Inch = 1.0! Then
            Factor = 1 / 25.4
        Else
            Factor = 25.4
        End If
        m_blnSwitchingUnits = True
        ' Face width is scaled first, so when dblGeneratingDiameter is rescaled below its guard
        ' (more than 2.9999 × face width) compares against the face width in the new unit.
        Me.dblFaceWidth = Me.dblFaceWidth * Factor
        m_blnSwitchingUnits = False
        ' Backlash is scaled through the field because the dblBacklash getter returns 0 under
        ' DIN_3971; going through the property would erase the stored backlash in that mode.
        m_dblBacklash = m_dblBacklash * Factor
        ' The dblWeb setter ignores values above dblMaxWebThickness, which it evaluates from the
        ' other lengths as they stand at the moment of this call.
        Me.dblWeb = Me.dblWeb * Factor
        Me.dblCrowntoBack = Me.dblCrowntoBack * Factor
        Me.dblAddendum = Me.dblAddendum * Factor
        ' Except under Free_Form the dblDedendum getter rederives the value from whole depth and
        ' addendum on every read, so this scaled store is kept only in Free_Form, where the slot
        ' is returned as stored.
        Me.dblDedendum = Me.dblDedendum * Factor
        Me.dblCrowningDrop = Me.dblCrowningDrop * Factor
        ' dblToothThickness is recomputed on read under DIN_3971 and Non_standard, so this scaled
        ' value persists only under method 0 and Free_Form.
        Me.dblToothThickness = Me.dblToothThickness * Factor
        Me.dblGeneratingDiameter = Me.dblGeneratingDiameter * Factor
        ' The cached profile was computed in the old unit; raising the flag makes the next myDB
        ' call rebuild it.
        Recalculate = True
        ' Bore, chamfer and hub sizes for both sides go through the inherited accessors; hub
        ' diameters land in m_dblStream slots 1 and 2 and projections in m_dblHubProjectionSide,
        ' whose setter drops negative values.
        dblBore(Me) = dblBore(Me) * Factor
        dblBoreChamfer = dblBoreChamfer * Factor
        dblHubDiameterSide(1) = dblHubDiameterSide(1) * Factor
        dblHubFilletSide(1) = dblHubFilletSide(1) * Factor
        dblHubProjectionSide(1) = dblHubProjectionSide(1) * Factor
        dblHubDiameterSide(2) = dblHubDiameterSide(2) * Factor
        dblHubFilletSide(2) = dblHubFilletSide(2) * Factor
        dblHubProjectionSide(2) = dblHubProjectionSide(2) * Factor

    End Sub

    ''' <summary>
    ''' Draws bevel B at assembly position myAP into G: crown circle, pitch lines, hub, back ring
    ''' and cone edges first, then one tooth outline per tooth, each rotated about the gear axis and
    ''' projected with the position's offsets, shaft angle and mate angle. Coordinates are
    ''' multiplied by myScale / B.Inch, so the drawn size does not depend on the gear's unit. penSL
    ''' belongs to the caller; penTeeth is created and disposed here.
    ''' </summary>
    Public Shared Sub DrawBevel(ByVal B As Bevel, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal penSL As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal myScale As Single)

        Dim CenterOffset As Single = myAP.dblX
        Dim verticaloffset As Single = myAP.dblY
        Dim myOffsetZ As Single = myAP.dblZ
        Dim DB() As Double
        Dim ptDB() As PointF = Nothing

        ' Pen width scales with the surface resolution: 2 / 96 ≈ 0.0208 at 96 dpi.
        Dim penTeeth As New Pen(Color.Black, 2.0! / G.DpiX)

        Dim pts As PointF() = Nothing

        ' Crown circle: the outside diameter placed at dblPitchApexToCrown along the axis and
        ' tilted by the negated shaft angle of the assembly position.
        DrawRoutines.DrawCircle3dRev2(G, penSL, B.dblOutsideDiameter, 0, 0, B.dblPitchApexToCrown, myAP.sngMateAngle, -myAP.dblBevelShaftAngle, CenterOffset, verticaloffset, myOffsetZ, myAP.sngMateCompensateAngle, sngEW, sngNS, 60, myScale / B.Inch, 0.25, pts)
        ' Profile with zero addendum adder and zero crowning drop. myDB returns the cached array
        ' unless Recalculate or blnCreatingModel is set, so these arguments matter only when a
        ' rebuild happens.
        DB = B.myDB(1.0!, B.dblAddendum * 0, 0)

        DrawRoutines.DrawSpiralPitchLines(G, penTeeth, B.dblPitchDiameter, B.dblApexToPitchDiameter, B.dblFaceWidth, DB, B.intInvolute, B.dblPitchAngle, B.dblSpiralAngle, B.Spiral_Direction, myAP.sngMateCompensateAngle, myAP.dblBevelShaftAngle, myAP.sngMateAngle, sngEW, sngNS, CenterOffset, verticaloffset, myOffsetZ, B.intNumberOfTeeth, myAP.sngMateCompensateAngle, True, myScale / B.Inch, B.Inch, B)

        DrawRoutines.DrawHub(G, B, myAP, 0, myAP.sngMateAngle, myAP.dblBevelShaftAngle, sngEW, sngNS, myScale, penSL, 0)

        ' Back face ring at the mounting distance less the hub projection, from the shaded inner
        ' diameter out to the back-cone diameter.
        DrawRoutines.DrawRingFace3dRev2(G, penSL, B.dblShadingID1stSide(B), B.dblDiameterAtBackCone, 0, 0, B.dblMountingDistance - B.dblHubProjectionSide(1), B.dblMountingDistance - B.dblHubProjectionSide(1), False, myAP.sngMateAngle, -myAP.dblBevelShaftAngle, CenterOffset, verticaloffset, myOffsetZ, sngEW, sngNS, 60, myScale / B.Inch, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side.GetHashCode())
        DrawRoutines.DrawCylinderEdgesRev3(G, penSL, "Z"c, B.dblOutsideDiameter, 0, 0, B.dblPitchApexToCrown, B.dblDiameterAtBackCone, 0, 0, B.dblMountingDistance - B.dblHubProjectionSide(1), CenterOffset, verticaloffset, myOffsetZ, myAP.dblBevelShaftAngle, myAP.sngMateAngle, sngEW, sngNS, myScale / B.Inch)
        ' With a web the front steps down: face-end circle at dblApexToFace, a ring at
        ' dblApexToWeb out to dblWebDiameter, and the cone edge linking them; without a web a
        ' single ring closes the face at dblApexToFace.
        If B.dblWeb <> 0 Then
            DrawRoutines.DrawCircle3dRev2(G, penSL, B.dblDiameterAtFace, 0, 0, B.dblApexToFace, myAP.sngMateAngle, -myAP.dblBevelShaftAngle, CenterOffset, verticaloffset, myOffsetZ, myAP.sngMateCompensateAngle, sngEW, sngNS, 60, myScale / B.Inch, 0.25, pts)
            DrawRoutines.DrawRingFace3dRev2(G, penSL, B.dblShadingID2ndSide(B), B.dblWebDiameter, 0, 0, B.dblApexToWeb, B.dblApexToWeb, True, myAP.sngMateAngle, -myAP.dblBevelShaftAngle, CenterOffset, verticaloffset, myOffsetZ, sngEW, sngNS, 60, myScale / B.Inch, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side.GetHashCode())
            DrawRoutines.DrawCylinderEdgesRev3(G, penSL, "Z"c, B.dblDiameterAtFace, 0, 0, B.dblApexToFace, B.dblWebDiameter, 0, 0, B.dblApexToWeb, CenterOffset, verticaloffset, myOffsetZ, myAP.dblBevelShaftAngle, myAP.sngMateAngle, sngEW, sngNS, myScale / B.Inch)
        Else
            DrawRoutines.DrawRingFace3dRev2(G, penSL, B.dblShadingID2ndSide(B), B.dblDiameterAtFace, 0, 0, B.dblApexToFace, B.dblApexToFace, True, myAP.sngMateAngle, -myAP.dblBevelShaftAngle, CenterOffset, verticaloffset, myOffsetZ, sngEW, sngNS, 60, myScale / B.Inch, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side.GetHashCode())
        End If

        Dim Asngx1, Asngy1,
                sngx1, sngy1,
                sngx2, sngy2,
                sngx3, sngy3 As Single

        ' The tooth loop runs k = 0 to this bound, so N − 1 draws all N teeth; while
        ' blnMouseDownSmoothing is set only three teeth (k = 0, 1, 2) are drawn.
        Dim intTeethToPattern As Short = B.intNumberOfTeeth - 1
        If blnMouseDownSmoothing Then intTeethToPattern = 2
        ' Tip cone edge from the crown to the face end.
        DrawRoutines.DrawCylinderEdgesRev3(G, penSL, "Z"c, B.dblOutsideDiameter, 0, 0, B.dblPitchApexToCrown, B.dblDiameterAtFace, 0, 0, B.dblApexToFace, CenterOffset, verticaloffset, myOffsetZ, myAP.dblBevelShaftAngle, myAP.sngMateAngle, sngEW, sngNS, myScale / B.Inch)

        'Strategy, draw the first tooth all the way around
        'then fill in the space with a copy of the first tooth.
        Dim DBTemp() As Double
        Dim StepAngle As Double

        'Transfer the tooth profile to the array ptDB()
        Dim i As Short
        ' AddPoint is called once per profile triple with its x and y; the tooth loop below
        ' replaces every entry with projected coordinates, so this pass mainly gives ptDB its
        ' length.
        For i = 0 To CShort(DB.Length - 1) Step 3
            DrawRoutines.AddPoint(ptDB, DB(i), DB(i + 1), 1)
        Next

        ' StepAngle is the angular start of tooth 0: for a gear mate the position's compensation
        ' angle, otherwise that angle plus π, turning the pattern half a revolution.
        StepAngle = 0
        If myAP.intMateType = MateType.Gear Then
            StepAngle = myAP.sngMateCompensateAngle
            If IsEven(B.intNumberOfTeeth) = True Then
                StepAngle = StepAngle
            Else
                ' An odd tooth count adds half a tooth pitch, π / N; with 21 teeth that is π / 21
                ' ≈ 0.1496 rad, about 8.57°.
                StepAngle = StepAngle + PI / B.intNumberOfTeeth
            End If
        Else
            StepAngle = myAP.sngMateCompensateAngle + PI
        End If
        Dim AnglePitchLine, CosLine, SinLine As Single

        DBTemp = New Double(2) {}
        Dim myZ, myx As Double

        Dim Rotate3dZ As Single = 0
        Dim myShaftAngle As Single = myAP.dblBevelShaftAngle
        Dim myMateAngle As Single = myAP.sngMateAngle
        Dim Rotate_Bevel As Double

        Dim AlignX As Single = myScale / B.Inch
        Dim j As Short
        ' Tooth k is turned by k / N of a full turn past StepAngle; with 20 teeth, tooth 5 sits π
        ' / 2 (90°) further on.
        For k As Short = 0 To intTeethToPattern
            AnglePitchLine = StepAngle + (k) / B.intNumberOfTeeth * (2 * PI)
            SinLine = Sin(AnglePitchLine)
            ' Negating the cosine, together with the signs in myZ and myx below, rotates each
            ' profile point (x, y) by AnglePitchLine + π: myZ = −(x cos θ − y sin θ) and myx = −(x
            ' sin θ + y cos θ).
            CosLine = (-Math.Cos(AnglePitchLine))

            ' j is the last ptDB index; the inner loop addresses ptDB entries 0 to j and profile
            ' triples 0 to j.
            j = CShort(ptDB.Length - 1)

            If k > -1 Then
                ' i steps over even numbers so that i × 1.5 lands on each triple start (i = 4
                ' gives element 6) and i / 2 on the matching ptDB entry.
                For i = 0 To j * 2 Step 2

                    myZ = DB((i * 1.5)) * CosLine + DB((i * 1.5 + 1)) * SinLine
                    myx = -(DB(i * 1.5) * SinLine - DB(i * 1.5 + 1) * CosLine)
                    ' The negated profile z goes to RotatePoint3dRev3 as the third coordinate; its
                    ' last value is also passed to the linking line below.
                    Rotate_Bevel = -DB((i * 1.5 + 2))

                    ' Only the first two results, the projected x and y, are used, each scaled by
                    ' AlignX.
                    DBTemp = DrawRoutines.RotatePoint3dRev3(myZ, myx, Rotate_Bevel, CenterOffset, verticaloffset, myOffsetZ, 0, -myShaftAngle, myMateAngle, sngEW, sngNS)

                    ' The first point of each tooth is kept in Asngx1/Asngy1 and every later one
                    ' in sngx2/sngy2, so after the loop sngx2/sngy2 hold the tooth's last point.
                    If i = 0 Then
                        Asngx1 = DBTemp(0) * AlignX
                        Asngy1 = DBTemp(1) * AlignX
                    Else
                        sngx2 = DBTemp(0) * AlignX
                        sngy2 = DBTemp(1) * AlignX
                        If k = 0 Then
                            sngx3 = DBTemp(0) * AlignX
                            sngy3 = DBTemp(1) * AlignX
                        End If
                    End If

                    ptDB(i / 2).X = DBTemp(0) * AlignX
                    ptDB(i / 2).Y = DBTemp(1) * AlignX

                Next i
            End If

            Dim myMax As Short = UBound(ptDB, 1)
            ' DrawCurve with numberOfSegments equal to the upper bound uses every point from index
            ' 0, with tension 0.5; outlines of four or fewer points are not drawn.
            If myMax > 3 Then
                G.DrawCurve(penSL, ptDB, 0, myMax, 0.5F)
            End If

            ' From the second tooth on, a straight line joins the previous tooth's last point
            ' (sngx1, sngy1) to this tooth's first point, bridging neighbouring outlines; it is
            ' drawn only for pitch angles below 90.
            If k > 0 Then
                If B.dblPitchAngle < 90 Then
                    DrawRoutines.DrawLine3dRev2(G, penSL, sngx1, sngy1, Rotate_Bevel, Asngx1, Asngy1, Rotate_Bevel, 0, 0, 0, 0, 0, 0, 0, 0, 1.0F, 1)
                End If
            End If

            ' Carries this tooth's last point to the next iteration's linking line; at k = 0 no
            ' line reads it yet.
            sngx1 = sngx2
            sngy1 = sngy2
        Next k
        ' Only the pen created here is disposed; penSL stays with the caller.
        penTeeth.Dispose()

    End Sub

#End Region

#Region "Bevel properties"

    ''' <summary>
    ''' Slot 0 of m_intStream holds the type. The setter does nothing while locked or when the value
    ''' is unchanged; otherwise it copies type, pitch and method to the other bevel components when
    ''' this gear is the active component, and marks the gear dirty.
    ''' </summary>
    <Category("a Standard"), PropertyOrder(201), Description("Sets the type of bevel gear.")> _
    Public Property Bevel_Type() As BevelType
        Set(ByVal value As BevelType)
            If blnLocked Then
                Exit Property
            End If
            If m_intStream(0) <> value Then
                m_intStream(0) = value
                If objActiveComponent Is Me Then
                    SetAllMateDPs(Me)
                End If
                Me.IsDirty = True
            End If
        End Set
        Get
            Return CType(m_intStream(0), BevelType)
        End Get
    End Property

    ''' <summary>
    ''' Changing the method changes what many getters return (coefficients, pressure angle,
    ''' backlash, tooth thickness, dedendum), hence the recalculation flag and, for the active
    ''' component, propagation to the mating bevels.
    ''' </summary>
    <Category("a Standard"), PropertyOrder(202), Description("Sets the manufacturing method for the component.")> _
    Public Property Manufacturing_Method() As ManuFacturingMethod
        Get
            Return m_strManufacturingMethod
        End Get
        Set(ByVal Value As ManuFacturingMethod)
            If blnLocked Then Exit Property
            m_strManufacturingMethod = Value
            Recalculate = True
            If objActiveComponent Is Me Then SetAllMateDPs(Me)
        End Set
    End Property
    ''' <summary>
    ''' Reading refreshes warning slot 38: under Non_standard it warns when the coefficient differs
    ''' from 1.0 for a straight tooth (spiral angle below 0.01) or from 0.85 for a spiral one; with
    ''' any other method the slot stays cleared, and Free_Form shows text instead of a number.
    ''' </summary>
    <Category("a Standard"), PropertyOrder(203), Description("Addendum Coefficient is a constant that is divided by the diametral pitch to determine the length of the addendum before any modification.")> _
    Public Property Coefficient_Addendum() As String
        Get
            Dim UseCode As Short = 38

            Me.strWarnings(UseCode) = ""
            If Manufacturing_Method = ManuFacturingMethod.Non_standard Then
                If Me.dblSpiralAngle < 0.01 Then
                    If Me.dblAddendumCoef <> 1.0 Then Me.strWarnings(UseCode) = "The Coefficient_Addendum for a straight bevel gear is normally 1.0"
                Else
                    If Me.dblAddendumCoef <> 0.85 Then Me.strWarnings(UseCode) = "The Coefficient_Addendum for a spiral bevel gear is normally 0.85"
                End If
            ElseIf Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                Return "n/a for Free Form mode"
            End If
            Return Format(Me.dblAddendumCoef, "0.00000")
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractSimpleValue(Value, Temp, 4, blnOK)
            ' Only a successful parse changes anything. Method 0 refuses the edit with a message
            ' but still raises Recalculate; under DIN_3971 the value is stored yet dblAddendumCoef
            ' keeps returning 1.0 until the method changes.
            If blnOK = True Then
                If Me.Manufacturing_Method = ManuFacturingMethod.Gleason Then
                    MessageBox.Show("The addendum coefficient can not be changed unless the Non-standard manufacturing method is specied.", "GearTrax")
                Else
                    Me.dblAddendumCoef = Temp
                End If
                Recalculate = True
            End If
            m_strStream1 = Default1.objRegistration.Serial_Number
        End Set
    End Property
    <Category("a Standard"), PropertyOrder(204), Description("Clearance Coefficient is a constant that is divided by the diametral pitch to determine the clearance in the root of the gear tooth.")> _
    Public Property Coefficient_Clearance() As String
        Get

            ' Every numeric branch formats the same dblClearanceCoef, whose getter supplies 0.188
            ' for method 0, 0.2 for DIN_3971 and the stored value otherwise; Free_Form shows text.
            If Manufacturing_Method = ManuFacturingMethod.Gleason Then
                If Me.Bevel_Type = BevelType.Straight Then
                    Return Format((Me.dblClearanceCoef), "0.00000")
                Else
                    Return Format((Me.dblClearanceCoef), "0.00000")
                End If

            ElseIf Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                Return "n/a for Free Form mode"
            End If
            Return Format((Me.dblClearanceCoef), "0.00000")
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractSimpleValue(Value, Temp, 4, blnOK)
            If blnOK = True Then
                ' Method 0 refuses the edit, and the dblClearanceCoef setter would ignore it there
                ' as well; under DIN_3971 the value is stored while the getter keeps returning
                ' 0.2.
                If Me.Manufacturing_Method = ManuFacturingMethod.Gleason Then
                    MessageBox.Show("The clearance coefficient can not be changed unless the Non-standard manufacturing method is specied.", "GearTrax")
                Else
                    Me.dblClearanceCoef = Temp
                End If
                Recalculate = True
            End If
        End Set
    End Property
    <Category("a Standard"), PropertyOrder(205), Description("Fillet Coefficient is a constant that is divided by the diametral pitch to determine the radius of the hob tip that creates gear tooth root.")> _
    Public Property Coefficient_Fillet() As String
        Get
            ' The displayed value comes from dblFilletCoef: 0.282 for method 0, 0.25 for DIN_3971,
            ' and the stored coefficient (0.282 if it is zero) for the others.
            If Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                Return "n/a for Free Form mode"
            End If
            Return Format(Me.dblFilletCoef, "0.00000")
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractSimpleValue(Value, Temp, 4, blnOK)
            If blnOK = True Then
                ' Method 0 refuses the edit; under DIN_3971 the stored coefficient is not shown
                ' until the method changes.
                If Me.Manufacturing_Method = ManuFacturingMethod.Gleason Then
                    MessageBox.Show("The fillet coefficient can not be changed unless the Non-standard manufacturing method is specied.", "GearTrax")
                Else
                    Me.dblFilletCoef = Temp
                End If
                Recalculate = True
            End If
        End Set
    End Property

    Private Enum Pitches
        Diametral
        Modules
        NonStandard
    End Enum

    ''' <summary>
    ''' intTeethToPattern turns these into counts for the CAD pattern: Maximum gives every tooth,
    ''' First_10 at most 10, None 0.
    ''' </summary>
    Public Enum TeethToPattern
        Maximum
        First_10
        None
    End Enum
    <Category("b Part Modeling"), Description("Sets the number of teeth to pattern when creating the model in CAD.  The default is the number of teeth.  Set this to a lower number to speed up the model creation if the number of teeth in the component is large.")> _
    Public Property Teeth_To_Pattern() As TeethToPattern
        Get
            Return Me.m_strTeethToPattern
        End Get
        Set(ByVal Value As TeethToPattern)
            Me.m_strTeethToPattern = Value
        End Set
    End Property

    ''' <summary>
    ''' Delegates to intNumOfSketches, which stores only values from 8 to 16 and clamps out-of-range
    ''' slot contents when read; entering 20 leaves the previous count.
    ''' </summary>
    <Category("b Part Modeling"), Description("Sets the number of sketches to be created for the tooth cut loft. Between 8 and 16 are valid.")> _
    Public Property Number_of_Sketches() As Short
        Get
            Return CShort(Me.intNumOfSketches)
        End Get
        Set(ByVal Value As Short)
            intNumOfSketches = Value
        End Set
    End Property

    <Category("c Pitch"), PropertyOrder(200), Description("Diametral Pitch is used in imperial system gears")> _
    Public Property Diametral_Pitch() As String
        Get

            Return Format(Me.dblDiametralPitch, "0.0000")
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractSimpleValue(Value, Temp, 4, blnOK)
            ' The pitch is copied to the other bevel components on every successful entry, whether
            ' or not this gear is the active component.
            If blnOK = True Then
                Recalculate = True
                dblDiametralPitch = Temp
                SetAllMateDPs(Me)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Module and diametral pitch are two views of m_dblDiametralPitch: module 2.5 is stored as
    ''' 25.4 / 2.5 = 10.16, and 10.16 reads back as module 2.5.
    ''' </summary>
    <Category("c Pitch"), PropertyOrder(201), Description("Module is used in metric system gears.  Module = 25.4 / diametral pitch.")> _
    Public Property Modular() As String
        Get
            Return Format(Me.dblModule, "0.00000")
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractSimpleValue(Value, Temp, 5, blnOK)
            If blnOK = True Then
                Recalculate = True
                dblDiametralPitch = 25.4 / Temp
                SetAllMateDPs(Me)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Circular pitch is π × Inch / P: pitch 10 gives 0.31416 in, and entering 0.31416 stores P = π
    ''' / 0.31416 ≈ 10.
    ''' </summary>
    <Category("c Pitch"), PropertyOrder(202), Description("Circular Pitch is the arc length of a single pitch at the pitch diameter.")> _
    Public Property Circular_Pitch() As String
        Get
            Return Format(Me.dblCirclePitch, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractSimpleValue(Value, Temp, 4, blnOK)
            If blnOK = True Then
                Recalculate = True
                dblCirclePitch = Temp
                SetAllMateDPs(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reading refreshes two warnings: slot 13 when a Spiral gear's angle, rounded to four places,
    ''' is not 35, and slot 22 for every type other than Straight.
    ''' </summary>
    <Category("d Spiral Angles"), Description("The spiral angle defines the tooth curve spiral on the pitch cone.")> _
    Public Property Spiral_Angle() As String
        Get
            Dim UseCode As Int16 = 13
            If Me.Bevel_Type = BevelType.Spiral And Round(Me.dblSpiralAngle, 4) <> 35.0 Then
                Me.strWarnings(UseCode) = "The spiral angle of the bevel gear does not equal 0 or 35 degrees."
            Else
                Me.strWarnings(UseCode) = ""
            End If

            UseCode = 22

            If Me.Bevel_Type <> BevelType.Straight Then
                Me.strWarnings(UseCode) = "Spiral bevel CAD models may be suitable for manufacturing.  Please inspect them carefully using clearance and interference checks at different rotations."
            Else
                Me.strWarnings(UseCode) = ""
            End If
            Return Format(Me.dblSpiralAngle, "0.0000" & Angle_Units)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ' Accepted angles are 0 or strictly between 0.05 and 60 degrees; others are dropped
            ' without notice. dblSpiralAngle returns 0 for Straight and BevelType 3 and turns a
            ' stored 0 into 35 for Spiral and BevelType 0, so entering 0 on a spiral gear reads
            ' back as 35.
            ExtractDegreeValue(Value, Temp, 3, blnOK)
            If blnOK = True Then
                If Temp = 0 Or (Temp > 0.05 And Temp < 60) Then
                    Recalculate = True
                    dblSpiralAngle = Temp
                End If
            End If
        End Set
    End Property

    <Category("d Spiral Angles"), Description("The spiral angle defines the tooth curve spiral on the pitch cone.")> _
    Public Property Spiral_Tooth_Generating_Diameter() As String
        Get
            ' Shown as n/a for BevelType 0 and Straight, whose guide paths in PartCAD are built
            ' without it; Spiral and BevelType 3 use the cutter-radius guide builder.
            If Bevel_Type = BevelType.Oblavio_TruSpiral Or Bevel_Type = BevelType.Straight Then
                Return "n/a"
            End If
            Return Format(Me.dblGeneratingDiameter, "0.0000" & LengthUnits)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ' The value passes through dblGeneratingDiameter, which ignores anything not above
            ' 2.9999 × face width: with a 0.5 in face width it must exceed 1.49995 in. Recalculate
            ' is raised only when the entry differs from the current value.
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True Then
                If dblGeneratingDiameter <> Temp Then Recalculate = True
                dblGeneratingDiameter = Temp
            End If
        End Set
    End Property

    Public Enum KeywayPos
        On_Tooth_Center
        On_Space_Center
    End Enum
    <Category("z Hub Data"), Description("Sets the angular position of the keyway relative to the Tooth Center or the Space Center.")> _
    Public Property Keyway_Position() As KeywayPos
        Get
            Return m_KeywayPosition
        End Get
        Set(ByVal Value As KeywayPos)
            If blnLocked Then
                Exit Property
            End If
            m_KeywayPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' Slot 2 of m_intStream. A stored 0 is turned into 1 on read and written back, so a new gear
    ''' reports BoreKeyway value 1.
    ''' </summary>
    <Category("z Hub Data"), Description("Specifies the type of keyway, if any.")> _
    Public Overrides Property Keyway() As HubBore.BoreKeyway
        Get
            If m_intStream(2) = 0 Then
                m_intStream(2) = 1
            End If
            Return m_intStream(2)
        End Get
        Set(ByVal Value As HubBore.BoreKeyway)
            If Not blnLocked Then
                m_intStream(2) = Value
                ' Only a Non_Standard keyway lets the user edit the keyseat depth and width boxes;
                ' the pinion (objBevel01) and the gear have separate boxes.
                If IsPinion() Then
                    If Value <> BoreKeyway.Non_Standard Then
                        txtBevelKeyseatDepthp.IsReadOnly = True
                        txtBevelKeyseatWidthp.IsReadOnly = True
                    Else
                        txtBevelKeyseatDepthp.IsReadOnly = False
                        txtBevelKeyseatWidthp.IsReadOnly = False
                    End If

                Else
                    If Value <> BoreKeyway.Non_Standard Then
                        txtBevelKeyseatDepthg.IsReadOnly = True
                        txtBevelKeyseatWidthg.IsReadOnly = True
                    Else
                        txtBevelKeyseatDepthg.IsReadOnly = False
                        txtBevelKeyseatWidthg.IsReadOnly = False
                    End If
                End If
            End If
        End Set
    End Property

    <Category("z Hub Data"), Description("Sets the length of the Hub projection.")> _
    Public Overrides Property Hub_1st_Side_Projection() As String
        Get
            Return Format(Me.dblHubProjectionSide(1), strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True Then
                ' Hub projection and crown-to-back move together: with projection 0.2 and
                ' crown-to-back 0.6, entering 0.5 gives Offset = −0.3 and crown-to-back 0.9, so
                ' dblCrowntoBackFace (crown-to-back minus projection) stays 0.4 and the back face
                ' does not move.
                Dim Offset As Double = dblHubProjectionSide(1) - Temp
                dblHubProjectionSide(1) = Temp
                Me.dblCrowntoBack = Me.dblCrowntoBack - Offset
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shows 0 and the setter zeros the backing value, so a second-side hub cannot be set through
    ''' the grid.
    ''' </summary>
    <Category("z Hub Data"), Description("There is no second side hub on bevel gears.")> _
    Public Overrides Property Hub_2nd_Side_Projection() As String
        Get
            Return Format(0, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Me.m_dblHubProjectionSide(2) = 0
        End Set
    End Property

    ''' <summary>
    ''' The side-1 hub diameter lives in m_dblStream slot 1, the same slot dblHubDiameterSide(1)
    ''' reads, so hub-dependent geometry sees an entry at once.
    ''' </summary>
    <Category("z Hub Data"), Description("Defines the diameter of the hub on the first side.")> _
    Public Overrides Property Hub_1st_Side_Diameter() As String
        Get
            ' on modifiles ciMin0Max1 and Modify0Modify1, value = 0 if these values are not used, 1 is invalid and 2 is valid.
            Dim UseCode As Int16 = 27

            ' Warning 27 flags a diameter without a projection, because the hub terms in
            ' dblMountingDistanceMax, dblCrowntoBackMax, dblMaxWebThickness and the Crown_To_Back
            ' setters count only when both are positive.
            If Me.dblHubDiameterSide(1) > 0 And Me.dblHubProjectionSide(1) = 0 Then
                Me.strWarnings(UseCode) = "There is a hub diameter on side 1 but no projection."
            Else
                Me.strWarnings(UseCode) = ""
            End If

            Return Format(Me.m_dblStream(1), strDecimals & LengthUnits)

        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)

            If blnOK = True Then
                Me.m_dblStream(1) = Temp
            End If
        End Set
    End Property

    ''' <summary>
    ''' Repeats the side-1 check into the same warning slot 27, so both rows carry the same message;
    ''' the value shown is 0 and the setter zeros slot 2.
    ''' </summary>
    <Category("z Hub Data"), Description("There is no second side hub on bevel gears.")> _
    Public Overrides Property Hub_2nd_Side_Diameter() As String
        Get
            ' on modifiles ciMin0Max1 and Modify0Modify1, value = 0 if these values are not used, 1 is invalid and 2 is valid.
            Dim UseCode As Int16 = 27

            If Me.dblHubDiameterSide(1) > 0 And Me.dblHubProjectionSide(1) = 0 Then
                Me.strWarnings(UseCode) = "There is a hub diameter on side 1 but no projection."
            Else
                Me.strWarnings(UseCode) = ""
            End If

            Return Format(0, strDecimals & LengthUnits)

        End Get
        Set(ByVal Value As String)
            Me.m_dblStream(2) = 0
        End Set
    End Property

    <Browsable(False)> Public Property strNotes() As String
        Get
            ' VB string comparison treats Nothing and an empty string as equal, so clearing the
            ' notes also brings back the placeholder text.
            If m_strStream2 = Nothing Then m_strStream2 = "Shift-Enter for next line"
            Return m_strStream2
        End Get
        Set(ByVal value As String)
            m_strStream2 = value
        End Set
    End Property

    <Browsable(False)> Public Property blnVisible() As Boolean
        Get
            ' Slot 7 is inverted: 0 means visible, so a new gear (slot 7 = 0) is visible.
            If m_intStream(7) = 0 Then Return True Else Return False
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then m_intStream(7) = 0 Else m_intStream(7) = 1
        End Set
    End Property

#End Region

#Region "Temporary Public Bevel Data unavailible to the user"

    <Browsable(False)> Public Property Recalculate() As Boolean
        Get
            Return m_blnBevelRecalculate
        End Get
        Set(ByVal Value As Boolean)
            m_blnBevelRecalculate = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblGeneratingDiameter() As Double
        Get
            Return m_dblStream(3)
        End Get
        Set(ByVal value As Double)
            ' Slot 3 of m_dblStream; only values above 2.9999 × face width are kept, smaller ones
            ' leave the previous value.
            If value > dblFaceWidth * 2.9999 Then m_dblStream(3) = value
        End Set
    End Property

    <Browsable(False)> Public Property sngX() As Single()
        Get
            Return m_sngX
        End Get
        Set(ByVal value As Single())
            m_sngX = value
        End Set
    End Property
    <Browsable(False)> Public Property sngY() As Single()
        Get
            Return m_sngY
        End Get
        Set(ByVal value As Single())
            m_sngY = value
        End Set
    End Property
    <Browsable(False)> Public Property sngZ() As Single()
        Get
            Return m_sngZ
        End Get
        Set(ByVal value As Single())
            m_sngZ = value
        End Set
    End Property
    ''' <summary>
    ''' First_10 caps the count at 10 (24 teeth give 10, 8 teeth give 8); None gives 0.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property intTeethToPattern() As Short
        Get
            If Me.Teeth_To_Pattern = TeethToPattern.First_10 Then
                If Me.intNumberOfTeeth > 10 Then Return 10 Else Return CShort(Me.intNumberOfTeeth)
            ElseIf Me.Teeth_To_Pattern = TeethToPattern.Maximum Then
                Return CShort(Me.intNumberOfTeeth)
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Pitch diameter less two dedendums; for the default gear 2 − 2 × 0.1188 ≈ 1.7624 in.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblMinorDiameter() As Double
        Get
            Return Me.dblPitchDiameter - Me.dblDedendum * 2.0#
        End Get
    End Property

    ''' <summary>
    ''' Index 0 or 1 into a two-element array; any other index throws IndexOutOfRangeException.
    ''' </summary>
    <Browsable(False)> Public Property dblInvoluteTrochoidRadius(ByVal index As Integer) As Double
        Get
            Return m_dblInvoluteTrochoidRadius(index)
        End Get
        Set(ByVal value As Double)
            m_dblInvoluteTrochoidRadius(index) = value
        End Set
    End Property

#End Region

#Region "Private Bevel Data and bevel expressions"

    ''' <summary>
    ''' Form diameter: B = tan φ − (4 / N)((ha + c − x − rf) / sin 2φ + rf / (2 cos φ)), then N cos
    ''' φ / (P cos(atan B)) × Inch. Default gear (φ 20°, ha 1, c 0.188, x 0, rf 0.282, N 20, P 10):
    ''' B ≈ 0.0521 and the form diameter is about 1.882 in, just outside the 1.879 in base diameter.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblFormDiameter() As Double
        Get
            On Error Resume Next
            Dim Bij As Double
            Dim myFillet As Double = Me.dblFilletCoef
            On Error GoTo 0
            On Error Resume Next
            Bij = Math.Tan(Me.dblPressureAngle * Formulas.PIOVER180) - (4 / intNumberOfTeeth) * (((dblAddendumCoef + Me.dblClearanceCoef - dblAddModCoef - myFillet)) / Math.Sin(2 * Me.dblPressureAngle * Formulas.PIOVER180) + (myFillet) / (2 * Math.Cos(Me.dblPressureAngle * Formulas.PIOVER180)))
            On Error Resume Next
            Bij = Math.Atan(Bij)
            On Error Resume Next
            Return ((intNumberOfTeeth * Math.Cos(dblPressureAngle * Formulas.PIOVER180)) / (Me.dblDiametralPitch * Math.Cos(Bij))) * Inch
            On Error GoTo 0
        End Get
    End Property
    ''' <summary>
    ''' Base diameter of the formative gear, cos φ × dblFormativePitchDiameter: cos 20° × 2.828 ≈
    ''' 2.658 for the default gear.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblFormativeBaseDiameter() As Double
        Get
            Dim myFormativeBaseDiameter As Double

            myFormativeBaseDiameter = Math.Cos(Me.dblPressureAngle * PIOVER180) * Me.dblFormativePitchDiameter
            Return Math.Abs(myFormativeBaseDiameter)

        End Get
    End Property
    ''' <summary>
    ''' Pitch diameter divided by cos of the pitch angle: 2 / cos 45° ≈ 2.828 for the default gear.
    ''' A cosine of exactly zero returns the sentinel 99999999999 instead of dividing.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblFormativePitchDiameter() As Double
        Get
            Dim myFormativeBaseDiameter As Double
            If Math.Cos(dblPitchAngle * PIOVER180) = 0 Then Return 99999999999
            myFormativeBaseDiameter = Me.dblPitchDiameter / Math.Cos(dblPitchAngle * PIOVER180)
            Return Math.Abs(myFormativeBaseDiameter)

        End Get
    End Property
    ''' <summary>
    ''' The same scaling applied to the outside diameter, without the zero-cosine test; Abs keeps
    ''' the result positive for pitch angles above 90, where the cosine is negative.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblFormativeOutsideDiameter() As Double
        Get
            Dim myFormativeOutsideDiameter As Double
            myFormativeOutsideDiameter = Me.dblOutsideDiameter / Math.Cos(dblPitchAngle * PIOVER180)
            Return Math.Abs(myFormativeOutsideDiameter)
        End Get
    End Property
    <Browsable(False)> Public ReadOnly Property dblFormativeMinorDiameter() As Double
        Get
            Dim myFormativeMinorDiameter As Double
            If Math.Cos(dblPitchAngle * PIOVER180) = 0 Then Return 99999999999
            myFormativeMinorDiameter = dblMinorDiameter / Math.Cos(dblPitchAngle * PIOVER180)
            Return Math.Abs(myFormativeMinorDiameter)
        End Get
    End Property
    ''' <summary>
    ''' Subtracts two real dedendums, not scaled ones, from the formative pitch diameter.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblFormativeDedendumCircle() As Double
        Get
            Dim myFormativeDedendumCircle As Double
            myFormativeDedendumCircle = Me.dblFormativePitchDiameter - 2.0! * dblDedendum
            Return Math.Abs(myFormativeDedendumCircle)
        End Get
    End Property

    ''' <summary>
    ''' Slant distance from apex to pitch circle, PD / 2 / sin δ: 1 / sin 45° ≈ 1.4142 for the
    ''' default gear, the same length as dblConeDistance.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblOuterConeDistance() As Double
        Get
            Dim myCone_Distance As Double
            myCone_Distance = dblPitchDiameter / 2 / Math.Sin(dblPitchAngle * PIOVER180)
            Return myCone_Distance
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property Outer_Cone_Distance() As String
        Get
            Return Format(Me.dblOuterConeDistance, strDecimals & LengthUnits)
        End Get

    End Property

    <Browsable(False)> Public Property intStep() As Int32
        Get
            Return m_intStep
        End Get
        Set(ByVal value As Int32)
            m_intStep = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 1 starts at 0, so the first read clamps it up to 8 and writes that back; stored values
    ''' above 16 come back as 16.
    ''' </summary>
    <Browsable(False)> Public Property intNumOfSketches() As Int32
        Get
            If Me.m_intStream(1) < 8 Then Me.m_intStream(1) = 8
            If Me.m_intStream(1) > 16 Then Me.m_intStream(1) = 16
            Return Me.m_intStream(1)
        End Get

        Set(ByVal Value As Int32)
            If Value > 7 And Value < 17 Then Me.m_intStream(1) = Value
        End Set
    End Property
    <Browsable(False)> Public Property intTrochoidPoint() As Integer
        Get
            Return m_intTrochoidPoint
        End Get
        Set(ByVal value As Integer)
            m_intTrochoidPoint = value
        End Set
    End Property

    ''' <summary>
    ''' PD = N × Inch / P: 20 teeth at pitch 10 give 2 in, or 50.8 mm in metric. The setter keeps
    ''' the tooth count and changes the pitch: entering 2.5 in for 20 teeth stores P = 8.
    ''' </summary>
    <Browsable(False)> Public Property dblPitchDiameter() As Double
        Get
            Return intNumberOfTeeth / (dblDiametralPitch / (Inch))
        End Get
        Set(ByVal value As Double)
            dblDiametralPitch = intNumberOfTeeth / (value / (Inch))
        End Set
    End Property

    ''' <summary>
    ''' Pitch diameter in millimetres for the DIN lookup tables: metric values pass through, inch
    ''' values are multiplied by 25.4 (2 in gives 50.8 mm).
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblPitchDiameterMM() As Double
        Get
            If Units = ciUnits.Metric Then Return dblPitchDiameter
            Return dblPitchDiameter * 25.4
        End Get
    End Property

    <Browsable(False)> Public Property dblAddendum() As Double
        Get
            Return m_dblAddendum
        End Get
        Set(ByVal value As Double)
            m_dblAddendum = value
        End Set
    End Property

    ''' <summary>
    ''' Recomputed and cached in slot 5 on every read except under Free_Form. For a straight gear
    ''' under method 0 outside model creation it is (2ha + c) / P × Inch − addendum = 0.2188 − 0.1 =
    ''' 0.1188 in for the default gear; the other branches take dblWholeDepth − addendum.
    ''' </summary>
    <Browsable(False)> Public Property dblDedendum() As Double
        Get
            If Manufacturing_Method = ManuFacturingMethod.Gleason Then
                If Bevel_Type = BevelType.Straight Then
                    If frmGearTrax.blnCreatingModel Then
                        m_dblStream(5) = dblWholeDepth - dblAddendum
                    Else
                        m_dblStream(5) = (dblAddendumCoef * 2.0 + dblClearanceCoef) / dblDiametralPitch * Inch - dblAddendum
                    End If
                Else
                    m_dblStream(5) = dblWholeDepth - dblAddendum
                End If
            ElseIf Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                ' Returning the stored slot here keeps dblWholeDepth's Free_Form branch, which
                ' adds addendum and dedendum, from calling back into this getter.
                Return m_dblStream(5)
            ElseIf Manufacturing_Method = ManuFacturingMethod.Non_standard Then
                m_dblStream(5) = dblWholeDepth - dblAddendum
            Else
                m_dblStream(5) = dblWholeDepth - dblAddendum
            End If
            Return m_dblStream(5)
        End Get
        Set(ByVal value As Double)
            m_dblStream(5) = value
        End Set
    End Property
    ''' <summary>
    ''' Every branch returns 0, so dblWholeDepth receives no extra clearance.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblClearanceAdder() As Double
        Get
            If Manufacturing_Method = ManuFacturingMethod.Gleason Then

                If Bevel_Type = BevelType.Straight Then
                    Return 0
                Else
                    Return 0

                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Pitch diameter plus two full addendums (2.2 in by default), unlike dblOutsideDiameter, which
    ''' projects the addendum by cos of the pitch angle.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblAddendumCircle() As Double
        Get
            Dim myCalc As Double
            myCalc = dblPitchDiameter + 2 * dblAddendum
            Return myCalc
        End Get
    End Property

    ''' <summary>
    ''' Method 0 fixes 1.0 for Straight and 0.85 for the other types, DIN_3971 fixes 1.0, and the
    ''' stored coefficient is used only under Non_standard and Free_Form.
    ''' </summary>
    <Browsable(False)> Public Property dblAddendumCoef() As Double
        Get
            If Manufacturing_Method = ManuFacturingMethod.Gleason Then
                If Bevel_Type = BevelType.Straight Then
                    Return 1.0#
                ElseIf Bevel_Type = BevelType.Zerol Then
                    Return 0.85
                Else
                    Return 0.85
                End If
            ElseIf Manufacturing_Method = ManuFacturingMethod.DIN_3971 Then
                Return 1.0#
            Else
                Return m_dblAddendumCoef
            End If

        End Get
        Set(ByVal Value As Double)
            m_dblAddendumCoef = Value
        End Set
    End Property

    ''' <summary>
    ''' DIN_3971 reports zero backlash; its tooth thickness uses the allowance tables instead. The
    ''' stored value is kept and returns when the method changes.
    ''' </summary>
    <Browsable(False)> Public Property dblBacklash() As Double
        Get
            If Manufacturing_Method = ManuFacturingMethod.DIN_3971 Then
                Return 0
            Else
                Return m_dblBacklash
            End If
        End Get
        Set(ByVal Value As Double)
            m_dblBacklash = Value
        End Set

    End Property
    ''' <summary>
    ''' cos φ × PD: 2 × cos 20° ≈ 1.8794 in for the default gear.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblBaseDiameter() As Double
        Get
            Dim myBaseDiameter As Double
            myBaseDiameter = Math.Cos(dblPressureAngle * PIOVER180) * dblPitchDiameter
            Return myBaseDiameter
        End Get
    End Property

    ''' <summary>
    ''' π × Inch / P: 0.31416 in at pitch 10. The setter solves for P, so pitch diameter changes
    ''' with it while the tooth count stays.
    ''' </summary>
    <Browsable(False)> Public Property dblCirclePitch() As Double

        Get
            Return PI / dblDiametralPitch * Inch

        End Get
        Set(ByVal value As Double)
            dblDiametralPitch = PI / value * Inch
        End Set
    End Property

    <Browsable(False)> Public Property dblCenterDistance() As Double
        Get
            Return 0
        End Get
        Set(ByVal value As Double)

        End Set
    End Property

    ''' <summary>
    ''' Chordal tooth thickness t − t³ / (6 D²): 0.157 − 0.00387 / 24 ≈ 0.1568 in for the default
    ''' gear.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblChordalThickness() As Double
        Get
            dblChordalThickness = dblToothThickness - dblToothThickness ^ 3 / (6 * dblPitchDiameter ^ 2)
        End Get

    End Property
    ''' <summary>
    ''' Chordal addendum t² cos δ / (4 D) + addendum: 0.024649 × 0.7071 / 8 + 0.1 ≈ 0.1022 in by
    ''' default.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblChordalAddendum() As Double
        Get
            dblChordalAddendum = dblToothThickness ^ 2 * Math.Cos(dblPitchAngle * PIOVER180) / (4 * dblPitchDiameter) + dblAddendum
        End Get

    End Property

    ''' <summary>
    ''' Method 0 returns 0.188 in both branches and its setter ignores new values; DIN_3971 returns
    ''' 0.2 while its setter still stores.
    ''' </summary>
    <Browsable(False)> Public Property dblClearanceCoef() As Double
        Get
            If Manufacturing_Method = ManuFacturingMethod.Gleason Then
                If dblSpiralAngle < 0.1 Then
                    Return 0.188
                Else
                    Return 0.188
                End If
            ElseIf Manufacturing_Method = ManuFacturingMethod.DIN_3971 Then
                Return 0.2
            Else
                Return m_dblClearanceCoef
            End If
        End Get
        Set(ByVal value As Double)
            If Manufacturing_Method = ManuFacturingMethod.Gleason Then
            Else
                m_dblClearanceCoef = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same value as dblMinorDiameter: pitch diameter less two dedendums.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblDedendumCircle() As Double
        Get
            dblDedendumCircle = dblPitchDiameter - 2 * dblDedendum
        End Get

    End Property

    <Browsable(False)> Public Property dblDiametralPitch() As Double
        Get
            Return m_dblDiametralPitch
        End Get
        Set(ByVal Value As Double)
            m_dblDiametralPitch = Value
        End Set
    End Property
    ''' <summary>
    ''' Module in millimetres: pitch 10 gives 2.54 mm.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblModule() As Double
        Get
            Return 25.4 / dblDiametralPitch
        End Get
    End Property
    <Browsable(False)> Public Property dblFilletCoef() As Double
        Get
            If Manufacturing_Method = ManuFacturingMethod.Gleason Then
                If dblSpiralAngle < 0.001 Then
                    Return 0.282
                Else
                    Return 0.282
                End If
            ElseIf Manufacturing_Method = ManuFacturingMethod.DIN_3971 Then
                Return 0.25
            Else
                ' Under Non_standard and Free_Form a stored coefficient of 0 falls back to 0.282.
                If m_dblFilletCoef = 0 Then
                    Return 0.282
                Else
                    Return m_dblFilletCoef
                End If
            End If
        End Get
        Set(ByVal Value As Double)
            m_dblFilletCoef = Value
        End Set
    End Property
    ''' <summary>
    ''' Radius = coefficient / P × Inch: 0.282 / 10 = 0.0282 in. The setter converts back to a
    ''' coefficient and stores it, while method 0 and DIN_3971 keep returning their fixed
    ''' coefficients.
    ''' </summary>
    <Browsable(False)> Public Property dblFilletRadius() As Double

        Get
            dblFilletRadius = dblFilletCoef / (dblDiametralPitch) * (Inch)

        End Get
        Set(ByVal value As Double)
            dblFilletCoef = (value / (Inch)) * dblDiametralPitch
        End Set
    End Property

    <Browsable(False)> Public Property dblAddendumModification() As Double

        Get
            ' Addendum modification as a length, coefficient × Inch / P: 0.2 at pitch 10 is 0.02
            ' in.
            Return (1.0 / dblDiametralPitch * Inch) * m_dblAddModCoef
        End Get
        Set(ByVal value As Double)
            If Me.dblNormalPitch <> 0 Then dblAddModCoef = value / (1 / dblDiametralPitch * Inch)
        End Set
    End Property
    <Browsable(False)> Public Property dblAddModCoef() As Double

        Get
            Return m_dblAddModCoef

        End Get
        Set(ByVal value As Double)
            m_dblAddModCoef = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the fields directly, so under method 0 or DIN_3971 it uses m_dblAddendumCoef rather
    ''' than the fixed coefficient dblAddendumCoef returns.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblNormalAddendum() As Double
        Get
            Return m_dblAddendumCoef / m_dblDiametralPitch * Inch
        End Get
    End Property

    ''' <summary>
    ''' (ha + c) / P × Inch in every branch: (1 + 0.188) / 10 = 0.1188 in by default.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblNormalDedendum() As Double
        Get
            If Manufacturing_Method = ManuFacturingMethod.Gleason Then

                If dblSpiralAngle < 0.1 Then
                    Return (dblAddendumCoef + dblClearanceCoef) / dblDiametralPitch * Inch
                Else
                    Return (dblAddendumCoef + dblClearanceCoef) / dblDiametralPitch * Inch

                End If
            Else
                Return (dblAddendumCoef + dblClearanceCoef) / dblDiametralPitch * Inch

            End If
        End Get
    End Property

    <Browsable(False)> Public Property dblNormalPitch() As Double
        Get
            Return 0
        End Get
        Set(ByVal value As Double)

        End Set
    End Property
    <Browsable(False)> Public Property intNumberOfTeeth() As Int32
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal value As Int32)
            ' Counts of 0 or less and of 1000 or more are ignored.
            If value >= 1000 Or value <= 0 Then
                Exit Property
            End If
            ' Parsed as (m_intNumberOfTeeth = value) = False, so the block runs only when the
            ' count changes; the count is stored before SetBevelPair and RecalculateALL run, so
            ' they see the new value.
            If m_intNumberOfTeeth = value = False Then
                m_intNumberOfTeeth = value
                If Not (Default1.objActivePosition Is Nothing) Then Default1.objActivePosition.SetBevelPair()
                RecalculateALL()
            End If
            m_intNumberOfTeeth = value
        End Set
    End Property

    ''' <summary>
    ''' PD + 2 × addendum × cos δ: 2 + 2 × 0.1 × 0.7071 ≈ 2.1414 in for the default gear.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblOutsideDiameter() As Double
        Get
            Dim myOD As Double
            myOD = (dblPitchDiameter + 2 * (Math.Cos(dblPitchAngle * PIOVER180) * dblAddendum))
            Return myOD
        End Get
    End Property

    ''' <summary>
    ''' DIN_3971 fixes 20°; the other methods use the stored angle, and a method value outside the
    ''' enum also gets 20.
    ''' </summary>
    <Browsable(False)> Public Property dblPressureAngle() As Double
        Get
            Select Case Manufacturing_Method
                Case ManuFacturingMethod.DIN_3971
                    Return 20.0#
                Case ManuFacturingMethod.Free_Form
                    Return m_dblPressureAngle
                Case ManuFacturingMethod.Gleason
                    Return m_dblPressureAngle
                Case ManuFacturingMethod.Non_standard
                    Return m_dblPressureAngle
            End Select
            Return 20.0#
        End Get
        Set(ByVal Value As Double)
            m_dblPressureAngle = Value
        End Set
    End Property
    ''' <summary>
    ''' Tooth thickness carried from the outer end to mid-face by (A − F / 2) / A: 0.157 × (1.4142 −
    ''' 0.25) / 1.4142 ≈ 0.1292 in by default.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblToothThicknessMean() As Double
        Get
            Return dblToothThickness * ((dblConeDistance - dblFaceWidth / 2) / dblConeDistance)
        End Get

    End Property

    ''' <summary>
    ''' Method 0 and Free_Form return the stored thickness. DIN_3971 and Non_standard recompute it
    ''' from half the circular pitch plus 2x tan φ, then add the DIN upper allowance or subtract
    ''' backlash, and cache the result in the field.
    ''' </summary>
    <Browsable(False)> Public Property dblToothThickness() As Double

        Get
            If Manufacturing_Method = ManuFacturingMethod.Gleason Then

                Return m_dblToothThickness
            ElseIf Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                Return m_dblToothThickness

            ElseIf Manufacturing_Method = ManuFacturingMethod.DIN_3971 Then
                ' The allowance is in micrometres: / 1000 gives mm, / 1000 / 25.4 gives inches.
                ' Metric pitch 10 with allowance series f at 50.8 mm pitch diameter: 7.98 / 2 − 19
                ' / 1000 ≈ 3.971 mm.
                If Units = ciUnits.Metric Then
                    m_dblToothThickness = Me.dblCirclePitch / 2 + Me.dblAddendumModification * Tan(Me.dblPressureAngle * Formulas.PIOVER180) * 2 + Me.intDIN3967UpperToothThicknessAllowance / 1000
                Else
                    m_dblToothThickness = Me.dblCirclePitch / 2 + Me.dblAddendumModification * Tan(Me.dblPressureAngle * Formulas.PIOVER180) * 2 + Me.intDIN3967UpperToothThicknessAllowance / 1000 / 25.4
                End If
                Return m_dblToothThickness
            Else
                ' Non_standard: half pitch plus the modification term minus backlash, so backlash
                ' 0.002 at pitch 10 gives 0.15708 − 0.002 = 0.15508 in.
                m_dblToothThickness = Me.dblCirclePitch / 2 + Me.dblAddendumModification * Tan(Me.dblPressureAngle * Formulas.PIOVER180) * 2 - Me.dblBacklash
                Return m_dblToothThickness

            End If
        End Get

        Set(ByVal value As Double)
            ' IsDirty is raised only when the value actually changes.
            If m_dblToothThickness <> value Then IsDirty = True
            m_dblToothThickness = value
        End Set
    End Property

    <Browsable(False)> Public ReadOnly Property dblXDistance() As Double
        Get
            Return 0
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property dblYDistance() As Double
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Free_Form sums the entered addendum and dedendum; other methods use (2ha + c) / P × Inch
    ''' plus dblClearanceAdder, 0.2188 in for the default gear.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblWholeDepth() As Double
        Get
            If Manufacturing_Method = ManuFacturingMethod.Free_Form Then Return (Me.dblAddendum + Me.dblDedendum)
            Return (dblAddendumCoef * 2.0 + dblClearanceCoef) / dblDiametralPitch * Inch + dblClearanceAdder

        End Get
    End Property

    ''' <summary>
    ''' 2ha / P × Inch: 0.2 in by default.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblWorkingDepth() As Double
        Get
            Return ((dblAddendumCoef * 2)) / dblDiametralPitch * Inch
        End Get
    End Property
    ''' <summary>
    ''' c / P × Inch: 0.0188 in by default.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblClearance() As Double
        Get
            Return dblClearanceCoef / dblDiametralPitch * Inch
        End Get
    End Property

    ''' <summary>
    ''' dblApexToPitchDiameter / cos δ equals PD / (2 sin δ), the same length as dblConeDistance
    ''' (1.4142 by default).
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblPitchPointToApex() As Double
        Get
            Return dblApexToPitchDiameter / Math.Cos(dblPitchAngle * PIOVER180)

        End Get
    End Property

    <Browsable(False)> Public Property dblFaceWidth() As Double
        Get
            Return m_dblFaceWidth
        End Get
        Set(ByVal Value As Double)
            m_dblFaceWidth = Value
        End Set
    End Property

    <Browsable(False)> Public ReadOnly Property dblFaceToBack() As Double
        Get
            Return dblApextoBack - dblApexToFace
        End Get
    End Property

    ''' <summary>
    ''' atan(dedendum / cone distance) in degrees: atan(0.1188 / 1.4142) ≈ 4.80° by default.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblDedendumAngle() As Double
        Get
            Return Math.Atan(dblDedendum / dblConeDistance) / PIOVER180

        End Get
    End Property

    ''' <summary>
    ''' Pitch angle plus dedendum angle, about 49.80° for the default gear.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblFaceAngleofBlank() As Double

        Get
            Return Me.dblPitchAngle + Me.dblDedendumAngle
        End Get
    End Property

    ''' <summary>
    ''' Axial distance from the pitch apex to the back: apex-to-crown plus crown-to-back.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblApextoBack() As Double
        Get
            Return (dblPitchApexToCrown + dblCrowntoBack)
        End Get
    End Property

    <Browsable(False)> Public Property dblCrowntoBack() As Double
        Get
            Return m_dblCrownToBack
        End Get
        Set(ByVal Value As Double)
            m_dblCrownToBack = Value
        End Set
    End Property

    ''' <summary>
    ''' (90 − δ) × 2: a 45° pitch angle gives 90.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblBackConeAngle() As Double
        Get
            Return (90.0 - dblPitchAngle) * 2.0
        End Get
    End Property

    ''' <summary>
    ''' Largest mounting distance the back cone allows: cone distance + ((OD − hub diameter) / 2 −
    ''' fillet) / tan(90 − back angle) + fillet + projection, with the hub terms counted only when
    ''' hub diameter and projection are both positive. Default gear: 1.4142 + 1.0707 / tan 45° ≈
    ''' 2.4849.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblMountingDistanceMax() As Double
        Get
            Dim myMountingDistanceMax As Double, dblApexToHub As Double = 0
            Dim dblHubRad As Double = 0
            Dim dblFilletInch As Double = 0 'Fillet in Inches
            If Me.dblHubDiameterSide(1) > 0 And Me.dblHubProjectionSide(1) > 0 Then
                dblApexToHub = Me.dblHubProjectionSide(1)
                dblHubRad = Me.dblHubDiameterSide(1)
                dblFilletInch = Me.dblHubFilletSide(1)
            End If
            myMountingDistanceMax = dblConeDistance + ((dblOutsideDiameter - dblHubRad) / 2 - dblFilletInch) / Math.Tan((90.0 - dblBackAngle) * (PIOVER180)) + dblFilletInch + dblApexToHub
            Return (myMountingDistanceMax)

        End Get
    End Property

    ''' <summary>
    ''' tan(back angle) × (OD − hub diameter) / 2 + fillet + projection + apex-to-crown; for the
    ''' default gear without a hub 1.0707 + 0.9293 ≈ 2.0.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblCrowntoBackMax() As Double
        Get
            Dim myCrowntoBackMax As Double, dblApexToHub As Double = 0
            Dim dblHubRad As Double = 0
            Dim dblFilletInch As Double = 0 'Fillet in Inches
            If Me.dblHubDiameterSide(1) > 0 And Me.dblHubProjectionSide(1) > 0 Then
                dblApexToHub = Me.dblHubProjectionSide(1)
                dblHubRad = Me.dblHubDiameterSide(1)
                dblFilletInch = Me.dblHubFilletSide(1)
            End If
            myCrowntoBackMax = Math.Tan(Me.dblBackAngle * PIOVER180) * (dblOutsideDiameter - dblHubRad) / 2 + dblFilletInch + dblApexToHub + Me.dblPitchApexToCrown
            Return (myCrowntoBackMax)

        End Get
    End Property
    ''' <summary>
    ''' Back cone distance in mm, 0.5 × N × module × Secant of the pitch angle; Rvk and Rv build on
    ''' it.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblBackConeDistance_mm() As Double
        Get
            Return 0.5 * Me.intNumberOfTeeth * Me.dblModule * Secant(Me.dblPitchAngle * Formulas.PIOVER180)

        End Get
    End Property

    ''' <summary>
    ''' Adds the addendum converted to millimetres (× 25.4 / Inch).
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblRvk_mm() As Double
        Get
            Dim myRvk_mm As Double
            myRvk_mm = Me.dblBackConeDistance_mm + dblAddendum * 25.4 / Inch
            Return myRvk_mm
        End Get

    End Property
    ''' <summary>
    ''' Base radius times Secant of the pitch angle, converted to millimetres.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblRvg_mm() As Double
        Get
            Dim myRvg_mm As Double
            myRvg_mm = Me.dblBaseDiameter / 2 * Secant(Me.dblPitchAngle * Formulas.PIOVER180) * 25.4 / Inch
            Return myRvg_mm
        End Get

    End Property
    <Browsable(False)> Public ReadOnly Property dblRv_mm() As Double
        Get
            Dim myRv_mm As Double
            myRv_mm = Me.dblBackConeDistance_mm
            Return myRv_mm
        End Get

    End Property
    ''' <summary>
    ''' PD / (2 sin δ): 1.4142 for the default gear. The mean thickness, dedendum angle, root angle
    ''' and crowning calculations all measure along this length.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblConeDistance() As Double
        Get
            Return dblPitchDiameter / (2 * Math.Sin(dblPitchAngle * PIOVER180))
        End Get

    End Property

    <Browsable(False)> Public Property dblFaceAngle() As Double

        Get
            Return m_dblFaceAngle
        End Get
        Set(ByVal value As Double)
            ' A value of 0 selects the automatic face angle atan(addendum / √((PD/2)² +
            ' apex-to-crown²)) + pitch angle; for the default gear atan(0.1 / 1.3651) + 45 ≈
            ' 49.19°. The intermediate is held in Single precision.
            If value = 0 Then
                Dim mySpecialFaceAngle As Single = Math.Sqrt((dblPitchDiameter / 2) ^ 2 + dblPitchApexToCrown ^ 2)
                mySpecialFaceAngle = Math.Atan(dblAddendum / mySpecialFaceAngle)
                mySpecialFaceAngle = mySpecialFaceAngle / Formulas.PIOVER180
                m_dblFaceAngle = mySpecialFaceAngle + dblPitchAngle
            Else
                m_dblFaceAngle = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pitch angle minus atan(dedendum / cone distance): 45 − 4.80 = 40.20° by default. Above 90
    ''' the result is reduced by a further 90.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblRootAngle() As Double

        Get
            If dblPitchAngle <= 90 Then

                Return -Math.Atan(dblDedendum / (dblPitchDiameter / 2 / Math.Sin(dblPitchAngle * PIOVER180))) / PIOVER180 + dblPitchAngle
            Else

                Return -Math.Atan(dblDedendum / (dblPitchDiameter / 2 / Math.Sin(dblPitchAngle * PIOVER180))) / PIOVER180 + dblPitchAngle - 90
            End If
        End Get

    End Property

    <Browsable(False)> Public Property dblPitchAngle() As Double
        Get
            ' Values strictly within 0.005 of 90 read back as 89.995, so cos δ does not reach zero
            ' in the formative-diameter and apex divisions.
            If m_dblPitchAngle > 90 - 0.005 And m_dblPitchAngle < 90 + 0.005 Then Return 90 - 0.005
            Return m_dblPitchAngle
        End Get
        Set(ByVal Value As Double)
            m_dblPitchAngle = Value
        End Set

    End Property

    ''' <summary>
    ''' Until Angle_Back sets the manual flag the back angle equals the pitch angle.
    ''' </summary>
    <Browsable(False)> Public Property dblBackAngle() As Double

        Get
            If m_blnBackAngleManual = True Then
                Return m_dblBackAngle
            Else
                Return dblPitchAngle
            End If
        End Get
        Set(ByVal Value As Double)
            ' Only angles above 0 and up to 90 are stored; others leave the previous manual value.
            If Value > 0 And Value <= 90 Then
                m_dblBackAngle = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Automatic mode copies the back angle into the field when a web thicker than 0.001 exists and
    ''' reports 0 when there is none; a manual angle is returned as stored.
    ''' </summary>
    <Browsable(False)> Public Property dblFrontAngle() As Double
        Get
            If m_blnFrontAngleManual = False Then
                If dblWeb > 0.001 Then
                    m_dblFrontAngle = dblBackAngle
                Else
                    Return 0
                End If
            End If
            Return m_dblFrontAngle
        End Get
        Set(ByVal Value As Double)
            m_dblFrontAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' Straight and BevelType 3 report 0 regardless of the stored angle; Spiral and BevelType 0
    ''' replace a stored 0 with 35 and write it back.
    ''' </summary>
    <Browsable(False)> Public Property dblSpiralAngle() As Double
        Get
            If Bevel_Type = BevelType.Zerol Then
                Return 0

            ElseIf Bevel_Type = BevelType.Straight Then
                Return 0

            ElseIf Bevel_Type = BevelType.Oblavio_TruSpiral Then
                If m_dblSpiralAngle = 0 Then m_dblSpiralAngle = 35
                Return m_dblSpiralAngle
            ElseIf Bevel_Type = BevelType.Spiral Then
                If m_dblSpiralAngle = 0 Then m_dblSpiralAngle = 35
                Return m_dblSpiralAngle

            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Double)
            m_dblSpiralAngle = Value
        End Set
    End Property

    <Browsable(False)> Public Property dblFormulaToothThickness() As Double
        Get
            Return m_dblFormulaToothThickness
        End Get
        Set(ByVal Value As Double)
            m_dblFormulaToothThickness = Value

        End Set
    End Property

    ''' <summary>
    ''' The getter drops a stored web to 0 when it exceeds dblMaxWebThickness, for example after
    ''' face width or hub changes; the setter ignores values above that limit.
    ''' </summary>
    <Browsable(False)> Public Property dblWeb() As Double

        Get
            If m_dblWeb > dblMaxWebThickness Then m_dblWeb = 0
            Return m_dblWeb
        End Get
        Set(ByVal Value As Double)
            If Value <= dblMaxWebThickness Then m_dblWeb = Value
        End Set
    End Property

    <Browsable(False)> Public ReadOnly Property dblDiameterAtBackCone() As Double
        Get
            Dim myDiameterAtBackCone As Double
            ' A back angle of exactly 90 or 270 returns the outside diameter without the taper
            ' term.
            If Me.dblBackAngle = 90 Or Me.dblBackAngle = 270 Then Return Me.dblOutsideDiameter
            ' myDiameterAtBackCone briefly holds apex-to-crown; subtracting it from mounting
            ' distance less projection leaves crown-to-back less the hub projection.
            myDiameterAtBackCone = dblPitchApexToCrown

            ' myCrownToBack is the axial distance from crown to back face. The diameter shrinks by 2 · myCrownToBack
            ' · tan(90 − back angle): at 45 degrees with myCrownToBack = 0.5 it becomes OD − 1.0.
            Dim myCrownToBack As Double = dblMountingDistance - Me.dblHubProjectionSide(1) - myDiameterAtBackCone
            myDiameterAtBackCone = dblOutsideDiameter - (myCrownToBack * 2 * (Math.Tan((90.0! - dblBackAngle) * PIOVER180)))

            Return myDiameterAtBackCone
        End Get
    End Property

    ''' <summary>
    ''' Back face position (mounting distance less hub projection) minus the web thickness.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblApexToWeb() As Double
        Get
            Dim myApexToWeb As Double
            myApexToWeb = dblMountingDistance - Me.dblHubProjectionSide(1) - dblWeb
            Return myApexToWeb
        End Get

    End Property
    ''' <summary>
    ''' 0 without a web. Otherwise the face-end diameter shrinks along the front cone by 2 ×
    ''' (apex-to-web − apex-to-face) × tan(90 − front angle): a 0.2 axial run at 45° removes 0.4. A
    ''' front angle outside 0 to 180 keeps the face-end diameter.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblWebDiameter() As Double
        Get
            Dim myWebDiameter As Double
            If Me.dblWeb = 0 Then Return 0

            myWebDiameter = dblApexToWeb - dblApexToFace
            If dblFrontAngle > 0 And dblFrontAngle < 180 Then
                myWebDiameter = dblDiameterAtFace - myWebDiameter * 2 * System.Math.Tan(((90.0 - dblFrontAngle) * PIOVER180))
            Else
                myWebDiameter = dblDiameterAtFace
            End If
            Return myWebDiameter
        End Get
    End Property
    ''' <summary>
    ''' Axial position of the back face, crown-to-back + apex-to-crown − hub projection; PartCAD
    ''' passes it to the hub revolve sketches.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblMidPlane() As Double
        Get
            Dim myMidPlane As Double
            myMidPlane = Me.dblCrowntoBack + dblPitchApexToCrown - Me.dblHubProjectionSide(1)
            Return myMidPlane
        End Get

    End Property

    <Browsable(False)> Public ReadOnly Property dblApexToPitchDiameter() As Double
        Get
            ' A Double compared with Nothing is compared with 0, so a zero pitch angle returns 0
            ' before dividing by tan 0. Otherwise PD / 2 / tan δ, which is 1 / tan 45° = 1 by
            ' default.
            If Me.dblPitchAngle = Nothing Then Return 0
            Dim myCalc As Double
            myCalc = Me.dblPitchDiameter / 2.0 / Math.Tan(dblPitchAngle * PIOVER180)

            Return myCalc
        End Get

    End Property
    ''' <summary>
    ''' Up to 90° the face width is stretched by 1 / cos(δ − face angle) and its axial part along
    ''' the face cone is taken from apex-to-crown. Default gear: 0.5 / cos 4.842° ≈ 0.5018, times
    ''' cos 49.842° ≈ 0.3236, gives 0.9293 − 0.3236 ≈ 0.6057. Above 90 the face end lies beyond the
    ''' crown.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblApexToFace() As Double
        Get
            Dim myApexToFace, dblFWTemp As Double

            If dblPitchAngle <= 90 Then
                dblFWTemp = Me.m_dblFaceWidth / Math.Cos((Me.dblPitchAngle - Me.dblFaceAngle) * PIOVER180)
                myApexToFace = Me.dblPitchApexToCrown - Math.Cos(Me.dblFaceAngle * PIOVER180) * dblFWTemp

            Else
                dblFWTemp = Me.m_dblFaceWidth * Math.Sin(Me.dblFaceAngle * PIOVER180)
                myApexToFace = Me.dblPitchApexToCrown + dblFWTemp

            End If
            Return myApexToFace
        End Get

    End Property
    ''' <summary>
    ''' Apex-to-pitch-diameter less the axial part of the addendum: 1 − 0.1 × sin 45° ≈ 0.9293 by
    ''' default.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblPitchApexToCrown() As Double
        Get
            Dim myPitchApexToCrown As Double
            myPitchApexToCrown = dblApexToPitchDiameter - Math.Sin(dblPitchAngle * PIOVER180) * dblAddendum

            Return myPitchApexToCrown

        End Get

    End Property
    ''' <summary>
    ''' Face-to-back length less the hub radius and fillet when a side-1 hub exists; dblWeb rejects
    ''' or clears webs above this.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblMaxWebThickness() As Double
        Get
            Dim dblWebSide1 As Double
            If Me.dblHubDiameterSide(1) > 0 And Me.dblHubProjectionSide(1) > 0 Then dblWebSide1 = Me.dblHubDiameterSide(1) / 2 + Me.dblHubFilletSide(1) Else dblWebSide1 = 0

            Return dblFaceToBack - dblWebSide1

        End Get
    End Property

    ''' <summary>
    ''' Axial room on the back cone from OD / 2 down to the hub (radius + fillet) or, without a hub,
    ''' to the bore (radius + chamfer), divided by tan(90 − back angle).
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblMaxCrowntoBackFace() As Double
        Get

            Dim dblWebSide1 As Double
            If Me.dblHubDiameterSide(1) > 0 And Me.dblHubProjectionSide(1) > 0 Then dblWebSide1 = Me.dblHubDiameterSide(1) / 2 + Me.dblHubFilletSide(1) Else dblWebSide1 = Me.dblBore(Me) / 2 + Me.dblBoreChamfer
            Return (Me.dblOutsideDiameter / 2 - dblWebSide1) / Math.Tan((90.0 - dblBackAngle) * PIOVER180)
        End Get
    End Property

    ''' <summary>
    ''' Like dblMaxCrowntoBackFace, but the inner limit is the larger of hub radius + fillet and
    ''' bore radius + chamfer, so a hub smaller than the bore does not raise the limit.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblMaxCrowntoBack() As Double
        Get

            Dim dblWebSide1 As Double
            Dim dblCore As Double
            If Me.dblHubDiameterSide(1) > 0 And Me.dblHubProjectionSide(1) > 0 Then dblWebSide1 = Me.dblHubDiameterSide(1) / 2 + Me.dblHubFilletSide(1) Else dblWebSide1 = 0
            dblCore = Me.dblBore(Me) / 2 + Me.dblBoreChamfer
            If dblWebSide1 > dblCore Then
                Return (Me.dblOutsideDiameter / 2 - dblWebSide1) / Math.Tan((90.0 - dblBackAngle) * PIOVER180)
            Else
                Return (Me.dblOutsideDiameter / 2 - dblCore) / Math.Tan((90.0 - dblBackAngle) * PIOVER180)
            End If
        End Get
    End Property

    'Applies only to the PINION and NOT the GEAR
    <Browsable(False)> Public ReadOnly Property dblApexToHubMountMax() As Double
        Get
            Dim dblMaxApexToHubMount As Double
            ' Apex-to-crown plus the axial run of the back cone from OD / 2 to the axis.
            dblMaxApexToHubMount = Me.dblPitchApexToCrown + (Me.dblOutsideDiameter / 2) / Math.Tan((90.0! - dblBackAngle) * PIOVER180)
            Return dblMaxApexToHubMount
        End Get
    End Property
    ''' <summary>
    ''' Apex-to-crown plus crown-to-back: 0.9293 + 0.25 ≈ 1.1793 for the default gear.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblMountingDistance() As Double
        Get

            Dim myMD As Double

            myMD = dblPitchApexToCrown + Me.dblCrowntoBack

            Return myMD
        End Get

    End Property
    ''' <summary>
    ''' The face-end diameter is the OD less twice the radial drop along the face cone, 2 × tan(face
    ''' angle) × (apex-to-crown − apex-to-face). Default gear: 2 × 1.185 × 0.3236 ≈ 0.767, so about
    ''' 1.374 in. Above 90 the drop is divided by tan(face angle) and added.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblDiameterAtFace() As Double
        Get
            Dim myDiameterAtFaceEnd As Double = 1

            If dblPitchAngle <= 90 Then
                myDiameterAtFaceEnd = dblPitchApexToCrown - dblApexToFace

                myDiameterAtFaceEnd = (Math.Tan(Me.dblFaceAngle * Formulas.PIOVER180)) * myDiameterAtFaceEnd
                myDiameterAtFaceEnd = dblOutsideDiameter - myDiameterAtFaceEnd * 2

            Else
                myDiameterAtFaceEnd = dblPitchApexToCrown - dblApexToFace
                myDiameterAtFaceEnd = myDiameterAtFaceEnd / Math.Tan(Me.dblFaceAngle * Formulas.PIOVER180)
                myDiameterAtFaceEnd = dblOutsideDiameter + myDiameterAtFaceEnd * 2
            End If
            Return myDiameterAtFaceEnd
        End Get
    End Property

    ''' <summary>
    ''' Negative projections are ignored and the old value kept.
    ''' </summary>
    Public Overrides Property dblHubProjectionSide(ByVal Index As Short) As Double
        Get
            Return m_dblHubProjectionSide(Index)
        End Get
        Set(ByVal Value As Double)
            If Value >= 0 Then m_dblHubProjectionSide(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Hub diameters share m_dblStream with other values: Index 1 and 2 map to slots 1 and 2
    ''' directly, and any other index reads or writes the slot of that number.
    ''' </summary>
    Public Overrides Property dblHubDiameterSide(ByVal Index As Short) As Double
        Get
            Return m_dblStream(Index)
        End Get
        Set(ByVal Value As Double)
            m_dblStream(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the tooth profile, rebuilding it when Recalculate or blnCreatingModel is set or the
    ''' cache is missing or shorter than 10 entries. mScale, AddendumAdder and myDrop take effect
    ''' only on a rebuild; a cached call returns the earlier array whatever they are. The array
    ''' returned is the cache itself, not a copy.
    ''' </summary>
    Public ReadOnly Property myDB(ByVal mScale As Single, ByVal AddendumAdder As Double, ByVal myDrop As Double) As Double()
        Get
            If m_dblDB Is Nothing Then
                Recalculate = True
            Else
                If m_dblDB.Length < 10 Then Recalculate = True
            End If
            Dim myInvolute As Short
            If Recalculate Or frmGearTrax.blnCreatingModel Then
                m_dblDB = New Double(2) {}
                ' Pitch angles above 90 use CreateToothArrayBevelINTonly, the rest
                ' CreateToothArrayBevel2015Rev1; both fill m_dblDB and report the involute count.
                If dblPitchAngle > 90 Then
                    Formulas.CreateToothArrayBevelINTonly(Me, m_dblDB, myInvolute, mScale, AddendumAdder, myDrop)
                Else
                    Formulas.CreateToothArrayBevel2015Rev1(Me, m_dblDB, myInvolute, mScale, AddendumAdder, myDrop)
                End If
                intInvolute = myInvolute
                ' Clearing the flag lets later calls reuse the cache until a setter raises it
                ' again.
                Recalculate = False
                Return m_dblDB
            Else
                Return m_dblDB
            End If
        End Get
    End Property

    <Browsable(False)> Public Property intInvolute() As Short
        Get
            Return m_intInvolute
        End Get
        Set(ByVal value As Short)
            m_intInvolute = value
        End Set
    End Property

#End Region

#Region "Get Set Pass in build in Bevel Object"

    Public Enum BevelType
        Oblavio_TruSpiral
        Straight
        Spiral
        Zerol
    End Enum

    Public Enum SpiralDirection
        Right_Hand
        Left_hand
    End Enum

    ''' <summary>
    ''' Stored and flagged for recalculation; the hand goes to the guide-point builders in PartCAD
    ''' and colSweepSketches and to the pitch-line drawing.
    ''' </summary>
    <Category("d Spiral Angles"), Description("The hand of the spiral angle is indicated by the direction in which the teeth curve away from the axis.  The mating gear is always the opposite hand.")> _
    Public Property Spiral_Direction() As SpiralDirection
        Get
            Return m_strHandOfSpiral
        End Get
        Set(ByVal Value As SpiralDirection)
            If blnLocked Then
                Exit Property
            End If
            Recalculate = True
            m_strHandOfSpiral = Value
        End Set
    End Property

    ''' <summary>
    ''' For gears whose spiral angle rounds below 0.001 (Straight and BevelType 3) under method 0, K
    ''' is derived rather than stored: it uses the tooth counts of the assembly's objBevel01 and
    ''' objBevel02, not this gear's, and overwrites m_dblKFactor. Other types and methods return the
    ''' stored value.
    ''' </summary>
    <Browsable(False)> Public Property dblKFactor() As Double
        Get
            If Round(dblSpiralAngle, 4) < 0.001 Then

                If Manufacturing_Method = ManuFacturingMethod.Gleason Then

                    Dim myGearRatio As Single
                    myGearRatio = DefaultGTX.objBevel01.intNumberOfTeeth / DefaultGTX.objBevel02.intNumberOfTeeth
                    m_dblKFactor = 0
                    ' Pinions with 25 or more teeth, or fewer than 13, get 0. For 13 to 24 teeth,
                    ' 0 is returned when the ratio exceeds that row's limit; otherwise the Select
                    ' falls through to the formula below.
                    Select Case DefaultGTX.objBevel01.intNumberOfTeeth
                        Case Is >= 25
                            Return m_dblKFactor
                        Case 24
                            If myGearRatio > 0.18 Then Return m_dblKFactor
                        Case 23
                            If myGearRatio > 0.24 Then Return m_dblKFactor
                        Case 22
                            If myGearRatio > 0.285 Then Return m_dblKFactor
                        Case 21
                            If myGearRatio > 0.325 Then Return m_dblKFactor
                        Case 20
                            If myGearRatio > 0.375 Then Return m_dblKFactor
                        Case 19
                            If myGearRatio > 0.415 Then Return m_dblKFactor
                        Case 18
                            If myGearRatio > 0.455 Then Return m_dblKFactor
                        Case 17
                            If myGearRatio > 0.495 Then Return m_dblKFactor
                        Case 16
                            If myGearRatio > 0.535 Then Return m_dblKFactor
                        Case 15
                            If myGearRatio > 0.565 Then Return m_dblKFactor
                        Case 14
                            If myGearRatio > 0.595 Then Return m_dblKFactor
                        Case 13
                            If myGearRatio > 0.63 Then Return m_dblKFactor
                        Case Else
                            Return 0

                    End Select
                    ' K = 3 / N1 − (2.7 / N2 + 0.1): 15 and 45 teeth (ratio 0.333, below 0.565)
                    ' give 0.2 − 0.16 = 0.04.
                    m_dblKFactor = 3 / DefaultGTX.objBevel01.intNumberOfTeeth - (2.7 / DefaultGTX.objBevel02.intNumberOfTeeth + 0.1)

                End If
            End If
            Return m_dblKFactor
        End Get
        Set(ByVal Value As Double)
            If blnLocked Then
                Exit Property
            End If
            m_dblKFactor = Value
        End Set
    End Property

    ''' <summary>
    ''' cos of the spiral angle: 1 for straight gears, about 0.8192 at 35°.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblSpiralFactor() As Double
        Get
            Return Math.Cos(Me.dblSpiralAngle * Formulas.PIOVER180)
        End Get
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(213), Description("Sets the distance from the Crown to the Back (end of hub).  Changing this will also change the Hub Projection value.")> _
    Public Property Crown_To_Back() As String
        Get
            Return Format(Me.dblCrowntoBack, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True And Temp >= 0 Then
                ' Negative or unparsed entries are ignored. With a hub the projection grows by the
                ' same amount as crown-to-back, so the back face stays put: 0.6 → 0.8 adds 0.2 to
                ' the projection. Without a hub the entry is capped at dblMaxCrowntoBack.
                If Me.dblHubProjectionSide(1) > 0 And Me.dblHubDiameterSide(1) > 0 Then
                    Dim Offset As Double = Temp - Me.dblCrowntoBack
                    Me.dblHubProjectionSide(1) = Me.dblHubProjectionSide(1) + Offset
                    Me.dblCrowntoBack = Temp
                Else
                    If Temp > Me.dblMaxCrowntoBack Then
                        Temp = Me.dblMaxCrowntoBack
                    End If
                    Me.dblCrowntoBack = Temp
                End If
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(213), Description("Sets the distance from the Crown to the Back Face (start of hub).  Changing this will also change the Hub Projection value.")> _
    Public Property Crown_To_Back_Face() As String

        Get
            ' Mounting distance less apex-to-crown is crown-to-back, so with a hub this shows
            ' crown-to-back minus projection and without one crown-to-back itself.
            Dim Temp As Double
            If Me.dblHubProjectionSide(1) > 0 And Me.dblHubDiameterSide(1) > 0 Then
                Temp = (Me.dblMountingDistance - Me.dblPitchApexToCrown - dblHubProjectionSide(1))
            Else
                Temp = (Me.dblMountingDistance - Me.dblPitchApexToCrown)
            End If

            Return Format(Temp, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If

            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True And Temp >= 0 Then
                ' With a hub, crown-to-back is kept and the projection absorbs the change: moving
                ' the face from 0.4 to 0.3 adds 0.1 to the projection. Without a hub the entry is
                ' capped at dblMaxCrowntoBackFace and stored as crown-to-back.
                If Me.dblHubProjectionSide(1) > 0 And Me.dblHubDiameterSide(1) > 0 Then
                    Dim Offset As Double = Me.dblCrowntoBackFace - Temp
                    Me.dblHubProjectionSide(1) = Me.dblHubProjectionSide(1) + Offset
                Else
                    If Temp > Me.dblMaxCrowntoBackFace Then
                        Temp = Me.dblMaxCrowntoBackFace
                    End If
                    Me.dblCrowntoBack = Temp
                End If
            End If
        End Set

    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(223), Description("Sets the distance from the Crown to the Apex.")> _
    Public ReadOnly Property Crown_To_Apex() As String
        Get

            Return Format(Me.dblPitchApexToCrown, strDecimals & LengthUnits)
        End Get

    End Property

    <Browsable(False)> Public ReadOnly Property dblCrowntoBackFace() As Double
        Get

            If Me.dblHubDiameterSide(1) > 0 And Me.dblHubProjectionSide(1) > 0 Then
                Return (Me.dblMountingDistance - Me.dblPitchApexToCrown - dblHubProjectionSide(1))

            Else
                Return (Me.dblMountingDistance - Me.dblPitchApexToCrown)

            End If

        End Get
    End Property

    ''' <summary>
    ''' Mounting distance is not stored; the setter turns an entry into crown-to-back, and with a
    ''' hub also into projection.
    ''' </summary>
    <Category("e Gear Geometry Data"), PropertyOrder(214), Description("Sets the distance from the Pitch Apex to the end of the hub.")> _
    Public Property Mounting_Distance() As String
        Get

            Return Format(Me.dblMountingDistance, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True Then
                Dim CrownToBackMax As Double = Me.dblMaxCrowntoBackFace
                ' Without projection, crown-to-back becomes entry − apex-to-crown (1.5 − 0.9293 ≈
                ' 0.5707 for the default gear), capped at dblMaxCrowntoBack; an entry smaller than
                ' apex-to-crown also yields dblMaxCrowntoBack.
                If Me.dblHubProjectionSide(1) <= 0 Then
                    'No hub projection.
                    If Temp > dblPitchApexToCrown + dblMaxCrowntoBack Then
                        Me.m_dblCrownToBack = Me.dblMaxCrowntoBack
                    Else
                        If (Temp - Me.dblPitchApexToCrown) < 0 Then
                            Me.m_dblCrownToBack = Me.dblMaxCrowntoBack
                        Else
                            Me.m_dblCrownToBack = Temp - dblPitchApexToCrown
                        End If
                    End If
                Else
                    ' With a projection, both projection and crown-to-back shift by the
                    ' difference, provided the entry lies beyond the crown; otherwise nothing
                    ' changes.
                    Dim Delta As Double = Temp - Me.dblMountingDistance
                    If Temp > Me.dblPitchApexToCrown Then
                        Me.dblHubProjectionSide(1) = Me.dblHubProjectionSide(1) + Delta
                        Me.dblCrowntoBack = Me.dblCrowntoBack + Delta
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shown as Double in the grid; CInt rounds half to even, so 20.5 becomes 20 and 21.5 becomes
    ''' 22. Values of 1000 or more are rejected here, and 0 or less by intNumberOfTeeth.
    ''' </summary>
    <Category("e Gear Geometry Data"), PropertyOrder(210), Description("Defines the number of teeth for this component.")> _
    Public Property Number_of_teeth() As Double
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal Value As Double)
            If blnLocked Then
                Exit Property
            End If
            If Value >= 1000 Then
                Exit Property
            End If
            Recalculate = True
            intNumberOfTeeth = CInt(Value)

        End Set

    End Property

    ''' <summary>
    ''' Checks a backlash in inches against the recommended band for a diametral pitch, with one
    ''' table for straight teeth (spiral angle below 0.001) and one for spiral. Cases are tested in
    ''' order, so the first bound above DP picks the band: DP 10 straight is not below 10 and falls
    ''' to the below-20 row, 0.002 to 0.004 in. DP below 1 accepts any backlash; DP exactly 2 has
    ''' its own row, while 1.8 falls to the below-2.5 row.
    ''' </summary>
    Private Function CheckBackLash(ByVal DP As Double, ByVal BackLashInch As Double) As Boolean

        If dblSpiralAngle < 0.001 Then
            'TABLE 31-4
            Select Case DP
                Case Is < 1
                    Return True
                Case Is < 1.25
                    If BackLashInch >= 0.02 And BackLashInch <= 0.03 Then Return True
                Case Is < 1.5
                    If BackLashInch >= 0.018 And BackLashInch <= 0.026 Then Return True
                Case Is < 1.75
                    If BackLashInch >= 0.016 And BackLashInch <= 0.022 Then Return True
                Case Is = 2
                    If BackLashInch >= 0.014 And BackLashInch <= 0.018 Then Return True
                Case Is < 2.5
                    If BackLashInch >= 0.012 And BackLashInch <= 0.016 Then Return True
                Case Is < 3
                    If BackLashInch >= 0.01 And BackLashInch <= 0.013 Then Return True
                Case Is < 3.5
                    If BackLashInch >= 0.008 And BackLashInch <= 0.011 Then Return True
                Case Is < 4
                    If BackLashInch >= 0.007 And BackLashInch <= 0.009 Then Return True
                Case Is < 5
                    If BackLashInch >= 0.006 And BackLashInch <= 0.008 Then Return True
                Case Is < 6
                    If BackLashInch >= 0.005 And BackLashInch <= 0.007 Then Return True
                Case Is < 8
                    If BackLashInch >= 0.004 And BackLashInch <= 0.006 Then Return True
                Case Is < 10
                    If BackLashInch >= 0.003 And BackLashInch <= 0.005 Then Return True
                Case Is < 20
                    If BackLashInch >= 0.002 And BackLashInch <= 0.004 Then Return True
                Case Else
                    If BackLashInch >= 0.001 And BackLashInch <= 0.003 Then Return True
            End Select
        Else
            'TABLE 31-5
            Select Case DP
                Case Is < 1
                    Return True
                Case Is < 1.25
                    If BackLashInch >= 0.02 And BackLashInch <= 0.03 Then Return True
                Case Is < 1.5
                    If BackLashInch >= 0.018 And BackLashInch <= 0.026 Then Return True
                Case Is < 1.75
                    If BackLashInch >= 0.016 And BackLashInch <= 0.022 Then Return True
                Case Is = 2
                    If BackLashInch >= 0.014 And BackLashInch <= 0.018 Then Return True
                Case Is < 2.5
                    If BackLashInch >= 0.012 And BackLashInch <= 0.016 Then Return True
                Case Is < 3
                    If BackLashInch >= 0.01 And BackLashInch <= 0.013 Then Return True
                Case Is < 3.5
                    If BackLashInch >= 0.008 And BackLashInch <= 0.011 Then Return True
                Case Is < 4
                    If BackLashInch >= 0.007 And BackLashInch <= 0.009 Then Return True
                Case Is < 5
                    If BackLashInch >= 0.006 And BackLashInch <= 0.008 Then Return True
                Case Is < 6
                    If BackLashInch >= 0.005 And BackLashInch <= 0.007 Then Return True
                Case Is < 8
                    If BackLashInch >= 0.004 And BackLashInch <= 0.006 Then Return True
                Case Is < 10
                    If BackLashInch >= 0.003 And BackLashInch <= 0.005 Then Return True
                ' The spiral table ends at DP 12; a finer pitch matches no case and returns False.
                Case Is <= 12
                    If BackLashInch >= 0.002 And BackLashInch <= 0.004 Then Return True
            End Select

        End If

        Return False
    End Function

    ''' <summary>
    ''' Stored straight into m_dblFaceWidth in the current unit; dependent values such as
    ''' dblApexToFace and dblToothThicknessMean read it on their next access.
    ''' </summary>
    <Category("e Gear Geometry Data"), PropertyOrder(212), Description("Face width is the length of the tooth along the cone distance.")> _
    Public Property Face_Width() As String
        Get
            Return Format(Me.dblFaceWidth, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(value, Temp, 4, LengthUnits, blnOK)

            If blnOK = True Then
                m_dblFaceWidth = Temp

            End If
        End Set
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(222), Description("Face to Back is the overall length of the gear along the axis.")> _
    Public ReadOnly Property Face_to_Back() As String
        Get
            Return Format(Me.dblFaceToBack, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(211), Description("Pitch Diameter is a theoretical diameter of the gear.")> _
    Public Property Diameter_Pitch() As String
        Get
            Dim UseCode As Int16 = 14
            ' Warning 14 when the root diameter (PD − 2 × dedendum) is smaller than the bore.
            If Me.dblPitchDiameter - Me.dblDedendum * 2 < Me.dblBore(Me) Then
                Me.strWarnings(UseCode) = "The bore diameter may be too large for this gear."
            Else
                Me.strWarnings(UseCode) = ""
            End If
            Return Format(Me.dblPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractSimpleValue(value, Temp, 4, blnOK)
            If blnOK = True Then
                Recalculate = True
                ' The entry is read without units and turned into a pitch with this gear's tooth
                ' count, then written to both assembly bevels: 20 teeth at 2.5 give P = 8 for
                ' pinion and gear.
                DefaultGTX.objBevel01.dblDiametralPitch = Me.intNumberOfTeeth / (Temp / Me.Inch)
                DefaultGTX.objBevel02.dblDiametralPitch = DefaultGTX.objBevel01.dblDiametralPitch

            End If
        End Set
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(221), _
    Description("The outside diameter is the maximum diameter of the gear.  This is a read only value and can not be changed directly.")> _
    Public ReadOnly Property Diameter_Outside() As String
        Get
            Return Format(dblOutsideDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(219), _
    Description("The back angle is the angle of the back cone relative to a line perpendicular to the shaft.")> _
    Public Property Angle_Back() As String
        Get
            Return Format(Me.dblBackAngle, "0.0000" & Angle_Units)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractDegreeValue(Value, Temp, 4, blnOK)
            ' A valid entry switches to a manual angle, though the setter still drops values
            ' outside 0 to 90; unparsable text returns to automatic, where the back angle follows
            ' the pitch angle.
            If blnOK Then
                Me.m_blnBackAngleManual = True
                Me.dblBackAngle = Temp
            Else
                Me.m_blnBackAngleManual = False
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(218), _
    Description("The front angle is the angle of the front cone relative to a line perpendicular to the shaft.")> _
    Public Property Angle_Front() As String
        Get
            Return Format(Me.dblFrontAngle, "0.0000" & Angle_Units)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractDegreeValue(Value, Temp, 4, blnOK)
            ' Manual front angles must be below 90; 90 or more is ignored, and unparsable text
            ' returns to automatic.
            If blnOK = True Then
                If Temp < 90 Then

                    Me.m_blnFrontAngleManual = True
                    Me.dblFrontAngle = Temp
                    Recalculate = True
                End If
            Else
                Me.m_blnFrontAngleManual = False
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(216), _
    Description("The face angle is relative to the shaft and is normally parallel to the root angle of the mating gear.")> _
    Public Property Angle_Face() As String
        Get
            Return Format(Me.dblFaceAngle, "0.0000" & Angle_Units)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractDegreeValue(Value, Temp, 4, blnOK)
            If blnOK = True Then
                ' A parsed 0 also reaches the dblFaceAngle setter's automatic branch.
                Me.dblFaceAngle = Temp
                Recalculate = True
            Else
                ' Unparsable input passes 0 through the dblFaceAngle setter, which then
                ' calculates the automatic value.
                Me.dblFaceAngle = 0
                Recalculate = True
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(217), _
    Description("The root angle is relative to the shaft and defines the root.  This is a read only value and can not be changed directly.")> _
    Public ReadOnly Property Angle_Root() As String
        Get
            Return Format(Me.dblRootAngle, "0.0000" & Angle_Units)
        End Get
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(215), Description("Pitch angle is the angle between the shaft and the pitch line.")> _
    Public Property Angle_Pitch() As String
        Get

            Return Format(Me.dblPitchAngle, "0.0000" & Angle_Units)

        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractDegreeValue(Value, Temp, 4, blnOK)
            If blnOK = True Then
                ' Stored as entered; values within 0.005 of 90 read back as 89.995.
                Me.dblPitchAngle = Temp
                Recalculate = True
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(224), Description("Sum of pitch angles is the sum of the current component and its parent pitch angles.")> _
    Public ReadOnly Property Angles_Sum_of_Pitch() As String
        Get

            Return Format(Me.m_dblSumofPitchAngle, "0.0000" & Angle_Units)

        End Get
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(225), Description("Base Diameter is a diameter that is tangent to the pressure angle.  The involute curve cannot be within this diameter.  This is a read only value and can not be changed directly.")> _
    Public ReadOnly Property Diameter_Base() As String
        Get
            Return Format(Me.dblBaseDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("e Gear Geometry Data"), PropertyOrder(220), Description("Web Thickness defines the distance between the front and the hub protrution surface.  Entering zero will create a miter style gear.")> _
    Public Property Web_Thickness() As String
        Get
            Dim UseCode As Int16 = 35
            If m_dblWeb = 0 Then
                Me.strWarnings(UseCode) = ""
            Else
                ' Warning 35 tests the raw field against the face-to-back length before dblWeb,
                ' which may reset an over-limit web to 0, is read for display.
                If m_dblWeb < 0 Or m_dblWeb > dblApextoBack - dblApexToFace Then
                    Me.strWarnings(UseCode) = "The web thickness is outside of the acceptable range: 0.000 to " & Format(dblApextoBack - dblApexToFace, strDecimals)
                Else
                    Me.strWarnings(UseCode) = ""
                End If
            End If
            Return Format(Me.dblWeb, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True Then Me.dblWeb = Temp

        End Set

    End Property

    <Category("f Pressure Angles"), Description("Pressure Angle is the angle of the tooth at the pitch diameter.")> _
    Public Property Pressure_Angle() As String
        Get
            Return Format(Me.dblPressureAngle, "0.0000" & Angle_Units)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractDegreeValue(Value, Temp, 4, blnOK)
            If blnOK = True Then
                Recalculate = True
                ' Stored even under DIN_3971, whose getter keeps returning 20.
                Me.dblPressureAngle = Temp

            End If
        End Set
    End Property

    Public Enum Crowning
        None
        Full_Radial
        Half_Radial
    End Enum

    <Category("g2 Crowning"), Description("Tooth Crowning, Lead or Longitudinal.")> _
    Public Property Lead_Crowning_Type() As Crowning
        Get
            ' Slot 8 of m_intStream; dblCrowningFactor turns the type into the share of the face
            ' width that is crowned.
            Return m_intStream(8)
        End Get
        Set(ByVal Value As Crowning)
            m_intStream(8) = Value
        End Set
    End Property

    <Category("g2 Crowning"), Description("Defines the crowning drop, if any.")> _
    Public Property Lead_Crowning_Drop() As String
        Get
            ' The drop is kept in m_dblStream slot 4 as entered; the radius row is derived from
            ' it.
            If Lead_Crowning_Type = Crowning.None Then Return "n/a"
            Return Format(Me.dblCrowningDrop, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True Then
                Me.dblCrowningDrop = Temp
            End If
        End Set
    End Property

    <Category("g2 Crowning"), Description("Defines the radius of the crown, if any.")> _
    Public Property Lead_Crowning_Radius() As String
        Get
            If Lead_Crowning_Type = Crowning.None Then Return "n/a"
            Return Format(Me.dblCrowningRadius, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)

            If blnOK = True Then
                Me.dblCrowningRadius = Temp
            End If
        End Set
    End Property

    <Browsable(False)> Public Property dblCrowningRadius() As Double
        Get
            If Round(dblCrowningDrop, 4) = 0 Then Return 0
            ' With L = factor × face width / 2 the radius is 0.5 √(L² + drop²) / sin(atan(drop /
            ' L)), which equals (L² + drop²) / (2 drop): full radial crowning on a 0.5 face (L
            ' 0.25) with drop 0.002 gives about 15.63. A drop rounding to 0 returns 0.
            Dim myRadiusAngle As Double = Math.Atan(dblCrowningDrop / (dblCrowningFactor * dblFaceWidth * 0.5))
            Dim myRad As Double = 0.5 * Math.Sqrt(Math.Pow(dblCrowningFactor * dblFaceWidth * 0.5, 2) + Math.Pow(dblCrowningDrop, 2)) / Math.Sin(myRadiusAngle)
            Return myRad
        End Get
        Set(ByVal value As Double)
            If value > 0 Then
                ' Inverse of the getter, drop = R − √(R² − L²): R 15.63 with L 0.25 gives about
                ' 0.002. Radii of 0 or less are ignored.
                dblCrowningDrop = value - Math.Sqrt(Math.Pow(value, 2) - Math.Pow(((dblCrowningFactor * 0.5) * dblFaceWidth), 2))
            End If
        End Set

    End Property
    <Browsable(False)> Public Property dblCrowningDrop() As Double
        Get
            Return m_dblStream(4)

        End Get
        Set(ByVal value As Double)
            m_dblStream(4) = value
        End Set
    End Property
    <Browsable(False)> Public ReadOnly Property dblCrowningFactor() As Double
        Get
            ' Half_Radial crowns half the face (0.5), None gives 0, and Full_Radial or any other
            ' value gives 1.
            Select Case Lead_Crowning_Type

                Case Crowning.Half_Radial
                    Return 1 / 2
                Case Crowning.None
                    Return 0
            End Select
            Return 1
        End Get
    End Property

    <Category("g Tooth Form"), PropertyOrder(239), Description("Tooth Thickness is the arc thickness of the tooth at the pitch diameter.")> _
    Public Property Tooth_Thickness() As String
        Get
            Return Format(Me.dblToothThickness, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            ' Non_standard stores the entry as backlash, p / 2 + 2x tan φ − t, so the recomputed
            ' thickness matches it: 0.155 at pitch 10 sets backlash 0.00208. Free_Form stores the
            ' thickness itself; method 0 and DIN_3971 ignore the entry.
            If Manufacturing_Method = ManuFacturingMethod.Non_standard Then
                If blnOK = True Then
                    Me.dblBacklash = Me.dblCirclePitch / 2 + Me.dblAddendumModification * Tan(Me.dblPressureAngle * Formulas.PIOVER180) * 2 - Temp
                End If

            ElseIf Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                If blnOK = True Then
                    Me.dblToothThickness = Temp
                End If

            End If

        End Set

    End Property

    <Category("g Tooth Form"), PropertyOrder(240), Description("Tooth Thickness is the arc thickness of the tooth at the pitch diameter.")> _
    Public Property Tooth_Thickness_Mean() As String
        Get
            Return Format(Me.dblToothThicknessMean, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(value, Temp, 4, LengthUnits, blnOK)
            If Me.Manufacturing_Method = ManuFacturingMethod.Non_standard Or Me.Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                If blnOK = True Then
                    ' Inverse of dblToothThicknessMean, t = mean × A / (A − F / 2), so 0.1292 maps
                    ' back to about 0.157 for the default gear.
                    Me.dblToothThickness = (Temp) * ((dblConeDistance / (dblConeDistance - (dblFaceWidth / 2))))
                End If
            End If
        End Set
    End Property
    <Category("g Tooth Form"), PropertyOrder(230), Description("Addendum is the length of the tooth from the pitch diameter to the outside diameter.")> _
    Public Property Addendum() As String
        Get
            Return Format(Me.dblAddendum, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            If Manufacturing_Method = ManuFacturingMethod.Non_standard Or Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                Dim Temp As Double
                Dim blnOK As Boolean
                ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
                If blnOK = True Then
                    Recalculate = True
                    Me.dblAddendum = Temp
                    ' The addendum is stored directly and the modification coefficient derived as
                    ' (a − ha / P) / (ha / P) in current units: 0.12 in with ha 1 and P 10 gives
                    ' 0.2.
                    Me.dblAddModCoef = (Temp - (Me.dblAddendumCoef / Me.dblDiametralPitch * Inch)) / (Me.dblAddendumCoef / Me.dblDiametralPitch * Inch)
                End If
            End If
        End Set
    End Property

    <Category(""), PropertyOrder(230), Description("")> _
    Public ReadOnly Property Chordal_Addendum() As String
        Get
            Return Format(Me.dblChordalAddendum, strDecimals & LengthUnits)

        End Get
    End Property

    <Category(""), PropertyOrder(230), Description("")> _
    Public ReadOnly Property Chordal_Thickness() As String
        Get
            Return Format(Me.dblChordalThickness, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("g Tooth Form"), PropertyOrder(231), Description("Dedendum is the length of the tooth inward from the pitch diameter.")> _
    Public Property Dedendum() As String
        Get
            Return Format(Me.dblDedendum, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then
                Exit Property
            End If

            ' Only Free_Form accepts a dedendum; other methods derive it from whole depth.
            If Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                Dim Temp As Double
                Dim blnOK As Boolean
                ExtractLinearValue(value, Temp, 4, LengthUnits, blnOK)
                If blnOK = True Then
                    Recalculate = True
                    Me.dblDedendum = Temp
                End If
            End If
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(236), Description("Backlash is the thinning (or thickening if a negative value) of the tooth profile after any modification to the tooth form.")> _
    Public Property Backlash() As String
        Get
            If Manufacturing_Method = ManuFacturingMethod.Free_Form Then

                Return "n/a for Free Form mode"
            ElseIf Manufacturing_Method = ManuFacturingMethod.DIN_3971 Then
                Return "n/a DIN standard"
            Else
                Return Format(Me.dblBacklash, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True Then
                ' Backlash must be below half the circular pitch (0.15708 in at pitch 10);
                ' negative values, which thicken the tooth, pass.
                If Temp < Me.dblCirclePitch / 2 Then
                    Recalculate = True
                    Me.dblBacklash = Temp
                End If
            End If
        End Set

    End Property

    <Category("g Tooth Form"), PropertyOrder(237), Description("Circular Thickness Factors K for Gleason system spiral bevel gears.  This value can be found in Machinery's Handbook in the 24th and earlier editions. Valid values are between -0.02 and 0.30")> _
    Public Property K_Factor() As String
        Get
            If Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                Return "n/a for Free Form mode"
            End If
            Return Format(Me.dblKFactor, "0.0000")
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractSimpleValue(Value, Temp, 4, blnOK)
            If blnOK = True Then
                Recalculate = True
                ' Recalculate is raised for any parsed value, but only K strictly between −0.4 and
                ' 0.9 is stored; for straight teeth under method 0, dblKFactor overwrites the
                ' stored value on its next read.
                If Temp > -0.4 And Temp < 0.9 Then Me.dblKFactor = Temp
            End If
        End Set

    End Property

    <Category("g Tooth Form"), PropertyOrder(232), Description("Whole Depth is the entire depth of the tooth cavity at the pitch line.")> _
    Public ReadOnly Property Whole_Depth() As String
        Get
            If Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                Return "Free-form mode"
            End If

            Return Format(dblWholeDepth, strDecimals & LengthUnits)
        End Get

    End Property

    <Category("g Tooth Form"), PropertyOrder(233), Description("Working Depth is the length of the tooth that engages the mating gear at the pitch line.")> _
    Public ReadOnly Property Working_Depth() As String
        Get
            Return Format(Me.dblWorkingDepth, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("g Tooth Form"), PropertyOrder(234), Description("Addendum Modification Coefficient is the ratio of change of a modified tooth.  This value can be positive or negative.  If the sum of change to a pair of gears should equal zero.")> _
    Public Property Coefficient_Addendum_Modification() As String
        Get
            If Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                Return "n/a for Free Form mode"
            End If

            Return Format(Me.dblAddModCoef, "0.00000")
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ' Read with the length parser and LengthUnits, then stored as the coefficient.
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True Then
                Recalculate = True
                Me.dblAddModCoef = Temp
            End If
        End Set

    End Property

    <Category("g Tooth Form"), PropertyOrder(235), Description("Addendum Modification is the amount of addendum change of a modified tooth.  This value can be positive or negative.  If the sum of change to a pair of gears should equal zero.")> _
    Public Property Addendum_Modification() As String
        Get
            If Manufacturing_Method = ManuFacturingMethod.Free_Form Then
                Return "n/a for Free Form mode"
            End If

            Return Format(Me.dblAddendumModification, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True Then
                Recalculate = True
                ' The raw length goes to m_dblAddendumModification, while dblAddendumModification
                ' is computed from the coefficient set next: 0.02 in at pitch 10 gives 0.2. Not
                ' binds looser than =, so the test reads Not (dblNormalAddendum = 0).
                Me.m_dblAddendumModification = Temp
                If Not Me.dblNormalAddendum = Nothing Then Me.m_dblAddModCoef = (Temp) / (1 / dblDiametralPitch * Inch)
            End If
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(238), _
        Description("Fillet Radius defines the radius on the tip of the cutter, which forms a trochoidal curve tangent to the tooth root.")> _
    Public Property Fillet_Radius() As String
        Get
            Return Format(Me.dblFilletRadius, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            If blnLocked Then
                Exit Property
            End If
            Dim Temp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, Temp, 4, LengthUnits, blnOK)
            If blnOK = True Then
                If Me.Manufacturing_Method = ManuFacturingMethod.Gleason Then
                    ' Method 0 refuses the edit; under DIN_3971 the coefficient is stored but the
                    ' getter keeps returning 0.25.
                    MessageBox.Show("The Fillet Radius can not be changed unless the Non-Gleason manufacturing method is specied.", "GearTrax")
                Else
                    Me.dblFilletRadius = Temp
                    Recalculate = True
                End If
            End If
        End Set
    End Property

    Public Enum AGMA
        none
        AGMA_3
        AGMA_4
        AGMA_5
        AGMA_6
        AGMA_7
        AGMA_8
        AGMA_9
        AGMA_10
        AGMA_11
        AGMA_12
        AGMA_13
    End Enum
    <Category("j Tolerances"), Description("Sets the AGMA class for this component.")> _
    Public Property AGMA_Class() As AGMA
        Get
            Return m_strAGMA_Class
        End Get
        Set(ByVal Value As AGMA)
            If blnLocked Then
                Exit Property
            End If
            m_strAGMA_Class = CInt(Value)
        End Set
    End Property

    ''' <summary>
    ''' True only when this object Equals the assembly's objBevel01; Keyway uses it to pick the
    ''' pinion or gear keyseat boxes.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property IsPinion() As Boolean
        Get
            If Equals(DefaultGTX.objBevel01) Then Return True
            Return False
        End Get
    End Property

    Public Enum ManuFacturingMethod
        Gleason
        DIN_3971
        Non_standard
        Free_Form
    End Enum

#End Region

#Region "DIN Stuff"

    ''' <summary>
    ''' Slot 6 of m_intStream; the enum values 21 to 30 are stored as those numbers, and 0 means
    ''' manual entry.
    ''' </summary>
    <Browsable(False)> Public Property DIN3967_ToleranceSeries() As DINToleranceSeries
        Get
            Return CType(m_intStream(6), DINToleranceSeries)
        End Get
        Set(ByVal Value As DINToleranceSeries)
            m_intStream(6) = Value
        End Set
    End Property

    Public Enum DINToleranceSeries
        none = 0
        _21 = 21
        _22 = 22
        _23 = 23
        _24 = 24
        _25 = 25
        _26 = 26
        _27 = 27
        _28 = 28
        _29 = 29
        _30 = 30
    End Enum

    <Category("j Tolerances DIN"), Description("Sets the tooth thickness allowance according to DIN 3967 for this component, um.")> _
    Public Property Tooth_Thickness_Allowance() As String
        Get
            ' The um suffix marks micrometres; outside DIN_3971 the row shows n/a and the setter
            ' does nothing.
            If Manufacturing_Method = ManuFacturingMethod.DIN_3971 Then Return intDIN3967UpperToothThicknessAllowance.ToString & um
            Return "n/a"
        End Get
        Set(ByVal Value As String)
            If Manufacturing_Method = ManuFacturingMethod.DIN_3971 Then
                If DIN3967_AllowanceSeries = DINAllowanceSeries.none Then
                    ' Manual values are accepted only with allowance series none; the suffix is
                    ' stripped, the number parsed, and CInt rounds it to whole micrometres.
                    Value = Replace(Value, um, "")
                    Dim Temp As Double
                    Dim blnOK As Boolean
                    ExtractLinearValue(Value, Temp, 5, um, blnOK)
                    If blnOK Then

                        intDIN3967UpperToothThicknessAllowance = CInt(Temp)
                    End If
                Else
                    MessageBox.Show("To change this value the Allowance Series must be set to 'none'.", "GearTrax", MessageBoxButtons.OK)
                    Exit Property
                End If
            End If

        End Set
    End Property

    <Category("j Tolerances DIN"), Description("Sets the tooth thickness tolerance according to DIN 3967 for this component.")> _
    Public Property Tooth_Thickness_Tolerance() As String
        Get
            If Manufacturing_Method = ManuFacturingMethod.DIN_3971 Then Return intDIN3967_ToothThicknessTolerance.ToString & um
            Return "n/a"
        End Get
        Set(ByVal Value As String)
            If Manufacturing_Method = ManuFacturingMethod.DIN_3971 Then
                If DIN3967_ToleranceSeries = DINToleranceSeries.none Then
                    Value = Replace(Value, um, "")
                    Dim Temp As Double
                    Dim blnOK As Boolean
                    ExtractLinearValue(Value, Temp, 5, um, blnOK)
                    If blnOK Then

                        intDIN3967_ToothThicknessTolerance = CInt(Temp)
                    End If
                Else
                    MessageBox.Show("To change this value the Tolerance Series must be set to 'none'.", "GearTrax", MessageBoxButtons.OK)
                    Exit Property
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tolerance in micrometres from the DIN 3967 series table, chosen by pitch diameter in mm with
    ''' each band's upper limit inclusive: series 25 at 50.8 mm falls in the up-to-125 band and
    ''' gives 40. Series none returns manual slot 4; pitch diameters above 10000 mm and non-DIN
    ''' methods return 0.
    ''' </summary>
    <Browsable(False)> Public Property intDIN3967_ToothThicknessTolerance() As Integer
        Get
            If Me.Manufacturing_Method <> ManuFacturingMethod.DIN_3971 Then Return 0

            Select Case DIN3967_ToleranceSeries
                Case DINToleranceSeries.none
                    Return m_intStream(4)
                Case DINToleranceSeries._21
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return 3
                        Case Is <= 50 : Return 5
                        Case Is <= 125 : Return 6
                        Case Is <= 280 : Return 8
                        Case Is <= 560 : Return 10
                        Case Is <= 1000 : Return 12
                        Case Is <= 1600 : Return 16
                        Case Is <= 2500 : Return 20
                        Case Is <= 4000 : Return 25
                        Case Is <= 6300 : Return 30
                        Case Is <= 10000 : Return 40
                    End Select

                Case DINToleranceSeries._22
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return 5
                        Case Is <= 50 : Return 8
                        Case Is <= 125 : Return 10
                        Case Is <= 280 : Return 12
                        Case Is <= 560 : Return 16
                        Case Is <= 1000 : Return 20
                        Case Is <= 1600 : Return 25
                        Case Is <= 2500 : Return 30
                        Case Is <= 4000 : Return 40
                        Case Is <= 6300 : Return 50
                        Case Is <= 10000 : Return 60
                    End Select
                Case DINToleranceSeries._23
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return 8
                        Case Is <= 50 : Return 12
                        Case Is <= 125 : Return 16
                        Case Is <= 280 : Return 20
                        Case Is <= 560 : Return 25
                        Case Is <= 1000 : Return 30
                        Case Is <= 1600 : Return 40
                        Case Is <= 2500 : Return 50
                        Case Is <= 4000 : Return 60
                        Case Is <= 6300 : Return 80
                        Case Is <= 10000 : Return 100
                    End Select
                Case DINToleranceSeries._24
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return 12
                        Case Is <= 50 : Return 20
                        Case Is <= 125 : Return 25
                        Case Is <= 280 : Return 30
                        Case Is <= 560 : Return 40
                        Case Is <= 1000 : Return 50
                        Case Is <= 1600 : Return 60
                        Case Is <= 2500 : Return 80
                        Case Is <= 4000 : Return 100
                        Case Is <= 6300 : Return 130
                        Case Is <= 10000 : Return 160
                    End Select
                Case DINToleranceSeries._25
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return 20
                        Case Is <= 50 : Return 30
                        Case Is <= 125 : Return 40
                        Case Is <= 280 : Return 50
                        Case Is <= 560 : Return 60
                        Case Is <= 1000 : Return 80
                        Case Is <= 1600 : Return 100
                        Case Is <= 2500 : Return 130
                        Case Is <= 4000 : Return 160
                        Case Is <= 6300 : Return 200
                        Case Is <= 10000 : Return 250
                    End Select
                Case DINToleranceSeries._26
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return 30
                        Case Is <= 50 : Return 50
                        Case Is <= 125 : Return 60
                        Case Is <= 280 : Return 80
                        Case Is <= 560 : Return 100
                        Case Is <= 1000 : Return 130
                        Case Is <= 1600 : Return 160
                        Case Is <= 2500 : Return 200
                        Case Is <= 4000 : Return 250
                        Case Is <= 6300 : Return 300
                        Case Is <= 10000 : Return 400
                    End Select
                Case DINToleranceSeries._27
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return 50
                        Case Is <= 50 : Return 80
                        Case Is <= 125 : Return 100
                        Case Is <= 280 : Return 130
                        Case Is <= 560 : Return 160
                        Case Is <= 1000 : Return 200
                        Case Is <= 1600 : Return 250
                        Case Is <= 2500 : Return 300
                        Case Is <= 4000 : Return 400
                        Case Is <= 6300 : Return 500
                        Case Is <= 10000 : Return 600
                    End Select
                Case DINToleranceSeries._28
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return 80
                        Case Is <= 50 : Return 130
                        Case Is <= 125 : Return 160
                        Case Is <= 280 : Return 200
                        Case Is <= 560 : Return 250
                        Case Is <= 1000 : Return 300
                        Case Is <= 1600 : Return 400
                        Case Is <= 2500 : Return 500
                        Case Is <= 4000 : Return 600
                        Case Is <= 6300 : Return 800
                        Case Is <= 10000 : Return 1000
                    End Select
                Case DINToleranceSeries._29
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return 130
                        Case Is <= 50 : Return 200
                        Case Is <= 125 : Return 250
                        Case Is <= 280 : Return 300
                        Case Is <= 560 : Return 400
                        Case Is <= 1000 : Return 500
                        Case Is <= 1600 : Return 600
                        Case Is <= 2500 : Return 800
                        Case Is <= 4000 : Return 1000
                        Case Is <= 6300 : Return 1300
                        Case Is <= 10000 : Return 1600
                    End Select
                Case DINToleranceSeries._30
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return 200
                        Case Is <= 50 : Return 300
                        Case Is <= 125 : Return 400
                        Case Is <= 280 : Return 500
                        Case Is <= 560 : Return 600
                        Case Is <= 1000 : Return 800
                        Case Is <= 1600 : Return 1000
                        Case Is <= 2500 : Return 1300
                        Case Is <= 4000 : Return 1600
                        Case Is <= 6300 : Return 2000
                        Case Is <= 10000 : Return 2400
                    End Select
            End Select
            Return 0
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then Exit Property
            If Value > 10000 Then Exit Property
            ' Values below 0 or above 10000 are ignored; parsed as (m_intStream(4) = Value) =
            ' False, so IsDirty is raised only on a change.
            If m_intStream(4) = Value = False Then IsDirty = True
            m_intStream(4) = Value
        End Set
    End Property

    <Browsable(False)> Public Property DIN3967_AllowanceSeries() As DINAllowanceSeries
        Get
            ' Slot 5 of m_intStream; none (0) means the allowance is entered by hand.
            Return CType(m_intStream(5), DINAllowanceSeries)
        End Get
        Set(ByVal Value As DINAllowanceSeries)
            m_intStream(5) = Value
        End Set
    End Property
    Public Enum DINAllowanceSeries
        none
        a
        ab
        b
        bc
        c
        cd
        d
        e
        f
        g
        h
    End Enum
    ''' <summary>
    ''' Upper tooth thickness allowance in micrometres, negative so it thins the tooth, found with
    ''' the same band lookup as the tolerance. Series f at 50.8 mm gives −19, which
    ''' dblToothThickness applies as −0.019 mm. Series h gives 0, and none returns manual slot 3.
    ''' </summary>
    <Browsable(False)> Public Property intDIN3967UpperToothThicknessAllowance() As Integer
        Get
            If Me.Manufacturing_Method <> ManuFacturingMethod.DIN_3971 Then Return 0

            Select Case DIN3967_AllowanceSeries
                Case DINAllowanceSeries.none
                    Return m_intStream(3)
                Case DINAllowanceSeries.a
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return -100
                        Case Is <= 50 : Return -135
                        Case Is <= 125 : Return -180
                        Case Is <= 280 : Return -250
                        Case Is <= 560 : Return -330
                        Case Is <= 1000 : Return -450
                        Case Is <= 1600 : Return -600
                        Case Is <= 2500 : Return -820
                        Case Is <= 4000 : Return -1100
                        Case Is <= 6300 : Return -1500
                        Case Is <= 10000 : Return -2000
                    End Select

                Case DINAllowanceSeries.ab
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return -85
                        Case Is <= 50 : Return -110
                        Case Is <= 125 : Return -150
                        Case Is <= 280 : Return -200
                        Case Is <= 560 : Return -280
                        Case Is <= 1000 : Return -370
                        Case Is <= 1600 : Return -500
                        Case Is <= 2500 : Return -680
                        Case Is <= 4000 : Return -920
                        Case Is <= 6300 : Return -1250
                        Case Is <= 10000 : Return -1650
                    End Select
                Case DINAllowanceSeries.b
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return -70
                        Case Is <= 50 : Return -95
                        Case Is <= 125 : Return -125
                        Case Is <= 280 : Return -170
                        Case Is <= 560 : Return -230
                        Case Is <= 1000 : Return -310
                        Case Is <= 1600 : Return -420
                        Case Is <= 2500 : Return -560
                        Case Is <= 4000 : Return -760
                        Case Is <= 6300 : Return -1020
                        Case Is <= 10000 : Return -1350
                    End Select
                Case DINAllowanceSeries.bc
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return -58
                        Case Is <= 50 : Return -75
                        Case Is <= 125 : Return -105
                        Case Is <= 280 : Return -140
                        Case Is <= 560 : Return -190
                        Case Is <= 1000 : Return -260
                        Case Is <= 1600 : Return -340
                        Case Is <= 2500 : Return -460
                        Case Is <= 4000 : Return -620
                        Case Is <= 6300 : Return -840
                        Case Is <= 10000 : Return -1150
                    End Select
                Case DINAllowanceSeries.c
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return -48
                        Case Is <= 50 : Return -65
                        Case Is <= 125 : Return -85
                        Case Is <= 280 : Return -115
                        Case Is <= 560 : Return -155
                        Case Is <= 1000 : Return -210
                        Case Is <= 1600 : Return -290
                        Case Is <= 2500 : Return -390
                        Case Is <= 4000 : Return -520
                        Case Is <= 6300 : Return -700
                        Case Is <= 10000 : Return -940
                    End Select
                Case DINAllowanceSeries.cd
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return -40
                        Case Is <= 50 : Return -54
                        Case Is <= 125 : Return -70
                        Case Is <= 280 : Return -95
                        Case Is <= 560 : Return -130
                        Case Is <= 1000 : Return -175
                        Case Is <= 1600 : Return -240
                        Case Is <= 2500 : Return -320
                        Case Is <= 4000 : Return -430
                        Case Is <= 6300 : Return -580
                        Case Is <= 10000 : Return -780
                    End Select
                Case DINAllowanceSeries.d
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return -33
                        Case Is <= 50 : Return -44
                        Case Is <= 125 : Return -60
                        Case Is <= 280 : Return -80
                        Case Is <= 560 : Return -110
                        Case Is <= 1000 : Return -145
                        Case Is <= 1600 : Return -200
                        Case Is <= 2500 : Return -270
                        Case Is <= 4000 : Return -360
                        Case Is <= 6300 : Return -480
                        Case Is <= 10000 : Return -640
                    End Select
                Case DINAllowanceSeries.e
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return -22
                        Case Is <= 50 : Return -30
                        Case Is <= 125 : Return -40
                        Case Is <= 280 : Return -56
                        Case Is <= 560 : Return -75
                        Case Is <= 1000 : Return -100
                        Case Is <= 1600 : Return -135
                        Case Is <= 2500 : Return -180
                        Case Is <= 4000 : Return -250
                        Case Is <= 6300 : Return -330
                        Case Is <= 10000 : Return -450
                    End Select
                Case DINAllowanceSeries.f
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return -10
                        Case Is <= 50 : Return -14
                        Case Is <= 125 : Return -19
                        Case Is <= 280 : Return -26
                        Case Is <= 560 : Return -35
                        Case Is <= 1000 : Return -48
                        Case Is <= 1600 : Return -64
                        Case Is <= 2500 : Return -85
                        Case Is <= 4000 : Return -115
                        Case Is <= 6300 : Return -155
                        Case Is <= 10000 : Return -210
                    End Select
                Case DINAllowanceSeries.g
                    Select Case Me.dblPitchDiameterMM
                        Case Is <= 10 : Return -5
                        Case Is <= 50 : Return -7
                        Case Is <= 125 : Return -9
                        Case Is <= 280 : Return -12
                        Case Is <= 560 : Return -17
                        Case Is <= 1000 : Return -22
                        Case Is <= 1600 : Return -30
                        Case Is <= 2500 : Return -41
                        Case Is <= 4000 : Return -56
                        Case Is <= 6300 : Return -75
                        Case Is <= 10000 : Return -100
                    End Select
                Case DINAllowanceSeries.h
                    Return 0
            End Select
            Return 0
        End Get
        Set(ByVal Value As Integer)
            If Value < -10000 Then Exit Property
            If Value > 10000 Then Exit Property
            ' Values outside −10000 to 10000 are ignored; IsDirty is raised only on a change.
            If m_intStream(3) = Value = False Then IsDirty = True
            m_intStream(3) = Value
        End Set
    End Property
#End Region

#Region "Private Shared write and read legacy data in stream to new formating"

    ''' <summary>
    ''' Copies pitch, bevel type and manufacturing method from B to every other bevel component
    ''' placed in the assembly. The target is late bound through Object, so its own setters run,
    ''' including the lock checks in Bevel_Type and Manufacturing_Method.
    ''' </summary>
    Public Sub SetAllMateDPs(ByVal B As Bevel)

        For Each objAP As AssyPosition In objAssemblyGearTeq.colAssyPositions

            Dim objB2 As Object = objAP.objComponent
            If TypeOf objB2 Is Bevel Then
                ' Me, not B, is excluded; callers in this class pass Me.
                If Me Is objB2 = False Then
                    ' dblDiametralPitch stores the value without calling SetAllMateDPs again,
                    ' unlike the Diametral_Pitch string property; Bevel_Type and
                    ' Manufacturing_Method call back only when the target is the active component.
                    objB2.dblDiametralPitch = B.dblDiametralPitch
                    objB2.Bevel_Type = B.Bevel_Type
                    objB2.Manufacturing_Method = B.Manufacturing_Method
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets both gears' thickness to PI2 / 4 × Inch / P + 2x tan φ − backlash, computed in Single.
    ''' RecalculateALL runs before the new values are stored, and only when either differs from the
    ''' stored thickness after rounding to four places.
    ''' </summary>
    Public Sub SetToothThicknessStraightGleasonManually(ByVal objP As Bevel, ByVal objG As Bevel)
        Dim myPinionToothThickness, myGearToothThickness As Single
        Dim myGearNumberOfTeeth As Short = objG.intNumberOfTeeth
        Dim myPinionNumberOfTeeth As Short = objP.intNumberOfTeeth

        myPinionToothThickness = PI2 / 4 * Inch / objP.dblDiametralPitch + Math.Tan(objP.dblPressureAngle * Formulas.PIOVER180) * objP.dblAddendumModification * 2 - objP.dblBacklash
        myGearToothThickness = PI2 / 4 * Inch / objG.dblDiametralPitch + Math.Tan(objG.dblPressureAngle * Formulas.PIOVER180) * objG.dblAddendumModification * 2 - objG.dblBacklash

        If Round(objP.m_dblToothThickness, 4) <> Round(myPinionToothThickness, 4) Or Round(objG.m_dblToothThickness, 4) <> Round(myGearToothThickness, 4) Then
            RecalculateALL()

        End If
        objP.m_dblToothThickness = myPinionToothThickness
        objG.m_dblToothThickness = myGearToothThickness
    End Sub

    ''' <summary>
    ''' Splits the circular pitch between pinion and gear from the tooth ratio and the gear's K
    ''' factor: ((0.335 (Np / Ng)² + 1.236 − K) / P) × Inch for pressure angles of 15° or more, with
    ''' 0.238 and 1.333 below 15°; the other share is the circular pitch minus that. With 15 and 45
    ''' teeth, K 0.04 and P 10: 0.1233 and 0.1908 in before backlash.
    ''' </summary>
    Public Sub SetToothThicknessStraightGleasonGTX(ByVal objP As Bevel, ByVal objG As Bevel)

        Dim myPinionToothThickness As Single
        Dim myGearToothThickness As Single
        If objP.dblPressureAngle < 15 Then
            myPinionToothThickness = ((0.238 * (objP.intNumberOfTeeth / objG.intNumberOfTeeth) ^ 2 + 1.333 - objG.dblKFactor) / objP.dblDiametralPitch) * objG.Inch
            myGearToothThickness = objP.dblCirclePitch - myPinionToothThickness
        Else
            myPinionToothThickness = ((0.335 * (objP.intNumberOfTeeth / objG.intNumberOfTeeth) ^ 2 + 1.236 - objG.dblKFactor) / objP.dblDiametralPitch) * objG.Inch
            myGearToothThickness = objP.dblCirclePitch - myPinionToothThickness

        End If
        objG.m_dblToothThickness = myPinionToothThickness - objG.dblBacklash
        objP.m_dblToothThickness = myGearToothThickness - objP.dblBacklash

    End Sub

#End Region

#Region "Part code from accessing the bevel component class"

    ''' <summary>
    ''' Collects this gear's CAD features into a PartFeaturesALL: a 360° base revolve of
    ''' colRevolveBevel about the shaft line, a tooth-cut sweep through intNumOfSketches sections
    ''' along a guide path chosen by bevel type, an auxiliary pitch circle, a circular tooth
    ''' pattern, hub revolves for both sides, a bore cut, a keyway and joined objects.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property PartCAD(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get

            Dim myDegrees As Single = 360
            Dim myPartCAD As New PartFeaturesALL
            myPartCAD.Units = Inch
            myPartCAD.PartName = strName

            ' Fixed construction line along x from 0 to 1, used as the axis for the base and bore
            ' revolves.
            Dim Shaft As New LineCI
            Shaft.Xs = 0
            Shaft.Ys = 0
            Shaft.Xe = 1
            Shaft.Ye = 0
            Shaft.Construction = True
            Shaft.Restraint(0) = EntitiesCI.Restraints.Fixed
            myPartCAD.SketchRevolveBase.Axis = Shaft
            myPartCAD.SketchRevolveBase.Name = strName
            myPartCAD.SketchRevolveBase.Degrees = myDegrees
            myPartCAD.SketchRevolveBase.IsCut = False
            ' colRevolveBevel builds the half cross-section afresh on each read.
            myPartCAD.SketchRevolveBase.SketchCI.Entities = Me.colRevolveBevel
            myPartCAD.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            myPartCAD.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName

            myPartCAD.Sweep.Name = "ToothCut" & strName
            myPartCAD.Sweep.IsCut = True

            ' One section per sketch count (8 to 16); Recalculate is raised before each so
            ' colSweepSketches builds a fresh profile with its own crowning drop.
            For i As Int16 = 0 To intNumOfSketches - 1
                Recalculate = True
                myPartCAD.Sweep.SketchesCI(i) = Me.colSweepSketches(i)
            Next i
            Dim Nmin As Double = (dblPitchDiameter / 2 + dblAddendum * Math.Cos(dblBackAngle * PIOVER180)) * Default1.objOptions.sngFWFactor2
            Dim Amin As Double = (dblApexToPitchDiameter - dblAddendum * Math.Sin(dblBackAngle * PIOVER180)) * Default1.objOptions.sngFWFactor2
            Select Case Me.Bevel_Type
                Case BevelType.Oblavio_TruSpiral
                    ' The guide path's reference point is shifted (sngFWFactor2 − 1) × face width
                    ' along the pitch line: axial part × cos δ, radial part × sin δ. Its length is
                    ' the face width times sngFWFactor × sngFWFactor2.
                    Dim Amid As Double = (Me.dblApexToPitchDiameter + (Default1.objOptions.sngFWFactor2 - 1) * Me.dblFaceWidth * Math.Cos(Me.dblPitchAngle * PIOVER180))
                    Dim Nmid As Double = (Me.dblPitchDiameter / 2 + (Default1.objOptions.sngFWFactor2 - 1) * Me.dblFaceWidth * Math.Sin(Me.dblPitchAngle * PIOVER180))
                    myPartCAD.Sweep(2) = GetSpiralGuidePointsTruSpiral(dblSpiralAngle, Nmid, 0, Amid, 0, 0, Spiral_Direction, Me.dblFaceWidth * (Default1.objOptions.sngFWFactor * Default1.objOptions.sngFWFactor2), dblPitchAngle, CShort(Me.intNumOfSketches))

                Case BevelType.Straight
                    Dim Amid As Double = (Me.dblApexToPitchDiameter + (Default1.objOptions.sngFWFactor2 - 1) * Me.dblFaceWidth * Math.Cos(Me.dblPitchAngle * PIOVER180))
                    Dim Nmid As Double = (Me.dblPitchDiameter / 2 + (Default1.objOptions.sngFWFactor2 - 1) * Me.dblFaceWidth * Math.Sin(Me.dblPitchAngle * PIOVER180))
                    ' Straight teeth use the same builder with a spiral angle of 0.
                    myPartCAD.Sweep(2) = GetSpiralGuidePointsTruSpiral(0, Nmid, 0, Amid, 0, 0, Spiral_Direction, Me.dblFaceWidth * (Default1.objOptions.sngFWFactor * Default1.objOptions.sngFWFactor2), dblPitchAngle, CShort(Me.intNumOfSketches))

                Case BevelType.Spiral
                    ' Spiral and BevelType 3 use the cutter-radius builder, which takes its inputs
                    ' from this gear.
                    myPartCAD.Sweep(2) = GetSpiralGuidePointsByCutterRadius(Me)
                Case BevelType.Zerol
                    myPartCAD.Sweep(2) = GetSpiralGuidePointsByCutterRadius(Me)
            End Select

            Recalculate = True
            myPartCAD.AuxiliarySketch.SketchCI.Entities = Me.colAuxiliarySketch
            myPartCAD.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            myPartCAD.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            myPartCAD.AuxiliarySketch.Depth1 = 0
            myPartCAD.AuxiliarySketch.Depth2 = 0
            myPartCAD.Pattern.Name = "Pattern" & strName
            myPartCAD.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            ' Circular pattern with a step of PI2 / N per tooth around half the pitch diameter;
            ' the number of copies follows Teeth_To_Pattern.
            myPartCAD.Pattern.RepeatIncrement = (PI2 / Me.intNumberOfTeeth)
            myPartCAD.Pattern.dblPatternRadius = (dblPitchDiameter / 2)
            myPartCAD.Pattern.PatternType = EntitiesCI.PatternType.Circular
            myPartCAD.Pattern.TeethToPattern = intTeethToPattern

            myPartCAD.HubRevolve1.SketchCI.Entities = Me.colHubRevolveEntities(1, Me.dblMidPlane)
            myPartCAD.HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            myPartCAD.HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
            myPartCAD.HubRevolve1.Name = "HubRevolve1"
            myPartCAD.HubRevolve1.Degrees = myDegrees
            ' A projection above zero makes the hub revolve a join; otherwise the sketch is used
            ' as a cut.
            If Me.dblHubProjectionSide(1) > 0 Then
                myPartCAD.HubRevolve1.IsCut = False
            Else
                myPartCAD.HubRevolve1.IsCut = True
            End If

            myPartCAD.HubRevolve2.SketchCI.Entities = Me.colHubRevolveEntities(2, Me.dblMidPlane)
            myPartCAD.HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            myPartCAD.HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
            myPartCAD.HubRevolve2.Name = "HubRevolve2"
            myPartCAD.HubRevolve2.Degrees = myDegrees
            If Me.dblHubProjectionSide(2) > 0 Then
                myPartCAD.HubRevolve2.IsCut = False
            Else
                myPartCAD.HubRevolve2.IsCut = True
            End If

            ' Bore cut, bore data, keyway sketch on the front plane and joined objects come from
            ' shared helpers given this gear.
            myPartCAD.TaperBoreRevolve.SketchCI.Entities = Me.colBoreCutRevolveEntities(Me, 0)
            myPartCAD.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            myPartCAD.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
            myPartCAD.TaperBoreRevolve.Axis = Shaft
            myPartCAD.TaperBoreRevolve.Degrees = myDegrees
            myPartCAD.TaperBoreRevolve.IsCut = True
            myPartCAD.TaperBoreRevolve.Name = "BoreRevolveCut"
            myPartCAD.objBore = Formulas.GetChildBoreObject(Me)
            myPartCAD.Keyway.SketchCI.Entities = colKeyway(Me, 0)
            myPartCAD.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            myPartCAD.Keyway.SketchCI.SketchName = "KeywaySketch"
            myPartCAD.Keyway.Name = "Keyway"
            myPartCAD.Keyway.IsCut = True

            myPartCAD.colJoinedObjects = GetChildJoinedObjects(Me)
            Return myPartCAD
        End Get

    End Property
    ''' <summary>
    ''' Builds the closed half cross-section revolved into the blank, in (axial, radius)
    ''' coordinates: back face up from the axis, back cone to the crown, face cone to the face end,
    ''' then either a web step or a straight front face down to the axis, and a closing line along
    ''' the axis.
    ''' </summary>
    <Browsable(False)> Public Property colRevolveBevel() As Collection
        Get
            Dim mySpecialInch As Single = Inch
            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI
            Dim colSketchRevolveBase As New Collection

            'LINE 1
            colSketchRevolveBase.Add(New LineCI)
            ' Each entity is added first and then fetched back by Count to be filled in.
            myLine = colSketchRevolveBase(colSketchRevolveBase.Count)
            myLine.Xs = dblMountingDistance - Me.dblHubProjectionSide(1)
            myLine.Ys = 0
            myLine.Xe = dblMountingDistance - Me.dblHubProjectionSide(1)
            myLine.Ye = dblDiameterAtBackCone / 2
            myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            myLine.Dimension(0) = EntitiesCI.DimensionOrient.Horizontal
            myLine.DimensionPartner(0) = 0
            myLine.DimensionName(0) = "BackSurface"
            myLine.DimX(0) = myLine.Xe * 0.5
            myLine.DimY(0) = myLine.Ye * 2
            'Line2
            colSketchRevolveBase.Add(New LineCI)
            myLine = colSketchRevolveBase(colSketchRevolveBase.Count)
            myLine.Xs = dblMountingDistance - Me.dblHubProjectionSide(1)
            myLine.Ys = dblDiameterAtBackCone / 2
            myLine.Xe = dblPitchApexToCrown
            myLine.Ye = dblOutsideDiameter / 2
            myLine.Dimension(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
            myLine.DimensionPartner(0) = 0
            myLine.DimensionName(0) = "BackCone"
            myLine.DimX(0) = myLine.Xs
            myLine.DimY(0) = -myLine.Ys
            myLine.Dimension(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
            myLine.DimensionName(1) = "BackConeY"
            myLine.DimX(1) = myLine.Xs * 2
            myLine.DimY(1) = myLine.Ys * 1.5
            'LINE 3
            colSketchRevolveBase.Add(New LineCI)
            myLine = colSketchRevolveBase(colSketchRevolveBase.Count)
            myLine.Xs = dblPitchApexToCrown
            myLine.Ys = dblOutsideDiameter / 2
            myLine.Xe = dblApexToFace
            myLine.Ye = dblDiameterAtFace / 2
            ' With a web the front takes two lines: along the front cone to the web radius at
            ' dblApexToWeb, then down the web to the axis.
            If dblWeb <> 0 Then

                colSketchRevolveBase.Add(New LineCI)
                myLine = colSketchRevolveBase(colSketchRevolveBase.Count)
                myLine.Xs = dblApexToFace
                myLine.Ys = dblDiameterAtFace / 2
                myLine.Xe = dblApexToWeb
                myLine.Ye = dblWebDiameter / 2

                myLine.Dimension(0) = EntitiesCI.DimensionOrient.Parallel
                myLine.DimensionPartner(0) = 2

                myLine.Dimension(1) = EntitiesCI.DimensionOrient.FreeLengthAngle
                myLine.DimensionPartner(1) = 2
                myLine.DimensionName(1) = "FaceWidth"
                myLine.DimX(1) = myLine.Xs * 2
                myLine.DimY(1) = myLine.Ys * 1.5
                myLine.Dimension(2) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                myLine.DimensionName(2) = "WebCut"
                myLine.DimX(2) = (myLine.Xs + myLine.Xe) / 2
                myLine.DimY(2) = (myLine.Ys) * 0.5

                colSketchRevolveBase.Add(New LineCI)
                myLine = colSketchRevolveBase(colSketchRevolveBase.Count)
                myLine.Xs = dblApexToWeb
                myLine.Ys = dblWebDiameter / 2
                myLine.Xe = dblApexToWeb
                myLine.Ye = 0
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.Dimension(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 4
                myLine.DimensionName(0) = "Web"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ys * 1.5

            Else

                'LINE 4 'Face width top
                colSketchRevolveBase.Add(New LineCI)
                myLine = colSketchRevolveBase(colSketchRevolveBase.Count)
                myLine.Xs = dblApexToFace
                myLine.Ys = dblDiameterAtFace / 2
                myLine.Xe = dblApexToFace
                myLine.Ye = 0
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.Dimension(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 3
                myLine.DimensionName(0) = "FaceToBack"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ys * 1.5

                myLine.Dimension(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                myLine.DimensionName(1) = "FaceSurface"
                myLine.DimX(1) = myLine.Xs * 0.5
                myLine.DimY(1) = myLine.Ys * 0.5
            End If
            ' Closing line along the axis from the front (web or face) to the back face; it is
            ' fixed and carries the back-angle dimension.
            colSketchRevolveBase.Add(New LineCI)
            myLine = colSketchRevolveBase(colSketchRevolveBase.Count)

            myLine.Ys = 0
            myLine.Xe = dblMountingDistance - Me.dblHubProjectionSide(1)
            myLine.Ye = 0

            myLine.Restraint(0) = EntitiesCI.Restraints.Fixed
            myLine.Dimension(1) = EntitiesCI.DimensionOrient.TwoLineAngle
            myLine.DimensionName(1) = "BackAngle"
            myLine.DimX(1) = 0
            myLine.DimY(1) = 1
            If Me.dblWeb <> 0 Then
                myLine.Xs = dblApexToWeb
                myLine.DimensionPartner(0) = 3
                myLine.DimensionPartner(1) = 4

            Else

                myLine.Xs = dblApexToFace

                myLine.DimensionPartner(0) = 2
                myLine.DimensionPartner(1) = 3
            End If

            Return colSketchRevolveBase
        End Get
        Set(ByVal value As Collection)
            m_colRevolveEntities = value
        End Set
    End Property
    ''' <summary>
    ''' Builds tooth-cut section intIndex: takes that section's guide point, computes its crowning
    ''' drop, rebuilds the tooth profile with that drop and 0.3 of the addendum added, rotates it to
    ''' the guide point's angle, scales it by the point's distance over the cone distance, and
    ''' returns it as a 3D spline with three plane points.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property colSweepSketches(ByVal intIndex As Short) As SketchCI

        Get
            Dim mySketchsToothCut As New Collection
            Dim mySplineToothCut As New SplineCI
            Dim SketchToothCut As New SketchCI
            Dim myTeethPoints As Double(,) = Nothing
            Dim k As Short
            Dim sngNSService, sngEWService, sngASService As Double

            ' sngFWN is the shift along the pitch line and sngFW the guide length; both scale with
            ' the face width through the option factors.
            Dim sngFWN As Double = (Default1.objOptions.sngFWFactor2 - 1) * Me.dblFaceWidth
            Dim sngFW As Double = Me.dblFaceWidth * (Default1.objOptions.sngFWFactor * Default1.objOptions.sngFWFactor2) + sngFWN
            Select Case Bevel_Type
                Case BevelType.Oblavio_TruSpiral
                    Dim Amid As Double = (dblApexToPitchDiameter + sngFWN * Math.Cos(Me.dblPitchAngle * PIOVER180))
                    Dim Nmid As Double = (dblPitchDiameter / 2 + sngFWN * Math.Sin(Me.dblPitchAngle * PIOVER180))
                    myTeethPoints = GetSpiralGuidePointsTruSpiral(dblSpiralAngle, Nmid, 0, Amid, 0, 0, Spiral_Direction, sngFW, dblPitchAngle, CShort(intNumOfSketches))
                Case BevelType.Straight

                    Dim Amid As Double = (dblApexToPitchDiameter + (Default1.objOptions.sngFWFactor2 - 1) * dblFaceWidth * Math.Cos(dblPitchAngle * PIOVER180))
                    Dim Nmid As Double = (dblPitchDiameter / 2 + (Default1.objOptions.sngFWFactor2 - 1) * dblFaceWidth * Math.Sin(dblPitchAngle * PIOVER180))
                    myTeethPoints = GetSpiralGuidePointsTruSpiral(0, Nmid, 0, Amid, 0, 0, Spiral_Direction, sngFW, dblPitchAngle, CShort(intNumOfSketches))

                Case BevelType.Spiral
                    myTeethPoints = GetSpiralGuidePointsByCutterRadius(Me)

                Case BevelType.Zerol
                    myTeethPoints = GetSpiralGuidePointsByCutterRadius(Me)

            End Select

            sngNSService = myTeethPoints(1, 0)
            sngEWService = myTeethPoints(2, 0)
            sngASService = myTeethPoints(3, 0)
            ' Sections are scaled relative to the outer cone distance.
            Dim sngNS As Double = dblConeDistance
            Dim sngNSminusService As Double = 0
            Recalculate = True
            Dim sngDeltaCrown As Double = 0
            ' The crowning drop at a section is R − √(R² − d²) for its distance d from the
            ' crowning centre. Full radial measures from mid-face (A − F / 2): at the outer end of
            ' a 0.5 face, d = 0.25, and R 15.63 gives back the 0.002 drop.
            Select Case Lead_Crowning_Type
                Case Crowning.Full_Radial
                    Dim sngNSmT As Double = Me.dblConeDistance - Me.dblFaceWidth / 2
                    sngNSService = myTeethPoints(1, intIndex)
                    sngEWService = myTeethPoints(2, intIndex)
                    sngASService = myTeethPoints(3, intIndex)
                    Dim sngNSTest As Double = Math.Sqrt(sngNSService ^ 2 + sngEWService ^ 2 + sngASService ^ 2)
                    Dim CrowningAtThisRadius As Double = sngNSTest - sngNSmT
                    If Me.dblCrowningRadius > 0 Then
                        sngDeltaCrown = Me.dblCrowningRadius - Math.Sqrt(Me.dblCrowningRadius ^ 2 - CrowningAtThisRadius ^ 2)
                    Else

                        sngDeltaCrown = 0
                    End If
                    sngDeltaCrown = sngDeltaCrown + 1 - 1

                Case Crowning.Half_Radial
                    sngNSService = myTeethPoints(1, intIndex)
                    sngEWService = myTeethPoints(2, intIndex)
                    sngASService = myTeethPoints(3, intIndex)
                    Dim sngNSTest As Double = Math.Sqrt(sngNSService ^ 2 + sngEWService ^ 2 + sngASService ^ 2)

                    ' Half radial leaves the middle half of the face uncrowned: with A 1.4142 and
                    ' F 0.5 the flat zone runs from 1.0392 to 1.2892, and d is measured from
                    ' whichever edge the section lies beyond.
                    If sngNSTest > Me.dblConeDistance - Me.dblFaceWidth * 0.25 Then
                        Dim CrowningAtThisRadius As Double = sngNSTest - (Me.dblConeDistance - Me.dblFaceWidth * 0.25)
                        If Me.dblCrowningRadius > 0 Then
                            sngDeltaCrown = Me.dblCrowningRadius - Math.Sqrt(Me.dblCrowningRadius ^ 2 - CrowningAtThisRadius ^ 2)
                        Else

                            sngDeltaCrown = 0
                        End If
                        sngDeltaCrown = sngDeltaCrown + 1 - 1
                    ElseIf sngNSTest < Me.dblConeDistance - Me.dblFaceWidth * 0.75 Then
                        Dim CrowningAtThisRadius As Double = Me.dblConeDistance - Me.dblFaceWidth * 0.75 - sngNSTest
                        If Me.dblCrowningRadius > 0 Then
                            sngDeltaCrown = Me.dblCrowningRadius - Math.Sqrt(Me.dblCrowningRadius ^ 2 - CrowningAtThisRadius ^ 2)
                        Else

                            sngDeltaCrown = 0
                        End If
                        sngDeltaCrown = sngDeltaCrown + 1 - 1
                    Else
                        sngDeltaCrown = 0
                    End If
            End Select

            Dim BevelTemp() As Double = Nothing
            ' Setting blnCreatingModel makes myDB rebuild on every call and, for straight gears
            ' under method 0, makes dblDedendum use its whole-depth branch.
            frmGearTrax.blnCreatingModel = True
            ' The returned array is the cache itself and is rotated and scaled in place below.
            BevelTemp = myDB(1.0!, Me.dblAddendum * 0.3, sngDeltaCrown)

            Dim myMax As Short = BevelTemp.Length
            Dim sngStep As Double = 0
            Dim AngleSketchRotate As Single

            sngNSService = myTeethPoints(1, intIndex)
            sngEWService = myTeethPoints(2, intIndex)
            sngASService = myTeethPoints(3, intIndex)

            'Scale the tooth profile to the cone distance of this sketch
            sngNSminusService = Math.Sqrt(sngNSService ^ 2 + sngEWService ^ 2 + sngASService ^ 2)
            ' A section 1.2 from the apex on a 1.4142 cone distance scales the profile by about
            ' 0.849.
            sngStep = sngNSminusService / sngNS

            ' Rotation angle of the line from the origin to the point (row 2, row 1) of this
            ' section's guide point.
            AngleSketchRotate = Formulas.GetLineAngle(0, 0, myTeethPoints(2, intIndex), myTeethPoints(1, intIndex))
            Dim sngRotateX, sngRotateY As Single
            ' Only x and y of each triple are rotated; z is kept.
            For k = 0 To CShort(myMax - 3) Step 3
                sngNSService = BevelTemp(k + 0)
                sngEWService = BevelTemp(k + 1)
                sngRotateX = sngNSService : sngRotateY = sngEWService
                DrawRoutines.RotatePointSNGRev1(sngRotateX, sngRotateY, 0, 0, AngleSketchRotate)
                sngEWService = sngRotateY : sngNSService = sngRotateX
                BevelTemp(k + 0) = sngNSService
                BevelTemp(k + 1) = sngEWService
            Next k

            ' The scale applies to all three coordinates.
            For k = 0 To CShort(BevelTemp.Length - 1)
                BevelTemp(k) = BevelTemp(k) * sngStep
            Next k
            mySplineToothCut.DB = BevelTemp
            mySplineToothCut.Construction = False
            mySplineToothCut.Is2d = False
            mySketchsToothCut.Add(mySplineToothCut)
            ' Plane points are the first, middle and last profile points.
            Dim myTeeths3d(2, 2) As Double
            myTeeths3d(0, 0) = BevelTemp(0)
            myTeeths3d(0, 1) = BevelTemp(1)
            myTeeths3d(0, 2) = BevelTemp(2)
            ' Middle index: triple count / 2, rounded by CShort half to even, times 3; 30 triples
            ' give 45, and 31 give 16 × 3 = 48.
            k = CShort(((BevelTemp.Length) / 3))
            k = CShort(k / 2)
            k = CShort(k * 3)
            myTeeths3d(1, 0) = BevelTemp(k + 0)
            myTeeths3d(1, 1) = BevelTemp(k + 1)
            myTeeths3d(1, 2) = BevelTemp(k + 2)
            myTeeths3d(2, 0) = BevelTemp((BevelTemp.Length) - 3)
            myTeeths3d(2, 1) = BevelTemp((BevelTemp.Length) - 2)
            myTeeths3d(2, 2) = BevelTemp((BevelTemp.Length) - 1)
            SketchToothCut.Entities = mySketchsToothCut
            SketchToothCut.dblPlanePoints = myTeeths3d
            ' Sketch names are numbered from 1.
            SketchToothCut.SketchName = "ToothSketch" & CStr(intIndex + 1)
            Return SketchToothCut
        End Get
    End Property
    <Browsable(False)> Public Property colToothEntitiesnotused(ByVal sngFactor As Single, ByVal xREDUCTION As Double) As Collection
        Get
            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI
            Dim colSketchToothCut As New Collection

            colSketchToothCut.Add(New SplineCI)
            Dim mySpline As SplineCI = colSketchToothCut(colSketchToothCut.Count)

            Dim myToothDB() As Double = myDB(sngFactor, Me.dblAddendum * 0.15, 0)

            Dim myDBTemp(myToothDB.Length / 3 * 2 - 1) As Double
            Dim i, j As Short

            Dim myHobCompression As Double
            For i = 0 To CShort(myToothDB.Length - 3) Step 3

                myHobCompression = (myToothDB(i) - xREDUCTION * sngFactor) / Math.Tan((90 - dblPitchAngle) * PIOVER180)
                myDBTemp(j + 0) = -myHobCompression
                myDBTemp(j + 1) = myToothDB(i + 1)
                j += 2
            Next i
            mySpline.DB = myDBTemp
            mySpline.Construction = False
            mySpline.Is2d = True
            mySpline.Restraint(0) = EntitiesCI.Restraints.Fixed

            colSketchToothCut.Add(New ArcByCSECI)
            myArc = colSketchToothCut(colSketchToothCut.Count)
            myArc.Xs = mySpline.DB(0)
            myArc.Ys = -mySpline.DB(1)
            myArc.Xe = mySpline.DB(0)
            myArc.Ye = mySpline.DB(1)
            myArc.Xc = 0
            myArc.Yc = 0
            myArc.Direction = 1    'NEGATIVE IS TO THE RIGHT
            myArc.Dimension(0) = EntitiesCI.DimensionOrient.Concentric
            myArc.DimensionPartner(0) = 0
            Return colSketchToothCut

        End Get

        Set(ByVal value As Collection)
            m_colToothEntities = value
        End Set
    End Property
    ''' <summary>
    ''' Construction circle of the pitch diameter at the origin with a diameter dimension named
    ''' PitchDiameter; PartCAD places it on the front plane. Built afresh on each read.
    ''' </summary>
    <Browsable(False)> Public Property colAuxiliarySketch() As Collection
        Get
            Dim colSketchAuxiliary As New Collection
            Dim myCircle As New CircleCI

            colSketchAuxiliary.Add(New CircleCI)
            myCircle = colSketchAuxiliary(colSketchAuxiliary.Count)
            myCircle.Xc = 0
            myCircle.Yc = 0
            myCircle.Zc = 0
            myCircle.Diameter = Me.dblPitchDiameter
            myCircle.DimensionName(0) = "PitchDiameter"
            myCircle.Dimension(0) = EntitiesCI.DimensionOrient.Diameter
            myCircle.Construction = True
            myCircle.DimX(0) = Me.dblPitchDiameter
            myCircle.DimY(0) = Me.dblPitchDiameter

            Return colSketchAuxiliary
        End Get
        Set(ByVal value As Collection)
            m_colAuxiliarySketch = value
        End Set
    End Property

#End Region

End Class
