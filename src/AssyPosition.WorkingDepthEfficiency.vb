' Derives the meshing geometry of a gear in an assembly against the gear it mates with: center
' distance, working depth, working pressure angle, mesh efficiency and a planet rotation angle.
' Most calculations first resolve this position's component and the parent position's component.
' They return 0 when either is missing, is not a Spur, or the mate type is not Gear. The
' calculated center distance feeds dblCenterDistanceActual, which feeds working depth and working
' pressure angle, and the pressure angle in turn feeds efficiency, so a change to the first
' carries through all the others. Option Strict Off lets members of components held As Object bind
' at run time.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports GearTrax.OrderedPropertyGrid

Partial Public Class AssyPosition

#Region "Variables"

    ''' <summary>
    ''' Multiplying degrees by this gives radians, and dividing a radian result by it gives degrees.
    ''' For example, 20 degrees becomes about 0.349 rad.
    ''' </summary>
    Private Const DegToRad As Double = Math.PI / 180

#End Region

#Region "Properties"

    ''' <summary>
    ''' Chooses a formula by the External/Internal/Rack kind of the two gears, tested in this order:
    ''' external parent with rack child, rack parent with external child, any internal member, then
    ''' an external pair. The parent is found by name through strMate. A non-Spur component or a
    ''' non-Gear mate gives 0, and dblCenterDistanceActual then adds only the extension.
    ''' </summary>
    <Browsable(False)> Public Property dblCenterDistanceCalculated() As Double
        'calculates the center distance for the parent gear and the current assembly position

        Get
            Dim MyGear As Object
            MyGear = objComponent

            If TypeOf MyGear Is Spur Then
                If Me.intMateType = MateType.Gear Then
                    Dim SpurRoot As Spur = CType(MyGear, Spur)
                    ' GetAPbyName can return Nothing. In that case parentGear stays Nothing and
                    ' the TypeOf test below sends control to the Return (0) branch.
                    Dim APParent As AssyPosition = GetAPbyName(Me.strMate)
                    Dim parentGear As Object
                    If APParent Is Nothing Then
                        parentGear = Nothing
                    Else
                        parentGear = APParent.objComponent
                    End If

                    If TypeOf parentGear Is Spur Then

                        Dim PressureAngleRAD As Double
                        Dim MySpur As Spur
                        Dim rackProfile As Double
                        Dim spurHub As Double
                        Dim centDist As Double

                        PressureAngleRAD = SpurRoot.dblPressureAngle * DegToRad

                        ' The rack cases use only the pitch radius of the non-rack gear, N / (2 *
                        ' P), scaled by the parent's Inch value, plus that gear's addendum
                        ' modification. Example: 20 teeth at pitch 10 give 1.0, so with Inch 1 and
                        ' a modification of 0.01 the result is 1.01.
                        If parentGear.External_Internal_Rack = Spur.ExternalInternalRack.External And SpurRoot.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then

                            MySpur = CType(parentGear, Spur)
                            rackProfile = MySpur.intNumberOfTeeth / (2 * MySpur.dblDiametralPitch)
                            spurHub = MySpur.dblAddendumModification
                            centDist = rackProfile * parentGear.inch + spurHub
                            Return (centDist)

                        ElseIf SpurRoot.External_Internal_Rack = Spur.ExternalInternalRack.External And parentGear.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then

                            ' Here the child is the external gear, so its own teeth and
                            ' modification are used, while the scaling still comes from the
                            ' parent's Inch value.
                            MySpur = CType(MyGear, Spur)
                            rackProfile = MySpur.intNumberOfTeeth / (2 * MySpur.dblDiametralPitch)
                            spurHub = MySpur.dblAddendumModification
                            centDist = rackProfile * parentGear.inch + spurHub
                            Return (centDist)


                        ElseIf parentGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or SpurRoot.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

                            ' Roles are fixed by which gear is internal. The mate values always
                            ' describe the internal gear and the Me values the external one, so
                            ' the tooth difference is positive whenever the internal gear has more
                            ' teeth.
                            Dim thisBacklash As Double
                            Dim mateBacklash As Double
                            Dim teethMate As Short
                            Dim teethMe As Short

                            If parentGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                If SpurRoot.Gear_Standard = Spur.Standards.DIN_867 Then
                                    ' Under DIN_867 the upper tooth thickness allowance is divided
                                    ' by 1000, a helix cosine and 25.4, then multiplied by Inch
                                    ' before being subtracted. Precedence of / and * over + and -
                                    ' confines that scaling to the allowance term. The whole sum
                                    ' is then divided by Inch.
                                    thisBacklash = (SpurRoot.dblToothThickness + SpurRoot.dblBacklash - SpurRoot.intDINUpperToothThicknessAllowance / 1000 / cos(parentGear.dblhelicalangle * DegToRad) / 25.4 * SpurRoot.Inch) / SpurRoot.Inch
                                    mateBacklash = ((parentGear.dblToothThickness + parentGear.dblBacklash - parentGear.intDINUpperToothThicknessAllowance / 1000 / cos(SpurRoot.dblHelicalAngle * DegToRad) / 25.4 * parentGear.Inch) / parentGear.inch)
                                Else
                                    ' Outside DIN_867 only the stored thickness and backlash are
                                    ' summed, each divided by that gear's own Inch value.
                                    thisBacklash = (SpurRoot.dblToothThickness + SpurRoot.dblBacklash) / SpurRoot.Inch
                                    mateBacklash = ((parentGear.dblToothThickness + parentGear.dblBacklash) / parentGear.inch)
                                End If

                                teethMe = SpurRoot.intNumberOfTeeth
                                teethMate = parentGear.intNumberOfTeeth
                            Else
                                If SpurRoot.Gear_Standard = Spur.Standards.DIN_867 Then
                                    mateBacklash = (SpurRoot.dblToothThickness + SpurRoot.dblBacklash - SpurRoot.intDINUpperToothThicknessAllowance / 1000 / cos(parentGear.dblhelicalangle * DegToRad) / 25.4 * SpurRoot.Inch) / SpurRoot.Inch
                                    thisBacklash = (parentGear.dblToothThickness + parentGear.dblBacklash - parentGear.intDINUpperToothThicknessAllowance / 1000 / cos(SpurRoot.dblHelicalAngle * DegToRad) / 25.4 * parentGear.Inch) / parentGear.inch
                                Else
                                    mateBacklash = (SpurRoot.dblToothThickness + SpurRoot.dblBacklash) / SpurRoot.Inch
                                    thisBacklash = ((parentGear.dblToothThickness + parentGear.dblBacklash) / parentGear.inch)
                                End If

                                teethMate = SpurRoot.intNumberOfTeeth
                                teethMe = parentGear.intNumberOfTeeth
                            End If
                            Dim InvOP As Double   'This is the involute of the pressure angle of the assembly
                            Dim InvangPrimeActAssembly As Double
                            Dim a_C As Double
                            ' The assembly pressure angle is taken from the parent gear here,
                            ' replacing the value computed from SpurRoot above.
                            PressureAngleRAD = parentGear.dblPressureAngle * DegToRad    'Convert the pressure angle of the assembly to radians
                            InvOP = Tan(PressureAngleRAD) - (PressureAngleRAD)     'calculate the involute of the pressure angle of the assembly
                            ' Equal tooth counts would divide by zero in the next formula, so a_C
                            ' is set to 0. PitchRadApart is then 0 as well, which zeroes the
                            ' center distance product.
                            If teethMate - teethMe = 0 Then        'no change in teeth gives an angle of 0
                                a_C = 0
                            Else
                                ' For an internal pair the thickness sum enters with a minus sign
                                ' and the divisor is the tooth difference. When each normalized
                                ' thickness is π / (2P), P times their sum equals π, the
                                ' correction vanishes and a_C equals the involute of the pressure
                                ' angle, about 0.0149 at 20 degrees.
                                a_C = InvOP - (parentGear.dblDiametralPitch * (mateBacklash + thisBacklash) - Math.PI) / (teethMate - teethMe)
                            End If

                            InvangPrimeActAssembly = Involute(a_C)      'This is the involute of the pressure angle of the actual assembly
                            Dim PitchRadApart As Double        'This is the pitch radius of the assembly difference
                            ' Half the tooth-count difference over the diametral pitch gives the
                            ' standard internal center distance. Example: (60 - 20) / (2 * 10) =
                            ' 2.0.
                            PitchRadApart = (teethMate - teethMe) / (2 * parentGear.dblDiametralPitch)
                            Dim PA_CD As Double            'This is the center distance of the assembly
                            ' The standard distance is scaled by the cosine of the parent's
                            ' pressure angle over the cosine of the value returned by Involute,
                            ' then multiplied by SpurRoot's Inch value.
                            PA_CD = cos(parentGear.dblPressureAngle * DegToRad) / cos(InvangPrimeActAssembly) * PitchRadApart * SpurRoot.Inch
                            Return (PA_CD)
                        Else
                            ' External pair: InvOP uses the parent's pressure angle, while the
                            ' pitch and the final cosine use SpurRoot's values.
                            Dim InvOP As Double   'This is the involute of the pressure angle of the assembly
                            Dim InvangPrimeActAssembly As Double
                            Dim a_C As Double
                            PressureAngleRAD = parentGear.dblPressureAngle * DegToRad    'Convert the pressure angle of the assembly to radians
                            InvOP = Tan(PressureAngleRAD) - (PressureAngleRAD)      'calculate the involute of the pressure angle of the assembly
                            Dim ThisTooth_mate As Double        'Tooth calculation for the parent gear
                            Dim ThisTooth_SpurRoot As Double        'Tooth calculation for this gear
                            If SpurRoot.Gear_Standard = Spur.Standards.DIN_867 Then
                                ThisTooth_mate = (((parentGear.dblToothThickness + parentGear.dblBacklash - parentGear.intDINUpperToothThicknessAllowance / 1000 / cos(parentGear.dblhelicalangle * DegToRad) / 25.4 * parentGear.Inch) / parentGear.inch))
                                ThisTooth_SpurRoot = (SpurRoot.dblToothThickness + SpurRoot.dblBacklash - SpurRoot.intDINUpperToothThicknessAllowance / 1000 / cos(SpurRoot.dblHelicalAngle * DegToRad) / 25.4 * SpurRoot.Inch) / SpurRoot.Inch
                            Else
                                ThisTooth_mate = (parentGear.dblToothThickness + parentGear.dblBacklash) / parentGear.inch
                                ThisTooth_SpurRoot = (SpurRoot.dblToothThickness + SpurRoot.dblBacklash) / SpurRoot.Inch
                            End If

                            ' Example: P = 10 with normalized thicknesses of 0.15708 each makes P
                            ' times the sum 3.1416, so the fraction is about 0 and a_C stays at
                            ' InvOP. Thicker teeth make the fraction positive and raise a_C.
                            a_C = InvOP + (SpurRoot.dblDiametralPitch * (ThisTooth_mate + ThisTooth_SpurRoot) - Math.PI) / (parentGear.intNumberOfTeeth + SpurRoot.intNumberOfTeeth)

                            Dim ToothDifference As Double
                            ' Holds the standard external center distance, the tooth sum over
                            ' twice the pitch. Example: (20 + 40) / (2 * 10) = 3.0.
                            ToothDifference = (parentGear.intNumberOfTeeth + SpurRoot.intNumberOfTeeth) / (2 * SpurRoot.dblDiametralPitch)

                            InvangPrimeActAssembly = Involute(a_C)      'This is the involute of the pressure angle of the actual assembly
                            Dim PA_CD As Double            'This is the center distance of the assembly
                            PA_CD = cos(SpurRoot.dblPressureAngle * DegToRad) / cos(InvangPrimeActAssembly) * ToothDifference * SpurRoot.Inch
                            Return (PA_CD)
                        End If
                    Else
                        Return (0)
                    End If

                Else
                    Return (0)
                End If
            Else
                Return (0)
            End If

        End Get
        Set(value As Double)
            Me.m_dblCenterDistanceSpur = value
        End Set
    End Property

    ''' <summary>
    ''' When the lock box is checked, the extension is the gap between the locked distance and
    ''' dblCenterDistanceSpur. Otherwise it is the stored value.
    ''' </summary>
    <Browsable(False)> Public Property dblCenterDistanceExtension() As Double
        'sets the difference between the calculated center distance and the desired center distance
        Get
            ' Item 2 of colSpurExpCenterDist serves as the lock switch and must be a CheckBoxKC,
            ' or CType throws.
            Dim myBox As CheckBoxKC = CType(colSpurExpCenterDist.Item(2), CheckBoxKC)

            If myBox.Checked Then
                Return m_dblCenterDistanceLocked - dblCenterDistanceSpur
            Else
                Return m_dblCenterDistanceExtension
            End If
        End Get
        Set(ByVal Value As Double)
            m_dblCenterDistanceExtension = Value
        End Set
    End Property

    <Browsable(False)> Public Property dblCenterDistanceActual() As Double
        'sums the calculated center distance and the extension to give the actual center distance
        Get
            ' Item 2 is read only when the collection holds more than one item. Otherwise the
            ' unlocked sum is used.
            If (colSpurExpCenterDist.Count > 1) Then

                Dim myBox As CheckBoxKC = CType(colSpurExpCenterDist.Item(2), CheckBoxKC)

                If myBox.Checked Then
                    Return m_dblCenterDistanceLocked
                Else
                    Return dblCenterDistanceCalculated + m_dblCenterDistanceExtension
                End If

            Else 'Getting the actual center distance after adding the locked center distance box and before the value box has adjusted
                Return dblCenterDistanceCalculated + m_dblCenterDistanceExtension
            End If

        End Get
        Set(ByVal Value As Double)
            ' While unlocked, the setter stores the difference from the calculated value so that a
            ' later get returns the value set. Example: calculated 3.0, set 3.05, extension 0.05,
            ' get 3.0 + 0.05. While locked, the value goes straight to the locked field.
            Dim myBox As CheckBoxKC = CType(colSpurExpCenterDist.Item(2), CheckBoxKC)

            If myBox.Checked Then
                m_dblCenterDistanceLocked = Value
            Else
                dblCenterDistanceExtension = Value - dblCenterDistanceCalculated
            End If

        End Set
    End Property

#End Region

#Region "Read only functions"

    <Category("Spur"), OrderedPropertyGrid.PropertyOrder(222), Description("")>
    Public ReadOnly Property Gear_Type() As Spur.GearType
        Get
            Gear_Type = Me.GearType
        End Get
    End Property

    <Category("Spur"), OrderedPropertyGrid.PropertyOrder(221), Description("Working Depth is the length of the tooth that engages the mating gear.")>
    Public ReadOnly Property Working_Depth() As String
        Get
            ' Formats the depth for this position's intInstance with the strDecimals pattern
            ' followed by the LengthUnits suffix.
            Working_Depth = Format(dblWorkingDepth(intInstance), strDecimals & LengthUnits)
        End Get
    End Property

    ''' <summary>
    ''' Measures how far the tip circles overlap along the line of centers. Internal cases are
    ''' tested before rack cases, and the first match returns. External example: major diameters 2.2
    ''' and 4.2 at center distance 3.0 give (2.2 + 4.2) / 2 - 3.0 = 0.2.
    ''' </summary>
    Public ReadOnly Property dblWorkingDepth(ByVal myInstance As Short) As Double
        Get
            Dim MyParent As AssyPosition
            MyParent = objParentAssyPosition

            If MyParent IsNot Nothing And TypeOf objComponent Is Spur Then
                If TypeOf MyParent.objComponent Is Spur Then
                    Dim ThisSpur As Spur = CType(objComponent, Spur)
                    Dim MateSpur As Spur = CType(MyParent.objComponent, Spur)

                    If intMateType = MateType.Gear Then
                        If ThisSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            ' This gear is internal: the center distance plus the mate's major
                            ' radius minus this gear's minor radius. Example: 2.0 + 1.1 - 2.9 =
                            ' 0.2.
                            Return dblCenterDistanceActual + MateSpur.dblMajorDiameter / 2 - ThisSpur.dblMinorDiameter / 2
                        End If
                        If MateSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            Return dblCenterDistanceActual + ThisSpur.dblMajorDiameter / 2 - MateSpur.dblMinorDiameter / 2
                        End If
                        If MateSpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                            ' Against a rack, the gear's major radius minus the center distance is
                            ' doubled.
                            Return (ThisSpur.dblMajorDiameter / 2 - dblCenterDistanceActual) * 2
                        End If
                        If ThisSpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                            Return (MateSpur.dblMajorDiameter / 2 - dblCenterDistanceActual) * 2
                        End If
                        Return (ThisSpur.dblMajorDiameter + MateSpur.dblMajorDiameter) / 2 - dblCenterDistanceActual
                    End If
                End If
            End If

            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Takes the gear and its mate as arguments, so callers choose the pair. The result is in
    ''' degrees, and 0 means no pair, a non-Spur component or a non-Gear mate.
    ''' </summary>
    Public ReadOnly Property dblWorkingPressureAngle(ByVal myAP1 As AssyPosition, ByVal myAP2 As AssyPosition) As Double
        Get
            If myAP1 Is Nothing Or myAP2 Is Nothing Then
                Return 0
            End If

            If Not (TypeOf myAP1.objComponent Is Spur And TypeOf myAP2.objComponent Is Spur) Then
                Return 0
            End If

            Dim MySpur As Spur = CType(myAP1.objComponent, Spur)
            Dim MateSpur As Spur = CType(myAP2.objComponent, Spur)

            If myAP1.intMateType = MateType.Gear Then
                ' The comparison uses exact Double equality on values divided by Inch. Only a
                ' center distance exactly equal to half the pitch diameter sum returns the nominal
                ' angle; any extension or rounding leads to the cosine formula.
                If myAP1.dblCenterDistanceActual / MySpur.Inch = (MySpur.dblPitchDiameter / MySpur.Inch + MateSpur.dblPitchDiameter / MateSpur.Inch) / 2 Then
                    Return MySpur.dblPressureAngle
                Else
                    On Error Resume Next
                    Dim dblCosine As Double
                    If MySpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                        ' Each cosine formula reduces to the base radius sum or difference over
                        ' the center distance. For an internal gear this is (db1 - db2) / 2 / C,
                        ' with the internal gear's base diameter first.
                        dblCosine = MySpur.dblBaseDiameter / 2 / MySpur.Inch / (myAP1.dblCenterDistanceActual / MySpur.Inch * (MySpur.dblBaseDiameter / 2 / MySpur.Inch / ((MySpur.dblBaseDiameter / MySpur.Inch - MateSpur.dblBaseDiameter / MateSpur.Inch) / 2)))
                    ElseIf MateSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                        dblCosine = MateSpur.dblBaseDiameter / 2 / MateSpur.Inch / (myAP1.dblCenterDistanceActual / MySpur.Inch * (MateSpur.dblBaseDiameter / 2 / MateSpur.Inch / ((MateSpur.dblBaseDiameter / MateSpur.Inch - MySpur.dblBaseDiameter / MySpur.Inch) / 2)))
                    ElseIf MySpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                        ' Rack pairs keep the nominal pressure angle whatever the center distance.
                        Return MySpur.dblPressureAngle
                    ElseIf MateSpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                        Return MySpur.dblPressureAngle
                    Else
                        ' Example: base diameters 1.879 and 3.759 give a base radius sum of 2.819.
                        ' At C = 3.0 the cosine is 0.940, about 20 degrees; at C = 3.05 it is
                        ' 0.924, about 22.4 degrees.
                        dblCosine = MySpur.dblBaseDiameter / 2 / MySpur.Inch / (myAP1.dblCenterDistanceActual / MySpur.Inch * (MySpur.dblBaseDiameter / 2 / MySpur.Inch / ((MySpur.dblBaseDiameter / MySpur.Inch + MateSpur.dblBaseDiameter / MateSpur.Inch) / 2)))
                    End If

                    ' A cosine of 1 or more has no real angle, so 0 is returned. The ArcCos result
                    ' is divided by DegToRad to report degrees.
                    If dblCosine < 1 Then
                        dblCosine = ArcCos(dblCosine) / DegToRad
                    Else
                        dblCosine = 0
                    End If
                    Return dblCosine
                    On Error GoTo 0
                End If
            End If

            Return 0
        End Get
    End Property

    <Category("Spur"), OrderedPropertyGrid.PropertyOrder(211), Description("Pressure Angle, Working is the angle of the tooth at the pitch diameter.  Normally the same as pressure angle unless either gear in the set has been modified or the center distance has been changed.")>
    Public ReadOnly Property Pressure_Angle_Working() As String
        Get
            ' Passes this position and its parent, so the angle shown is always for the mesh with
            ' the parent. A missing parent shows 0.000 followed by the angle units.
            Pressure_Angle_Working = Format(dblWorkingPressureAngle(Me, Me.objParentAssyPosition), "0.000" & Angle_Units)
        End Get
    End Property

    <Browsable(False)> Public Property dblCoefficientOfFriction() As Double
        Get
            dblCoefficientOfFriction = m_dblCoefficientOfFriction
        End Get
        Set(ByVal Value As Double)
            m_dblCoefficientOfFriction = Value
        End Set
    End Property

    <Category("Spur"), OrderedPropertyGrid.PropertyOrder(208), Description("Coefficient of Friction")>
    Public Property Friction_Coefficient() As String
        Get
            ' Four decimal places, so 0.05 shows as 0.0500.
            Friction_Coefficient = Format(dblCoefficientOfFriction, "0.0000")
        End Get
        Set(ByVal Value As String)
            Dim tDouble As Double
            Dim tBoolean As Boolean
            ' The parsed number is applied only when tBoolean comes back True and the number is at
            ' most 1. Otherwise the stored coefficient is left unchanged.
            ExtractSimpleValue(Value, tDouble, 4, tBoolean)
            If tBoolean = True Then
                If tDouble <= 1 Then
                    dblCoefficientOfFriction = tDouble
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Efficiency in percent: 100 minus 50 times friction over the cosine term, times (B² + C²) /
    ''' (B + C). B and C come from each gear's major-to-pitch diameter ratio and the working
    ''' pressure angle. Example: friction 0.05, cosine 0.94 and B = C = 0.5 give 1.33, so about
    ''' 98.67.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblEfficiency() As Single
        Get

            Dim dblEff As Double
            dblEff = 0

            Dim MyGear As AssyPosition
            MyGear = Me.objParentAssyPosition

            Dim MyChild As Object
            MyChild = Me.objComponent


            If Not MyGear Is Nothing And Not MyChild Is Nothing Then
                If TypeOf MyChild Is Spur Then
                    If TypeOf MyGear.objComponent Is Spur Then

                        Dim ThisSpur As Spur
                        Dim MateSpur As Spur
                        ThisSpur = MyChild
                        MateSpur = MyGear.objComponent
                        'If the objects are spur gears

                        Dim dblEfficiency_Mate As Double

                        'make sure the gear types are mates
                        If Me.intMateType = MateType.Gear Then
                            'make sure that there are gears with valid diameters

                            If ThisSpur.dblMajorDiameter = 0 Or ThisSpur.dblPitchDiameter = 0 Then
                                ' A zero major or pitch diameter would divide by zero in the
                                ' diameter ratio below, so efficiency is reported as 0.
                                Return (0)
                            End If

                            Dim IntGear As Spur
                            IntGear = MateSpur

                            ' The degree result of dblWorkingPressureAngle is converted to radians
                            ' and narrowed to a Single.
                            Dim WorkingPressure As Single
                            Dim RootCosine_PressureAngle As Double
                            Dim PressureAngleCoeffB As Double
                            Dim PressureAngleCoeffC As Double
                            'calculate the working pressure angle
                            WorkingPressure = (dblWorkingPressureAngle(Me, MyGear) * DegToRad)

                            RootCosine_PressureAngle = cos(WorkingPressure)

                            If ThisSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or IntGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                RootCosine_PressureAngle = cos(WorkingPressure)
                            End If

                            'find out if there is a helical component
                            If ThisSpur.dblHelicalAngle > 0.001 Then
                                Dim ArcTanAngle As Double
                                ' For helical gears the cosine term becomes cos(atan(tan φ · cos
                                ' β)) / cos² β, using this gear's helix angle β. Helix angles of
                                ' 0.001 degrees or less are treated as spur.
                                ArcTanAngle = Atan(Tan(WorkingPressure) * cos(ThisSpur.dblHelicalAngle * DegToRad))
                                RootCosine_PressureAngle = cos(ArcTanAngle) / cos(ThisSpur.dblHelicalAngle * DegToRad) ^ 2

                            End If
                            'if this gear is an internal gear then
                            If ThisSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

                                ' Internal gears use the gear ratio minus 1 and external ones plus
                                ' 1. The major-to-pitch ratio must be at least cos φ, or Sqrt
                                ' returns NaN.
                                PressureAngleCoeffB = (sngGearRatio - 1) * (Sqrt((ThisSpur.dblMajorDiameter / ThisSpur.dblPitchDiameter) ^ 2 - (cos(WorkingPressure)) ^ 2) - sin(WorkingPressure))

                            Else
                                PressureAngleCoeffB = (sngGearRatio + 1) * (Sqrt((ThisSpur.dblMajorDiameter / ThisSpur.dblPitchDiameter) ^ 2 - (cos(WorkingPressure)) ^ 2) - sin(WorkingPressure))

                            End If

                            'if the mating gear is an internal gear then
                            If IntGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

                                PressureAngleCoeffC = (sngGearRatio - 1) * (Sqrt((IntGear.dblMajorDiameter / IntGear.dblPitchDiameter) ^ 2 - (cos(WorkingPressure)) ^ 2) - sin(WorkingPressure))

                            Else
                                PressureAngleCoeffC = (sngGearRatio + 1) * (Sqrt((IntGear.dblMajorDiameter / IntGear.dblPitchDiameter) ^ 2 - (cos(WorkingPressure)) ^ 2) - sin(WorkingPressure))

                            End If


                            Dim Denominator As Double

                            ' With zero friction, and finite B and C, the efficiency is exactly
                            ' 100.
                            Denominator = 50 * dblCoefficientOfFriction / RootCosine_PressureAngle

                            ' This weights the larger factor more heavily. Example: B = 0.3 and C
                            ' = 0.7 give 0.58 / 1.0 = 0.58.
                            dblEfficiency_Mate = (PressureAngleCoeffB ^ 2 + PressureAngleCoeffC ^ 2) / (PressureAngleCoeffB + PressureAngleCoeffC)

                            dblEff = Denominator * dblEfficiency_Mate

                            dblEff = 100 - dblEff

                            Return CSng(dblEff)
                        Else
                            Return 0
                        End If
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            Else
                Return (0)
            End If

        End Get
    End Property

    <Category("Spur"), OrderedPropertyGrid.PropertyOrder(213), Description("Start of Active Profile Diameter.")>
    Public ReadOnly Property Diameter_Start_of_Active_Profile() As String
        Get

            Dim dblSAP As Double
            ' Indexes 0 and 1 feed the Me and My parent labels below. A value of 0.01 or less on
            ' either side shows No Parent.
            dblSAP = dblSAPDiameter(0)
            Dim dblSAP_Mate As Double
            dblSAP_Mate = dblSAPDiameter(1)

            If dblSAP > 0.01 And dblSAP_Mate > 0.01 Then
                Diameter_Start_of_Active_Profile = "Me: " & Format(dblSAP, "0.000") & "; My parent: " & Format(dblSAP_Mate, "0.000")
            Else
                Diameter_Start_of_Active_Profile = "No Parent"
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns the rotation angle of this position for the given planet,
    ''' based on the planet mode of the assembly.
    ''' </summary>
    ''' <param name="X">planet index</param>
    ''' <returns>The rotation angle in radians</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property radPlanetRotation(X As Short) As Double
        Get

            Dim MyGear As Object
            Dim parentGear As Object
            Dim APGear As AssyPosition

            MyGear = objComponent
            parentGear = Nothing
            APGear = objParentAssyPosition
            If APGear IsNot Nothing Then
                parentGear = APGear.objComponent
            End If

            ' No parent position, or no parent component, means no rotation.
            If parentGear Is Nothing Then
                Return (0)
            End If


            ' A Shaft mate takes the parent position's rotation for the same planet, recursing up
            ' through consecutive Shaft mates.
            If intMateType = MateType.Shaft Then

                Return APGear.radPlanetRotation(X)

            End If

            Select Case objAssemblyGearTeq.Mode_Planet
                Case Options.PlanetMode.Figure_2, Options.PlanetMode.Figure_9, Options.PlanetMode.Figure_11
                    ' The planet position angle is multiplied by 1 minus the parent-to-own tooth
                    ' ratio, then the compensation angle is added. Because / always yields a
                    ' Double, 60 and 20 teeth give 1 - 3 = -2, so a 90-degree position contributes
                    ' -π radians.
                    Return sngMateCompensateAngle + objAssemblyGearTeq.dblPlanetPosition(X) * DegToRad * (1 - parentGear.intNumberOfTeeth / MyGear.intNumberOfTeeth)
                Case Options.PlanetMode.Figure_8

                    Dim sunSpur As Spur = objAssemblyGearTeq.apSun.objComponent
                    Dim planet2Spur As Spur = objAssemblyGearTeq.apPlanet_2.objComponent

                    ' Figure_8 takes its ratio from the assembly's sun and second planet, and
                    ' reads dblPlanetPositions rather than dblPlanetPosition.
                    Return (sngMateCompensateAngle + objAssemblyGearTeq.dblPlanetPositions(X) * DegToRad * (1 + sunSpur.intNumberOfTeeth / planet2Spur.intNumberOfTeeth))
                Case Else  'Gerotor, Hypocycloid, Trochoid
                    ' Other modes add the ratio instead: 60 and 20 teeth give 1 + 3 = 4, so 90
                    ' degrees contributes 2π radians.
                    Return sngMateCompensateAngle + objAssemblyGearTeq.dblPlanetPosition(X) * DegToRad * (1 + parentGear.intNumberOfTeeth / MyGear.intNumberOfTeeth)
            End Select

        End Get
    End Property

End Class
