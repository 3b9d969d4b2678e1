' Computes the paired geometry of two meshing bevel gears and exposes mesh-related properties of
' an assembly position. SetBevelPairProperties first derives both pitch angles from the shaft
' angle sum and the tooth ratio. It then derives face angles. Finally it assigns addendum,
' addendum modification and tooth thickness by the manufacturing method of the gear with fewer
' teeth. The contact ratio properties pair this position's Bevel with the one on
' objParentAssyPosition. dblOperatingPitchDiameter looks up a spur mate by name and splits the
' actual center distance between the two gears in proportion to their tooth counts.
Imports System.Math

Partial Public Class AssyPosition


#Region "Bevel"

    ''' <summary>
    ''' Writes results straight into objB1 and objB2, so both must already carry tooth counts,
    ''' dedendum angles, pitches and backlash. If either gear is Free_Form, nothing is changed.
    ''' </summary>
    Public Sub SetBevelPairProperties(objB1 As Bevel, objB2 As Bevel)

        Dim dblPinionPitchAngle As Double
        Dim radGearPitchAngle As Double
        Dim objM As Bevel
        Dim objF As Bevel

        'Bevel Formulas published in: "Machinery's Handbook 25th Edition"
        If objB1.Manufacturing_Method = Bevel.ManuFacturingMethod.Free_Form Or objB2.Manufacturing_Method = Bevel.ManuFacturingMethod.Free_Form Then Exit Sub

        ' The sum is in degrees and is rounded to 5 places, so values within floating error of 90
        ' still take the normal branch.
        Select Case Math.Round(m_dblSumofPitchAngles, 5)

            Case 90 'Normal Bevel Gears
                If objB1.intNumberOfTeeth <> 0 And objB2.intNumberOfTeeth <> 0 Then
                    ' With tan(pinion angle) = sin(Σ)/(N2/N1 + cos Σ), Σ=90, N1=20 and N2=40 give
                    ' 1/(2+0)=0.5, which is atan 26.565°. The gear then gets 90−26.565=63.435°. If
                    ' either tooth count is zero, the pinion angle stays 0.
                    dblPinionPitchAngle = Sin(m_dblSumofPitchAngles * Math.PI / 180) / (objB2.intNumberOfTeeth / objB1.intNumberOfTeeth + Cos(m_dblSumofPitchAngles * Math.PI / 180))
                    dblPinionPitchAngle = Math.Atan(dblPinionPitchAngle) / (Math.PI / 180)
                End If

            Case Is < 90 'Angular Bevel Gear Sets with Pitch Angle Less Than 90 Degrees
                Dim temp2 As Double
                temp2 = Sin(m_dblSumofPitchAngles * Math.PI / 180) / (objB2.intNumberOfTeeth / objB1.intNumberOfTeeth + Cos(m_dblSumofPitchAngles * Math.PI / 180))
                dblPinionPitchAngle = Math.Atan(temp2) / (Pi / 180)

            Case Is > 90 'Angular Bevel Gear Sets with Pitch Angle Greater Than 90 Degrees
                Dim temp4 As Double
                ' Above 90 the supplement of Σ is used and the arctangent is taken from π. This
                ' can land above Σ, which the corrections below pull back.
                temp4 = Sin(Pi - m_dblSumofPitchAngles * Pi / 180) / (Cos(Pi - m_dblSumofPitchAngles * Pi / 180) - objB2.intNumberOfTeeth / objB1.intNumberOfTeeth)

                dblPinionPitchAngle = (Pi - Math.Atan(temp4)) / (Pi / 180)

                'Correction
                If dblPinionPitchAngle >= m_dblSumofPitchAngles Then
                    dblPinionPitchAngle = dblPinionPitchAngle - 90
                End If

                ' The same test is repeated, so a result still at or above Σ after one 90°
                ' subtraction is reduced once more.
                If dblPinionPitchAngle >= m_dblSumofPitchAngles Then
                    dblPinionPitchAngle = dblPinionPitchAngle - 90
                End If

        End Select

        objB1.dblPitchAngle = dblPinionPitchAngle

        ' The gear pitch angle is whatever remains of the sum, so the two pitch angles always add
        ' up to m_dblSumofPitchAngles.
        radGearPitchAngle = m_dblSumofPitchAngles - dblPinionPitchAngle
        objB2.dblPitchAngle = radGearPitchAngle

        'Calculate Face Angles
        If objB1.dblPitchAngle <= 90 Then
            ' Each face angle is its own pitch angle plus the mate's dedendum angle. For a pinion
            ' pitch angle over 90, 90 is taken off first.
            objB1.dblFaceAngle = objB1.dblPitchAngle + objB2.dblDedendumAngle
        Else
            objB1.dblFaceAngle = objB1.dblPitchAngle - 90 + objB2.dblDedendumAngle
        End If

        objB2.dblFaceAngle = objB2.dblPitchAngle + objB1.dblDedendumAngle

        ' Roles are picked by tooth count: objM has strictly fewer teeth, and on a tie objM is
        ' objB2 and objF is objB1.
        If objB1.intNumberOfTeeth < objB2.intNumberOfTeeth Then
            objM = objB1
            objF = objB2
        Else
            objF = objB1
            objM = objB2
        End If


        If objM.Manufacturing_Method = Bevel.ManuFacturingMethod.Gleason Then

            If objF.Bevel_Type = Bevel.BevelType.Straight Then
                ' The four branches compute the same addendum and differ only in where the Inch
                ' factors of objF and objM are applied, depending on which of them equals 1.
                If objF.Inch = 1 And objM.Inch = 1 Then
                    Dim temp5, B7 As Double
                    temp5 = 0.54 / objF.dblDiametralPitch
                    ' F's addendum is 0.54/P + 0.46/(P·(NF/NM)²). With P=10, NF=40 and NM=20 this
                    ' is 0.054 + 0.46/40 = 0.0655. M gets the working depth minus that amount.
                    B7 = 0.46 / (objF.dblDiametralPitch * (objF.intNumberOfTeeth / objM.intNumberOfTeeth) ^ 2)
                    objF.dblAddendum = (temp5 + B7) * objF.Inch
                    objM.dblAddendum = objM.dblWorkingDepth / objM.Inch * objF.Inch - objF.dblAddendum / objF.Inch * objM.Inch
                ElseIf objF.Inch = 1 Then
                    Dim temp5, B7 As Double
                    temp5 = 0.54 / objF.dblDiametralPitch
                    B7 = 0.46 / (objF.dblDiametralPitch * (objF.intNumberOfTeeth / objM.intNumberOfTeeth) ^ 2)
                    objF.dblAddendum = (temp5 + B7)
                    objM.dblAddendum = objM.dblWorkingDepth - (objF.dblAddendum) * objM.Inch
                ElseIf objM.Inch = 1 Then
                    Dim temp5, B7 As Double
                    temp5 = 0.54 / objF.dblDiametralPitch
                    B7 = 0.46 / (objF.dblDiametralPitch * (objF.intNumberOfTeeth / objM.intNumberOfTeeth) ^ 2)
                    objF.dblAddendum = (temp5 + B7) * objF.Inch
                    objM.dblAddendum = objM.dblWorkingDepth - objF.dblAddendum / objF.Inch
                Else
                    Dim temp5, B7 As Double
                    temp5 = 0.54 / objF.dblDiametralPitch
                    B7 = 0.46 / (objF.dblDiametralPitch * (objF.intNumberOfTeeth / objM.intNumberOfTeeth) ^ 2)
                    objF.dblAddendum = (temp5 + B7) * objF.Inch
                    objM.dblAddendum = objM.dblWorkingDepth / objM.Inch * objF.Inch - objF.dblAddendum / objF.Inch * objM.Inch
                End If
                ' Tooth thickness for this case is delegated to the Bevel method, with objM and
                ' objF passed in that order.
                objM.SetToothThicknessStraightGleasonGTX(objM, objF)

                Dim dblAddCoef As Double = objF.dblAddendumCoef / objF.dblDiametralPitch * objF.Inch
                ' The modification coefficient is the addendum relative to the standard one
                ' (coefficient/P·Inch) minus 1. Both gears are measured against objF's standard,
                ' so an addendum 1.2 times the standard gives 0.2.
                objF.dblAddModCoef = objF.dblAddendum / dblAddCoef - 1
                objM.dblAddModCoef = objM.dblAddendum / dblAddCoef - 1

            Else

                ' This uses objB1's diametral pitch for both gears. With P=10, NM=20 and NF=40:
                ' (0.46+0.39·0.25)/10 = 0.05575 goes to F, and 1.7/10 − 0.05575 = 0.11425 goes to
                ' M, so the two add up to 1.7/P.
                Dim A4 As Double = 1 / objB1.dblDiametralPitch * 1 * (0.46 + 0.39 * (objM.intNumberOfTeeth / objF.intNumberOfTeeth) ^ 2)
                Dim A6 As Double = 1.7 / objB1.dblDiametralPitch - A4
                objF.dblAddendum = A4 * objF.Inch
                objM.dblAddendum = A6 * objM.Inch
                Dim temp6 As Double = Pi / objM.dblDiametralPitch

                If objM.intNumberOfTeeth = 6 And objF.intNumberOfTeeth > 34 Then GoTo L9025
                If objM.intNumberOfTeeth = 7 And objF.intNumberOfTeeth > 33 Then GoTo L9025
                If objM.intNumberOfTeeth = 8 And objF.intNumberOfTeeth > 32 Then GoTo L9025
                If objM.intNumberOfTeeth = 9 And objF.intNumberOfTeeth > 31 Then GoTo L9025
                If objM.intNumberOfTeeth = 10 And objF.intNumberOfTeeth > 30 Then GoTo L9025
                If objM.intNumberOfTeeth = 11 And objF.intNumberOfTeeth > 29 Then GoTo L9025
L9025:
                ' Starts at half of π/P, removes the addendum difference times the tangent of the
                ' pressure angle divided by the cosine of the spiral angle, then removes K/P. The
                ' result is F's share of the circular pitch before unit scaling.
                Dim temp7 As Double = temp6 / 2 - (objM.dblAddendum / objM.Inch - objF.dblAddendum / objF.Inch) * Math.Tan(objM.dblPressureAngle * Math.PI / 180 / Math.Cos(objM.dblSpiralAngle * Math.PI / 180)) - objF.dblKFactor / objM.dblDiametralPitch

                objF.dblToothThickness = temp7 * objF.Inch - objF.dblBacklash

                ' M gets the rest of its circular pitch, so the two thicknesses plus the two
                ' backlash values fill one circular pitch.
                objM.dblToothThickness = objM.dblCirclePitch - temp7 * objM.Inch - objM.dblBacklash

                Dim dblAddCoef As Double = objF.dblAddendumCoef / objF.dblDiametralPitch * objF.Inch
                objF.dblAddModCoef = objF.dblAddendum / dblAddCoef - 1
                objM.dblAddModCoef = objM.dblAddendum / dblAddCoef - 1

            End If

        ElseIf objM.Manufacturing_Method = Bevel.ManuFacturingMethod.DIN_3971 Then
            Dim dblNu As Double
            Dim dblAddModCoef22b As Double

            ' Because objF has at least as many teeth as objM, the ratio is 1 or more whenever
            ' objM's tooth count is positive.
            dblNu = objF.intNumberOfTeeth / objM.intNumberOfTeeth
            ' The step table maps the ratio to a modification coefficient. A ratio of 2 falls in
            ' the ≤2 band and gives 0.33, and anything above 5 gives 0.45.
            If dblNu <= 1 Then
                dblAddModCoef22b = 0
            Else
                If dblNu <= 1.12 Then
                    dblAddModCoef22b = 0.1
                Else
                    If dblNu <= 1.25 Then
                        dblAddModCoef22b = 0.19
                    Else
                        If dblNu <= 1.6 Then
                            dblAddModCoef22b = 0.27
                        Else
                            If dblNu <= 2 Then
                                dblAddModCoef22b = 0.33
                            Else
                                If dblNu <= 2.5 Then
                                    dblAddModCoef22b = 0.38
                                Else
                                    If dblNu <= 3 Then
                                        dblAddModCoef22b = 0.4
                                    Else
                                        If dblNu <= 4 Then
                                            dblAddModCoef22b = 0.43
                                        Else
                                            If dblNu <= 5 Then
                                                dblAddModCoef22b = 0.44
                                            Else
                                                dblAddModCoef22b = 0.45
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' The coefficient is split equally and oppositely: the pinion is lengthened by x and
            ' the gear shortened by x.
            objF.dblAddModCoef = -dblAddModCoef22b
            objM.dblAddModCoef = dblAddModCoef22b

            ' The module is divided by 25.4 before the Inch factor is applied. Module 3 with
            ' x=0.33 gives 3·1.33/25.4 ≈ 0.1571 before Inch.
            objF.dblAddendum = objF.dblModule * (1 + objF.dblAddModCoef) * objF.Inch / 25.4
            objM.dblAddendum = objM.dblModule * (1 + objM.dblAddModCoef) * objM.Inch / 25.4

            ' Thickness is half the circular pitch plus 2·tan(pressure angle) times
            ' dblAddendumModification, minus backlash.
            objM.dblToothThickness = objM.dblCirclePitch / 2 + Tan(objM.dblPressureAngle * Math.PI / 180) * objM.dblAddendumModification * 2 - objM.dblBacklash

            objF.dblToothThickness = objF.dblCirclePitch / 2 + Tan(objF.dblPressureAngle * Math.PI / 180) * objF.dblAddendumModification * 2 - objF.dblBacklash

        ElseIf objM.Manufacturing_Method = Bevel.ManuFacturingMethod.Non_standard Then
            If objF.Bevel_Type = Bevel.BevelType.Straight Then

                ' Unlike the Gleason branch, each gear uses its own coefficient and pitch here.
                ' The existing dblAddModCoef is applied as given, not computed.
                objF.dblAddendum = objF.dblAddendumCoef / objF.dblDiametralPitch * objF.Inch
                objM.dblAddendum = objM.dblAddendumCoef / objM.dblDiametralPitch * objM.Inch

                objF.dblAddendum = objF.dblAddendum * (1 + objF.dblAddModCoef)
                objM.dblAddendum = objM.dblAddendum * (1 + objM.dblAddModCoef)

                objM.dblToothThickness = objM.dblCirclePitch / 2 + Tan(objM.dblPressureAngle * Math.PI / 180) * objM.dblAddendumModification * 2 - objM.dblBacklash

                objF.dblToothThickness = objF.dblCirclePitch / 2 + Tan(objF.dblPressureAngle * Math.PI / 180) * objF.dblAddendumModification * 2 - objF.dblBacklash

            Else
                Dim temp6 As Double = Pi / objM.dblDiametralPitch
                objF.dblAddendum = objF.dblAddendumCoef / objF.dblDiametralPitch * objF.Inch
                objM.dblAddendum = objM.dblAddendumCoef / objM.dblDiametralPitch * objM.Inch
                objF.dblAddendum = objF.dblAddendum * (1 + objF.dblAddModCoef)
                objM.dblAddendum = objM.dblAddendum * (1 + objM.dblAddModCoef)

                If objM.intNumberOfTeeth = 6 And objF.intNumberOfTeeth > 34 Then GoTo L9040
                If objM.intNumberOfTeeth = 7 And objF.intNumberOfTeeth > 33 Then GoTo L9040
                If objM.intNumberOfTeeth = 8 And objF.intNumberOfTeeth > 32 Then GoTo L9040
                If objM.intNumberOfTeeth = 9 And objF.intNumberOfTeeth > 31 Then GoTo L9040
                If objM.intNumberOfTeeth = 10 And objF.intNumberOfTeeth > 30 Then GoTo L9040
                If objM.intNumberOfTeeth = 11 And objF.intNumberOfTeeth > 29 Then GoTo L9040
L9040:                            'Calculate Final Circular Thickness and Tooth Thickness
                            ' This is the same thickness split as the Gleason spiral case, but
                            ' built on the non-standard addenda computed just above.
                            Dim temp7 As Double = temp6 / 2 - (objM.dblAddendum / objM.Inch - objF.dblAddendum / objF.Inch) * Tan(objM.dblPressureAngle * Pi / 180 / Cos(objM.dblSpiralAngle * Pi / 180)) - objF.dblKFactor / objM.dblDiametralPitch

                            objF.dblToothThickness = temp7 * objF.Inch - objF.dblBacklash

                            objM.dblToothThickness = objM.dblCirclePitch - temp7 * objM.Inch - objM.dblBacklash

            End If

        End If

    End Sub

#End Region


#Region "Contact Ratio Bevel"

    ''' <summary>
    ''' This position holds the pinion, and its parent position holds the mating gear. The result is
    ''' 0 when either is missing.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property dblContactRatioBevelStraight() As Double
        Get
            Dim apG As AssyPosition
            Dim objG As Bevel
            Dim objP As Bevel

            apG = Me.objParentAssyPosition
            If apG Is Nothing Then Return 0

            objP = objComponent
            objG = apG.objComponent

            If objG IsNot Nothing And objP IsNot Nothing Then
                Dim dblCR As Double

                ' Path of contact on the virtual gears in millimetres: each gear adds
                ' √(Rvk²−Rvg²), and the center distance of the virtual gears times sin(pressure
                ' angle) is subtracted.
                dblCR = Sqrt(objP.dblRvk_mm ^ 2 - objP.dblRvg_mm ^ 2) + Sqrt(objG.dblRvk_mm ^ 2 - objG.dblRvg_mm ^ 2) - (objP.dblRv_mm + objG.dblRv_mm) * Sin(objG.dblPressureAngle * Math.PI / 180)

                ' Dividing by the base pitch π·m·cos(α) of the pinion turns the path length into a
                ' contact ratio.
                dblCR = dblCR / (Math.PI * objP.dblModule * Math.Cos(objP.dblPressureAngle * Math.PI / 180))

                Return dblCR

            End If
            Return 0

        End Get
    End Property

    <System.ComponentModel.Browsable(False)> Public ReadOnly Property dblContactRatioBevelSpiral() As Double
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' The parent's Bevel_Type picks the straight or spiral property, and the result is formatted
    ''' with three decimals.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property Contact_Ratio_Bevel() As String
        Get
            Dim objP As Bevel
            Dim apP As AssyPosition
            apP = Me.objParentAssyPosition
            If apP Is Nothing Then Return 0

            objP = apP.objComponent
            If objP Is Nothing Then Return 0
            If objP.Bevel_Type = Bevel.BevelType.Straight Then
                Return Format(dblContactRatioBevelStraight, "0.000")
            Else
                Return Format(dblContactRatioBevelSpiral, "0.000")
            End If

        End Get
    End Property


#End Region

#Region "Bevel Line of Action"

    <System.ComponentModel.Browsable(False)> Public Property GearType As Spur.GearType
        Get
            Return m_intGearType
        End Get
        Set(value As Spur.GearType)
            m_intGearType = value
        End Set
    End Property

    <System.ComponentModel.Category("Spur"),
    GearTrax.OrderedPropertyGrid.PropertyOrder(206),
    System.ComponentModel.Description("")>
    Public Property Flip_Backlash() As Boolean
        Get
            Return m_blnBackLashNormalDirection
        End Get
        Set(ByVal Value As Boolean)
            m_blnBackLashNormalDirection = Value
        End Set
    End Property


    <System.ComponentModel.Browsable(False)>
    Public Property blnBackLashNormalDirection As Boolean
        Get
            Return m_blnBackLashNormalDirection
        End Get
        Set(ByVal Value As Boolean)
            m_blnBackLashNormalDirection = Value
        End Set
    End Property

    ''' <summary>
    ''' The sign is +1 when the flag is set and −1 otherwise. Flip_Backlash and
    ''' blnBackLashNormalDirection both write the same field, so either can change it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property intBackLashDirection() As Short
        Get
            If Me.blnBackLashNormalDirection Then
                Return 1
            Else
                Return -1
            End If
        End Get
    End Property


    <System.ComponentModel.Category("Spur"),
    GearTrax.OrderedPropertyGrid.PropertyOrder(207),
    System.ComponentModel.Description("")>
    Public Property Flip_Line_of_Action() As Boolean
        Get
            Return m_blnFlipLineOfAction
        End Get

        Set(ByVal Value As Boolean)
            m_blnFlipLineOfAction = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property blnFlipLineOfAction As Boolean
        Get
            Return m_blnFlipLineOfAction
        End Get
        Set(ByVal Value As Boolean)
            m_blnFlipLineOfAction = Value
        End Set
    End Property


    ''' <summary>
    ''' The sign convention here is the reverse of the backlash one: a set flag gives −1. Both
    ''' Flip_Line_of_Action and blnFlipLineOfAction drive this value.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property intLineOfActionDirection() As Short
        Get
            If Me.blnFlipLineOfAction Then
                Return -1
            Else
                Return 1
            End If
        End Get
    End Property


#End Region

    <System.ComponentModel.Browsable(False)>
    Public Property blnCenterDistanceLocked As Boolean
        Get
            Return m_blnCenterDistanceLocked
        End Get
        Set(value As Boolean)
            m_blnCenterDistanceLocked = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property blnBelongsToPlanetSet As Boolean
        Get
            Return m_blnBelongsToPlanetSet
        End Get
        Set(value As Boolean)
            m_blnBelongsToPlanetSet = value
        End Set
    End Property

    ''' <summary>
    ''' Default property: True returns this gear's operating pitch diameter and False returns the
    ''' mate's. It only answers for a Spur with a gear mate, and 0 otherwise.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Default Public ReadOnly Property dblOperatingPitchDiameter(blnMe As Boolean) As Double
        Get
            Dim objC As Object
            Dim objS As Spur
            Dim objMateAP As AssyPosition
            Dim objMate As Object

            objC = Me.objComponent


            If TypeOf objC Is Spur Then
                If Me.intMateType = MateType.Gear Then
                    objS = objC
                    If Me.strMate = "" Or Me.strMate = "None" Then Return objS.dblPitchDiameter

                    ' The mate is found by name. An unknown name gives 0, while an empty name or
                    ' "None" gives the nominal pitch diameter.
                    objMateAP = Formulas.GetAPbyName(Me.strMate)

                    If objMateAP Is Nothing Then
                        Return 0
                    End If

                    objMate = objMateAP.objComponent

                    If objMate IsNot Nothing Then

                        If TypeOf objMate Is Spur Then

                            If Me.intMateType = MateType.Gear Then


                                ' objMate is typed Object, so intNumberOfTeeth and
                                ' External_Internal_Rack on it are late-bound member accesses.
                                If (objS.intNumberOfTeeth + objMate.intNumberOfTeeth) = 0 Then Return 0

                                If objS.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                    If objMate.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                        ' Both gears are external, so the center distance is split
                                        ' by the tooth sum. C=3, N=20 and a mate of 40 give
                                        ' 2·3·20/60 = 2.0 for this gear and 4.0 for the mate.
                                        If blnMe Then Return (Me.dblCenterDistanceActual * objS.intNumberOfTeeth) / (objS.intNumberOfTeeth + objMate.intNumberOfTeeth) * 2
                                        Return (Me.dblCenterDistanceActual * objMate.intNumberOfTeeth) / (objS.intNumberOfTeeth + objMate.intNumberOfTeeth) * 2
                                    End If

                                    If objMate.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                                        ' An internal or face mate puts the smaller gear inside,
                                        ' so the denominator is mate teeth minus own teeth. C=2,
                                        ' N=20 and a mate of 60 give 2·2·20/40 = 2.0.
                                        If blnMe Then Return (Me.dblCenterDistanceActual * objS.intNumberOfTeeth) / (-objS.intNumberOfTeeth + objMate.intNumberOfTeeth) * 2
                                        Return (Me.dblCenterDistanceActual * objMate.intNumberOfTeeth) / (-objS.intNumberOfTeeth + objMate.intNumberOfTeeth) * 2
                                    End If

                                    If blnMe Then Return (Me.dblCenterDistanceActual * objS.intNumberOfTeeth) / (-objS.intNumberOfTeeth + objMate.intNumberOfTeeth) * 2
                                    Return (Me.dblCenterDistanceActual * objMate.intNumberOfTeeth) / (-objS.intNumberOfTeeth + objMate.intNumberOfTeeth) * 2

                                End If

                                ' When this gear is not external, its own tooth count comes first
                                ' in the difference.
                                If blnMe Then Return (Me.dblCenterDistanceActual * objS.intNumberOfTeeth) / (objS.intNumberOfTeeth - objMate.intNumberOfTeeth) * 2
                                Return (Me.dblCenterDistanceActual * objMate.intNumberOfTeeth) / (objS.intNumberOfTeeth - objMate.intNumberOfTeeth) * 2

                            End If


                            ' A non-Spur or missing mate falls back to the nominal pitch diameter
                            ' for this gear, but gives 0 when the mate's value is requested.
                            If blnMe Then Return objS.dblPitchDiameter

                        Else ' not Spur 
                            If blnMe Then Return objS.dblPitchDiameter
                        End If
                    Else ' objMate Is Nothing
                        If blnMe Then Return objS.dblPitchDiameter
                    End If

                End If

            End If
            Return 0
        End Get

    End Property


End Class
