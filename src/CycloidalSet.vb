Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

''' <summary>
''' Cycloidal drive. Cycloidal_Pins: a lobe disc with intLobes lobes inside a ring of intLobes + 1
''' pins on the pitch circle. The lobe is the epitrochoid traced at the eccentric radius E by a
''' circle r2 = R / (intLobes + 1) rolling on the base circle r1 = R - r2 (R the pin pitch radius),
''' offset inward by the pin radius. Dual_Cycloidal: an external member (EXT, intLobes lobes) in an
''' internal member (INT, intLobes + 1 lobes). Both are rolled from two generating circles r1 and r2
''' (r1 + r2 = E) on pitch circles intLobes * E and (intLobes + 1) * E: epicycloid arcs outside,
''' hypocycloid arcs inside. Driving the eccentric by the angle a moves the lobe (EXT) center to
''' E at angle a and turns it by -a / intLobes, so the ratio is intLobes : 1. With Tangency set to
''' Clearance, the lobe (EXT) profile is moved inward by Clearance.
''' </summary>
<TypeConverter(GetType(PropertySorter))>
<DefaultProperty("Type_of_Set")>
<Serializable()>
Public Class CycloidalSet
    Inherits Materials

    Public Enum TypeOfSet
        Cycloidal_Pins
        Dual_Cycloidal
    End Enum

    Public Enum CycloidTangency
        Tangent
        Clearance
    End Enum

    Private m_enmTypeOfSet As TypeOfSet = TypeOfSet.Cycloidal_Pins
    Private m_enmTangency As CycloidTangency = CycloidTangency.Tangent
    Private m_enmCreate As CycloidalCreation = CycloidalCreation.Lobe_Model
    Private m_intLobes As Short = 12
    Private m_intPointsPerLobes As Short = 40
    Private m_dblPitchDiameter As Double = 4
    Private m_dblPinDiameter As Double = 0.375
    Private m_dblEccentricRadius As Double = 0.1
    Private m_dblClearance As Double = 0.002
    Private m_dblThickness As Double = 0.5
    <NonSerialized()> Private m_blnRecalculate As Boolean = True
    <NonSerialized()> Private m_dblDB() As Double
    <NonSerialized()> Private m_dblDB2() As Double

    Public Annotation As New AnnotationCycloidal

    Public Sub New(Name As String)
        strName = Name
        dblBore(Me) = 0.5
    End Sub

#Region " Properties "

    <Category("a Cycloidal"), PropertyOrder(0), Description("Pins and a lobe disc, or an internal and an external cycloidal member.")>
    Public Property Type_of_Set As TypeOfSet
        Get
            Return m_enmTypeOfSet
        End Get
        Set(value As TypeOfSet)
            If m_enmTypeOfSet <> value Then IsDirty = True
            m_enmTypeOfSet = value
            Recalculate = True
        End Set
    End Property

    <Category("a Cycloidal"), PropertyOrder(1), Description("Tangent: the lobes touch the pins (the members touch each other). Clearance: the lobe profile is moved inward by the clearance.")>
    Public Property Tangency As CycloidTangency
        Get
            Return m_enmTangency
        End Get
        Set(value As CycloidTangency)
            If m_enmTangency <> value Then IsDirty = True
            m_enmTangency = value
            Recalculate = True
        End Set
    End Property

    <Browsable(False)>
    Public Property intLobes As Short
        Get
            Return m_intLobes
        End Get
        Set(value As Short)
            ' At least two lobes; a single lobe has no cycloid.
            If blnLocked Or value < 2 Then Exit Property
            If m_intLobes <> value Then IsDirty = True
            m_intLobes = value
            Recalculate = True
        End Set
    End Property

    <Category("a Cycloidal"), PropertyOrder(10), Description("Number of lobes of the lobe disc (external member). The pins (internal member) have one more.")>
    Public ReadOnly Property Number_of_Lobes As String
        Get
            Return m_intLobes.ToString
        End Get
    End Property

    <Category("a Cycloidal"), PropertyOrder(12), Description("Reduction from the eccentric to the lobe disc (external member) with the pins (internal member) held.")>
    Public ReadOnly Property Ratio As String
        Get
            Return m_intLobes.ToString & ":1"
        End Get
    End Property

    <Browsable(False)>
    Public Property intPointsPerLobes As Short
        Get
            Return m_intPointsPerLobes
        End Get
        Set(value As Short)
            If value < 4 Then Exit Property
            m_intPointsPerLobes = value
            Recalculate = True
        End Set
    End Property

    <Browsable(False)>
    Public Property dblPitchDiameter As Double
        Get
            Return m_dblPitchDiameter
        End Get
        Set(value As Double)
            m_dblPitchDiameter = value
            Recalculate = True
        End Set
    End Property

    <Category("a Cycloidal"), PropertyOrder(14), Description("Pitch diameter of the pins (of the internal member).")>
    Public Property Pitch_Diameter As String
        Get
            Return Format(m_dblPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblTemp As Double, blnOK As Boolean
            If blnLocked Then Exit Property
            ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Or dblTemp <= 0 Then Exit Property
            If m_dblPitchDiameter <> dblTemp Then IsDirty = True
            dblPitchDiameter = dblTemp
            ' A dual set keeps E = R / (intLobes + 1).
            If Type_of_Set = TypeOfSet.Dual_Cycloidal Then m_dblEccentricRadius = dblTemp / 2 / (m_intLobes + 1)
        End Set
    End Property

    <Browsable(False)>
    Public Property dblPinDiameter As Double
        Get
            Return m_dblPinDiameter
        End Get
        Set(value As Double)
            m_dblPinDiameter = value
            Recalculate = True
        End Set
    End Property

    <Category("a Cycloidal"), PropertyOrder(22), Description("Diameter of the pins.")>
    Public Property Pin_Diameter As String
        Get
            Return Format(m_dblPinDiameter, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblTemp As Double, blnOK As Boolean
            If blnLocked Then Exit Property
            ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Or dblTemp <= 0 Then Exit Property
            If m_dblPinDiameter <> dblTemp Then IsDirty = True
            dblPinDiameter = dblTemp
        End Set
    End Property

    <Browsable(False)>
    Public Property dblEccentricRadius As Double
        Get
            If Type_of_Set = TypeOfSet.Dual_Cycloidal Then Return m_dblPitchDiameter / 2 / (m_intLobes + 1)
            Return m_dblEccentricRadius
        End Get
        Set(value As Double)
            m_dblEccentricRadius = value
            Recalculate = True
        End Set
    End Property

    <Category("a Cycloidal"), PropertyOrder(20), Description("Eccentricity of the input shaft: the distance between the centers of the lobe disc (external member) and the pins (internal member). For a dual set it sets the pitch diameter.")>
    Public Property Eccentric_Radius As String
        Get
            Return Format(dblEccentricRadius, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblTemp As Double, blnOK As Boolean
            If blnLocked Then Exit Property
            ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Or dblTemp <= 0 Then Exit Property
            If dblEccentricRadius <> dblTemp Then IsDirty = True
            dblEccentricRadius = dblTemp
            If Type_of_Set = TypeOfSet.Dual_Cycloidal Then m_dblPitchDiameter = 2 * dblTemp * (m_intLobes + 1)
        End Set
    End Property

    <Browsable(False)>
    Public Property dblClearance As Double
        Get
            Return m_dblClearance
        End Get
        Set(value As Double)
            m_dblClearance = value
            Recalculate = True
        End Set
    End Property

    <Category("a Cycloidal"), PropertyOrder(24), Description("Amount the lobe profile is moved inward when Tangency is Clearance.")>
    Public Property Clearance As String
        Get
            Return Format(m_dblClearance, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblTemp As Double, blnOK As Boolean
            If blnLocked Then Exit Property
            ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Or dblTemp < 0 Then Exit Property
            If m_dblClearance <> dblTemp Then IsDirty = True
            dblClearance = dblTemp
        End Set
    End Property

    <Browsable(False)>
    Public Property dblThickness As Double
        Get
            Return m_dblThickness
        End Get
        Set(value As Double)
            m_dblThickness = value
        End Set
    End Property

    <Category("a Cycloidal"), PropertyOrder(30), Description("Thickness of the lobe disc and of the pin plate.")>
    Public Property Thickness As String
        Get
            Return Format(m_dblThickness, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblTemp As Double, blnOK As Boolean
            If blnLocked Then Exit Property
            ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Or dblTemp <= 0 Then Exit Property
            If m_dblThickness <> dblTemp Then IsDirty = True
            m_dblThickness = dblTemp
        End Set
    End Property

    ''' <summary>Base circle (pins) or inner generating circle (dual).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblR1 As Double
        Get
            If Type_of_Set = TypeOfSet.Dual_Cycloidal Then Return dblEccentricRadius / 2
            Return m_dblPitchDiameter / 2 - dblR2
        End Get
    End Property

    ''' <summary>Rolling circle (pins) or outer generating circle (dual).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblR2 As Double
        Get
            If Type_of_Set = TypeOfSet.Dual_Cycloidal Then Return dblEccentricRadius / 2
            Return m_dblPitchDiameter / 2 / (m_intLobes + 1)
        End Get
    End Property

    <Category("a Cycloidal"), PropertyOrder(21), Description("Pins: radius of the base circle the rolling circle r2 rolls on. Dual: radius of the generating circle inside the pitch circles.")>
    Public ReadOnly Property r1 As String
        Get
            Return Format(dblR1, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a Cycloidal"), PropertyOrder(23), Description("Pins: radius of the rolling circle. Dual: radius of the generating circle outside the pitch circles.")>
    Public ReadOnly Property r2 As String
        Get
            Return Format(dblR2, strDecimals & LengthUnits)
        End Get
    End Property

    <Browsable(False)>
    Public Property Create_Lobes_and_or_Pins As CycloidalCreation
        Get
            Return m_enmCreate
        End Get
        Set(value As CycloidalCreation)
            m_enmCreate = value
        End Set
    End Property

    <Browsable(False)>
    Public Property Recalculate As Boolean
        Get
            Return m_blnRecalculate
        End Get
        Set(value As Boolean)
            m_blnRecalculate = value
        End Set
    End Property

    Public Overrides Property Units As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(value As ciUnits)
            SwitchUnits(value)
        End Set
    End Property

    ''' <summary>Scales the stored lengths when the units change (2 in becomes 50.8 mm).</summary>
    Sub SwitchUnits(Value As ciUnits)
        If Value = Units Then Exit Sub
        m_intUnits = Value
        Dim dblK As Double = If(Value = ciUnits.Inches, 1 / 25.4, 25.4)
        m_dblPitchDiameter *= dblK
        m_dblPinDiameter *= dblK
        m_dblEccentricRadius *= dblK
        m_dblClearance *= dblK
        m_dblThickness *= dblK
        dblBore(Me) = dblBore(Me) * dblK
        Recalculate = True
    End Sub

#End Region

#Region " Profiles "

    ''' <summary>
    ''' Closed lobe profile as X,Y pairs about the lobe disc center (pins set), or the EXT member
    ''' (dual set). The valley of the first lobe is on +X. The last point repeats the first.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property myDB As Double()
        Get
            If m_blnRecalculate Or m_dblDB Is Nothing Then CalculateProfiles()
            Return m_dblDB
        End Get
    End Property

    ''' <summary>Closed profile of the INT member of a dual set (intLobes + 1 lobes); empty for a pins set.</summary>
    <Browsable(False)>
    Public ReadOnly Property myDB2 As Double()
        Get
            If m_blnRecalculate Or m_dblDB2 Is Nothing Then CalculateProfiles()
            Return m_dblDB2
        End Get
    End Property

    Private Sub CalculateProfiles()
        Dim dblClear As Double = If(Tangency = CycloidTangency.Clearance, m_dblClearance, 0)
        If Type_of_Set = TypeOfSet.Cycloidal_Pins Then
            m_dblDB = LobePoints(m_dblPitchDiameter / 2, m_dblEccentricRadius, m_intLobes + 1, m_dblPinDiameter / 2 + dblClear)
            m_dblDB2 = New Double() {}
        Else
            m_dblDB = DualPoints(dblEccentricRadius * m_intLobes, m_intLobes, dblClear)
            m_dblDB2 = DualPoints(dblEccentricRadius * (m_intLobes + 1), m_intLobes + 1, 0)
        End If
        m_blnRecalculate = False
    End Sub

    ''' <summary>
    ''' Epitrochoid P(t) = (R cos t - E cos Nt, R sin t - E sin Nt), moved inward along its normal by
    ''' dblOffset (the pin radius).
    ''' </summary>
    Private Function LobePoints(R As Double, E As Double, N As Integer, dblOffset As Double) As Double()
        Dim intPoints As Integer = (N - 1) * m_intPointsPerLobes
        Dim dblPoints(2 * intPoints + 1) As Double
        For i As Integer = 0 To intPoints
            Dim t As Double = 2 * Math.PI * i / intPoints
            Dim dx As Double = -R * Math.Sin(t) + E * N * Math.Sin(N * t)
            Dim dy As Double = R * Math.Cos(t) - E * N * Math.Cos(N * t)
            Dim dblLength As Double = Math.Sqrt(dx * dx + dy * dy)
            dblPoints(2 * i) = R * Math.Cos(t) - E * Math.Cos(N * t) - dblOffset * dy / dblLength
            dblPoints(2 * i + 1) = R * Math.Sin(t) - E * Math.Sin(N * t) + dblOffset * dx / dblLength
        Next
        Return dblPoints
    End Function

    ''' <summary>
    ''' intK lobes on the pitch radius Rp, each an epicycloid arc of the circle r2 outside Rp followed
    ''' by a hypocycloid arc of r1 inside it, moved inward along the normal by dblOffset.
    ''' </summary>
    Private Function DualPoints(Rp As Double, intK As Integer, dblOffset As Double) As Double()
        Dim rO As Double = dblR2, rI As Double = dblR1
        Dim intHalf As Integer = Math.Max(2, m_intPointsPerLobes \ 2)
        Dim intPoints As Integer = intK * 2 * intHalf
        Dim dblPoints(2 * intPoints + 1) As Double
        For i As Integer = 0 To intPoints
            Dim intLobe As Integer = (i \ (2 * intHalf)) Mod intK
            Dim j As Integer = i Mod (2 * intHalf)
            If i = intPoints Then intLobe = intK : j = 0
            Dim a0 As Double = 2 * Math.PI * intLobe / intK
            Dim x, y, dx, dy As Double
            If j < intHalf Then
                Dim f As Double = 2 * Math.PI * rO / Rp * j / intHalf
                Dim k As Double = (Rp + rO) / rO
                x = (Rp + rO) * Math.Cos(f) - rO * Math.Cos(k * f)
                y = (Rp + rO) * Math.Sin(f) - rO * Math.Sin(k * f)
                dx = -(Rp + rO) * Math.Sin(f) + rO * k * Math.Sin(k * f)
                dy = (Rp + rO) * Math.Cos(f) - rO * k * Math.Cos(k * f)
            Else
                Dim f As Double = 2 * Math.PI * rI / Rp * (j - intHalf) / intHalf
                Dim k As Double = (Rp - rI) / rI
                a0 += 2 * Math.PI * rO / Rp
                x = (Rp - rI) * Math.Cos(f) + rI * Math.Cos(k * f)
                y = (Rp - rI) * Math.Sin(f) - rI * Math.Sin(k * f)
                dx = -(Rp - rI) * Math.Sin(f) - rI * k * Math.Sin(k * f)
                dy = (Rp - rI) * Math.Cos(f) - rI * k * Math.Cos(k * f)
            End If
            ' The cusps (f = 0) have no tangent; there the normal is radial.
            Dim dblLength As Double = Math.Sqrt(dx * dx + dy * dy)
            Dim nx As Double = -x / Math.Sqrt(x * x + y * y), ny As Double = -y / Math.Sqrt(x * x + y * y)
            If dblLength > 0.000000001 * Rp Then nx = -dy / dblLength : ny = dx / dblLength
            x += dblOffset * nx
            y += dblOffset * ny
            dblPoints(2 * i) = x * Math.Cos(a0) - y * Math.Sin(a0)
            dblPoints(2 * i + 1) = x * Math.Sin(a0) + y * Math.Cos(a0)
        Next
        Return dblPoints
    End Function

    ''' <summary>The profile turned by dblAngle and moved to (dblX, dblY).</summary>
    Private Shared Function MoveProfile(dblDB() As Double, dblAngle As Double, dblX As Double, dblY As Double) As Double()
        Dim dblOut(dblDB.Length - 1) As Double
        For i As Integer = 0 To dblDB.Length - 2 Step 2
            dblOut(i) = dblDB(i) * Math.Cos(dblAngle) - dblDB(i + 1) * Math.Sin(dblAngle) + dblX
            dblOut(i + 1) = dblDB(i) * Math.Sin(dblAngle) + dblDB(i + 1) * Math.Cos(dblAngle) + dblY
        Next
        Return dblOut
    End Function

#End Region

#Region " Drawing "

    ''' <summary>
    ''' Draws the set at the eccentric angle Rotation (radians): the pins (or the INT member) held
    ''' about the position, the lobe disc (EXT member) with its bore at E along Rotation, turned by
    ''' -Rotation / intLobes.
    ''' </summary>
    Public Shared Sub DrawCycloidalSet(ByVal CS As CycloidalSet, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim point1 As PointF() = Nothing
        Dim sngScale As Single = Scale / CS.Inch
        Dim Xc As Double = myAP.dblX, Yc As Double = -myAP.dblY, Zc As Double = myAP.dblZ
        Dim dblE As Double = CS.dblEccentricRadius
        Dim dblCX As Double = dblE * Math.Cos(Rotation), dblCY As Double = dblE * Math.Sin(Rotation)
        Dim dblLobes() As Double = MoveProfile(CS.myDB, -Rotation / CS.intLobes, dblCX, dblCY)
        Dim LightDashDotPen As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode(), objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
        LightDashDotPen.DashPattern = New Single() {8, 4, 2, 4}
        ' Both faces are drawn only when the view is not straight on, as for the elliptical set.
        Dim dblFaces() As Double = {0}
        If sngEW <> 0 And sngEW <> 180 Or sngNS <> 0 Then dblFaces = {CS.dblThickness / 2, -CS.dblThickness / 2}

        DrawCircle3dRev2(G, LightDashDotPen, CS.dblPitchDiameter, 0, 0, 0, 0, 0, Xc, Yc, -Zc, 0, sngEW, sngNS, 180, sngScale, 0, point1)
        For Each dblZ As Double In dblFaces
            If CS.Type_of_Set = TypeOfSet.Cycloidal_Pins Then
                For i As Integer = 0 To CS.intLobes
                    Dim a As Double = 2 * Math.PI * i / (CS.intLobes + 1)
                    DrawCircle3dRev2(G, myPen, CS.dblPinDiameter, CS.dblPitchDiameter / 2 * Math.Cos(a), CS.dblPitchDiameter / 2 * Math.Sin(a), -dblZ, 0, 0, Xc, Yc, -Zc, 0, sngEW, sngNS, 36, sngScale, 0, point1)
                Next
            Else
                DrawSpline2D(G, myPen, CS.myDB2, 0, 0, dblZ, 0, 0, 0, 0, Xc, Yc, Zc, 0, sngEW, sngNS, sngScale, 0, point1, False)
            End If
            DrawSpline2D(G, myPen, dblLobes, 0, 0, dblZ, 0, 0, 0, 0, Xc, Yc, Zc, 0, sngEW, sngNS, sngScale, 0, point1, False)
            ' DrawCircle3dRev2 negates its depths, DrawSpline2D does not.
            DrawCircle3dRev2(G, myPen, CS.dblBore(CS), dblCX, dblCY, -dblZ, 0, 0, Xc, Yc, -Zc, 0, sngEW, sngNS, 36, sngScale, 0, point1)
        Next
        DrawCenterPoint2DRev2(G, Xc, -Yc, Zc, 0, sngEW, sngNS, sngScale)
    End Sub

#End Region

#Region " CAD "

    ''' <summary>Lobe profile (dual: EXT profile) as one closed spline entity.</summary>
    Private Function colProfileEntities(dblDB() As Double, intSplineNumber As Short) As Collection
        Dim colEntities As New Collection
        Dim Spline1 As New SplineCI
        Spline1.DB = dblDB
        Spline1.Is2d = True
        Spline1.Construction = False
        Spline1.intSplineNumber = intSplineNumber
        colEntities.Add(Spline1)
        Return colEntities
    End Function

    Private Function colCircleEntities(dblDiameter As Double, dblX As Double, dblY As Double) As Collection
        Dim colEntities As New Collection
        Dim Circle1 As New CircleCI
        Circle1.Xc = dblX
        Circle1.Yc = dblY
        Circle1.Diameter = dblDiameter
        colEntities.Add(Circle1)
        Return colEntities
    End Function

    ''' <summary>The lobe disc: its profile extruded about the front plane, with the bore cut.</summary>
    <Browsable(False)>
    Public ReadOnly Property PartCADLobes As PartFeaturesALL
        Get
            Return PartCADProfile(myDB, "Lobes", False)
        End Get
    End Property

    ''' <summary>The pin plate: a plate outside the pins with the pins extruded on it.</summary>
    <Browsable(False)>
    Public ReadOnly Property PartCADPins(ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get
            Dim myCAD As New PartFeaturesALL
            myCAD.Units = Inch
            myCAD.PartName = strName & "Pins"
            With myCAD
                ' A ring from the pin centers to one pin diameter past the pins holds the pins.
                .SketchExtrudeBase.SketchCI.Entities = colCircleEntities(m_dblPitchDiameter + 2 * m_dblPinDiameter, 0, 0)
                .SketchExtrudeBase.SketchCI.Entities.Add(colCircleEntities(m_dblPitchDiameter, 0, 0)(1))
                .SketchExtrudeBase.SketchCI.SketchName = "PlateSketch"
                .SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                .SketchExtrudeBase.Name = "PinPlate"
                .SketchExtrudeBase.IsCut = False
                .SketchExtrudeBase.intSideSE = 1
                .SketchExtrudeBase.Depth1 = m_dblThickness / 2
                .SketchExtrudeBase.Depth2 = m_dblThickness / 2

                ' The model patterns one pin; a DXF gets every pin in the sketch.
                .SketchExtrudeTooth.SketchCI.Entities = colCircleEntities(m_dblPinDiameter, m_dblPitchDiameter / 2, 0)
                For i As Integer = 1 To If(blnForDXF, m_intLobes, 0)
                    Dim a As Double = 2 * Math.PI * i / (m_intLobes + 1)
                    .SketchExtrudeTooth.SketchCI.Entities.Add(colCircleEntities(m_dblPinDiameter, m_dblPitchDiameter / 2 * Math.Cos(a), m_dblPitchDiameter / 2 * Math.Sin(a))(1))
                Next
                .SketchExtrudeTooth.SketchCI.SketchName = "PinSketch"
                .SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                .SketchExtrudeTooth.Name = "Pin"
                .SketchExtrudeTooth.IsCut = False
                .SketchExtrudeTooth.intSideSE = 1
                .SketchExtrudeTooth.Depth1 = m_dblThickness / 2
                .SketchExtrudeTooth.Depth2 = m_dblThickness / 2

                .Pattern.Name = "Pin Pattern, " & (m_intLobes + 1).ToString
                .Pattern.Plane = PartFeaturesALL.PlanesCI.Front
                .Pattern.PatternType = EntitiesCI.PatternType.Circular
                .Pattern.RepeatIncrement = 2 * Math.PI / (m_intLobes + 1)
                .Pattern.dblPatternRadius = m_dblPitchDiameter / 2
                .Pattern.TeethToPattern = m_intLobes + 1
                .Pattern.blnGeoPattern = True
            End With
            Return myCAD
        End Get
    End Property

    ''' <summary>The INT member of a dual set: a ring with the INT profile cut through it.</summary>
    <Browsable(False)>
    Public ReadOnly Property PartCADLobesINT(myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get
            Dim myCAD As PartFeaturesALL = PartCADProfile(myDB2, "INT", True)
            ' The ring reaches one eccentric radius past the outer generating circle.
            myCAD.SketchExtrudeBase.SketchCI.Entities = colCircleEntities(m_dblPitchDiameter + 4 * dblEccentricRadius, 0, 0)
            Return myCAD
        End Get
    End Property

    ''' <summary>The EXT member of a dual set.</summary>
    <Browsable(False)>
    Public ReadOnly Property PartCADLobesEXT(myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get
            Return PartCADProfile(myDB, "EXT", False)
        End Get
    End Property

    ''' <summary>
    ''' blnCut False: the profile is the extruded base and the bore is cut. blnCut True: the
    ''' profile is cut through the base the caller sets.
    ''' </summary>
    Private Function PartCADProfile(dblDB() As Double, strSuffix As String, blnCut As Boolean) As PartFeaturesALL
        Dim myCAD As New PartFeaturesALL
        myCAD.Units = Inch
        myCAD.PartName = strName & strSuffix
        myCAD.IsInternal = blnCut
        With myCAD
            .SketchExtrudeBase.SketchCI.Entities = If(blnCut, Nothing, colProfileEntities(dblDB, 1))
            .SketchExtrudeBase.SketchCI.SketchName = "BaseSketch"
            .SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            .SketchExtrudeBase.Name = strName & strSuffix
            .SketchExtrudeBase.IsCut = False
            .SketchExtrudeBase.intSideSE = 1
            .SketchExtrudeBase.Depth1 = m_dblThickness / 2
            .SketchExtrudeBase.Depth2 = m_dblThickness / 2

            .SketchExtrudeTooth.SketchCI.Entities = If(blnCut, colProfileEntities(dblDB, 1), colCircleEntities(dblBore(Me), 0, 0))
            .SketchExtrudeTooth.SketchCI.SketchName = If(blnCut, "ProfileCutSketch", "BoreSketch")
            .SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            .SketchExtrudeTooth.Name = If(blnCut, "ProfileCut", "BoreCut")
            .SketchExtrudeTooth.IsCut = True
            .SketchExtrudeTooth.intSideSE = 1
            .SketchExtrudeTooth.Depth1 = m_dblThickness / 2
            .SketchExtrudeTooth.Depth2 = m_dblThickness / 2
        End With
        Return myCAD
    End Function

#End Region

End Class
