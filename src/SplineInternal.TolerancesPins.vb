' Computes tolerances, variations, clearances, tooth and space widths, fillet values and
' measurements over pins for an internal spline, picking a formula by the selected Standard.
' Module formulas work in millimetres and micrometres and are brought to system units through
' Inch, 25.4 and 0.001. Index, profile and lead variations feed the effective variation, which
' with dblMachineTolerance feeds GetMachineAndVariationAllowance. Spline_Gages_INT picks the gage
' tooth thickness that drives the gage over-pin results and their text forms, which read "n/a"
' when no gage is made. The getters of dblBlankDiameter, dblFilletCoef and intClassJIS write back
' into their fields, so reading them can change stored state.
Imports System.Math

Partial Public Class SplineInternal
    Inherits GearTrax.SplineInherit

    ''' <summary>
    ''' Defines the total spline tolerance of the W/S.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblTotalSplineTolerance() As Double
        Get
            ' Both intFit branches give the same result: machine tolerance for intClass plus
            ' dblVariationAllowance.
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If intFit = 2 Then
                    'The tolerance is equal to variation
                    Return dblMachineTolerance(intClass) + dblVariationAllowance
                Else 'minor 5th class
                    Return dblMachineTolerance(intClass) + dblVariationAllowance
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' dblTotalToleranceModule returns a sum in micrometres (TotalTolerance_um shows it
                ' as a whole number), so 0.001 scales it down, the same factor the variation
                ' formulas use.
                Dim dblTotalTolerance As Double = dblTotalToleranceModule(intClass)
                Return dblTotalTolerance * 0.001
            ElseIf Standard = InternationalStandard.DIN_5480 Then

            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                Dim dblTotalTolerance As Double = dblTotalToleranceModule(intClass)
                Return dblTotalTolerance * 0.001
            End If
            ' Any standard that has not returned above, including DIN_5480 with its empty branch,
            ' gives 0.
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Total Variation Calculation
    ''' </summary>
    ''' <value>0.6*SquareRoot(Total Index Variation^2+Total Profile Variation^2+Lead Variation^2)</value>
    ''' <returns>Double</returns>
    ''' <remarks>Defines the Basic Variation</remarks>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblEffectiveVariationIntModule(ByVal my_Class As Integer) As Double
        Get
            ' Combines the three per-class variations as 0.6 times the root of their squares, then
            ' scales by 0.001. For example P=20, F=20 and B=10 give sqrt(900)=30, then 18, then
            ' 0.018.
            Dim dblP As Double = GetTotalIndexVariationModule(my_Class)
            Dim dblF As Double = GetTotalProfileVariationModule(my_Class)
            Dim dblB As Double = GetLeadVariationModule(my_Class)
            Return 0.6 * Math.Sqrt(Math.Pow(dblP, 2) + Math.Pow(dblF, 2) + Math.Pow(dblB, 2)) * 0.001
        End Get
    End Property

    ''' <summary>
    ''' Returns a per-class effective variation whose formula depends on Standard. The ANSI
    ''' diametral result is rounded to 5 decimals at the end. Unhandled standards keep A at its
    ''' default of 0.
    ''' </summary>
    Public ReadOnly Property GetEffectiveVariation(ByVal my_intClass As Integer) As Double
        Get
            Dim A As Double
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                Dim N As Short = intNumberOfTeeth
                Dim DP As Double = dblDiametralPitch
                ' A pitch band is picked by the first limit that DP falls below, so DP 3.0 uses
                ' the first band and 3.1 the second. For DP 10 and 20 teeth, A =
                ' 0.000017*20+0.0014 = 0.00174 inch. DP of 128.1 or more gives 0.
                If DP < 3.1 Then
                    A = 0.000035 * N + 0.002
                ElseIf DP < 5.1 Then
                    A = 0.000023 * N + 0.0018
                ElseIf DP < 8.1 Then
                    A = 0.00002 * N + 0.0015
                ElseIf DP < 12.1 Then
                    A = 0.000017 * N + 0.0014
                ElseIf DP < 20.1 Then
                    A = 0.000012 * N + 0.0013
                ElseIf DP < 48.1 Then
                    A = 0.000012 * N + 0.0011
                ElseIf DP < 80.1 Then
                    A = 0.00001 * N + 0.001
                ElseIf DP < 128.1 Then
                    A = 0.000008 * N + 0.0009
                Else
                    A = 0
                End If
                ' The class factors are 0.71, 1, 1.4 and 2. Class 4 turns 0.00174 into 0.0012354,
                ' which rounds to 0.00124 before the Inch scaling. Classes outside 4 to 7 give 0.
                Select Case my_intClass
                    Case 4
                        A = A * 0.71 * Inch
                    Case 5
                        A = A * Inch
                    Case 6
                        A = A * 1.4 * Inch
                    Case 7
                        A = A * 2 * Inch
                    Case Else
                        A = 0
                End Select
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' Uses the same formula as dblEffectiveVariationIntModule for the passed class.
                Dim dblP As Double = GetTotalIndexVariationModule(my_intClass)
                Dim dblF As Double = GetTotalProfileVariationModule(my_intClass)
                Dim dblB As Double = GetLeadVariationModule(my_intClass)
                A = 0.6 * Math.Sqrt(Math.Pow(dblP, 2) + Math.Pow(dblF, 2) + Math.Pow(dblB, 2))
                A *= 0.001
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' The ISO branch picks its multiplier from Tolerance_Class_ISO_4156 rather than
                ' my_intClass and returns directly, so it skips the final rounding.
                Select Case Tolerance_Class_ISO_4156
                    Case enumTolerance_Class_ISO.Class_4
                        Return 10 * dblISOid
                    Case enumTolerance_Class_ISO.Class_5
                        Return 16 * dblISOid
                    Case enumTolerance_Class_ISO.Class_6
                        Return 25 * dblISOid
                    Case enumTolerance_Class_ISO.Class_7
                        Return 40 * dblISOid
                    Case Else
                        Return 0
                End Select
            End If
            ' Rounds to 5 decimal places. For standards with no branch, A is still 0.
            Return Math.Round(A, 5)
        End Get
    End Property
    ''' <summary>
    ''' Converts pitch diameter and basic tooth thickness to millimetres and looks up one unit
    ''' tolerance for each. It then weights them by class, and in every class the thickness weight
    ''' is four times the sides weight. Classes outside 4 to 7 give 0.
    ''' </summary>
    Public ReadOnly Property dblTotalToleranceModule(ByVal iClass As Short) As Double
        Get
            Dim dblToothSides As Double = GetTolerancebyPDModule(dblPitchDiameter * 25.4 / Inch)
            Dim dblToothThickness As Double = GetTolerancebyToothThicknessModule(dblBasicToothThickness * 25.4 / Inch)
            Select Case iClass
                Case 4
                    Return 10 * dblToothSides + 40 * dblToothThickness
                Case 5
                    Return 16 * dblToothSides + 64 * dblToothThickness
                Case 6
                    Return 25 * dblToothSides + 100 * dblToothThickness
                Case 7
                    Return 40 * dblToothSides + 160 * dblToothThickness
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    Public ReadOnly Property TotalTolerance_um As String
        Get
            ' Int drops the fraction, so 37.8 is shown as "37".
            Return Int(dblTotalToleranceModule(Tolerance_Class)).ToString
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblTotalToleranceISO() As Double
        Get
            ' Uses the same class coefficient pairs as dblTotalToleranceModule, with the ISO unit
            ' values dblISOid and dblISOiE in place of the table lookups.
            Select Case Tolerance_Class_ISO_4156
                Case enumTolerance_Class_ISO.Class_4
                    Return 10 * dblISOid + 40 * dblISOiE
                Case enumTolerance_Class_ISO.Class_5
                    Return 16 * dblISOid + 64 * dblISOiE
                Case enumTolerance_Class_ISO.Class_6
                    Return 25 * dblISOid + 100 * dblISOiE
                Case enumTolerance_Class_ISO.Class_7
                    Return 40 * dblISOid + 160 * dblISOiE
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblISOid() As Double
        Get
            'milimeter
            If dblPitchDiameterMM <= 500 Then
                ' Up to 500 mm the unit uses a cube-root term, so 27 mm gives 0.45*3+0.027 =
                ' 1.377. Above 500 mm it is linear. The two forms nearly meet at 500, giving about
                ' 4.07 and 4.1.
                Return 0.45 * dblPitchDiameterMM ^ (1 / 3) + 0.001 * dblPitchDiameterMM
            Else
                Return 0.004 * dblPitchDiameterMM + 2.1
            End If
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblISOiE() As Double
        Get
            ' Applies the same cube-root form to dblBasicToothThickness in millimetres. A thickness
            ' of 3.1416 mm gives about 0.662.
            Return 0.45 * (dblBasicToothThickness * 25.4 / Inch) ^ (1 / 3) + 0.001 * (dblBasicToothThickness * 25.4 / Inch)
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    Public ReadOnly Property H As String
        Get
            ' Always returns the text "0", whatever the geometry.
            Return "0"
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property MinEffectiveClearance_um As String
        Get
            ' Always returns the text "0".
            Return "0"
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblFormClearance() As Double
        Get
            ' For ANSI diametral, the pitch diameter in inches is multiplied by 0.001 and clamped
            ' to between 0.002 and 0.01 inch, then scaled by Inch. Diameters of 1, 5 and 12 inch
            ' give 0.002, 0.005 and 0.01. The property name serves as the local result.
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' A zero pitch diameter returns 0 instead of the clamped minimum.
                If dblPitchDiameter = 0 Then Return 0
                dblFormClearance = 0.001 * dblPitchDiameter / Inch
                If dblFormClearance < 0.002 Then dblFormClearance = 0.002
                If dblFormClearance > 0.01 Then dblFormClearance = 0.01
                dblFormClearance *= Inch 'to system...
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' The DIN and other module branches return a multiple of dblModule without any
                ' Inch conversion.
                Return dblModule * 0.2
            Else
                Return dblModule * 0.1 'American
            End If
            Return dblFormClearance
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblBasicToothThickness() As Double
        Get
            ' ANSI diametral takes half the circular pitch. Every other standard takes half of pi
            ' times module in millimetres, converted to system units. Module 2 gives 3.1416 mm.
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                Return dblCirclePitch / 2
            Else
                Return (pi * dblModule * Inch / 25.4) / 2
            End If
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public Property dblBlankDiameter() As Double
        Get
            ' Reading the blank diameter can raise the stored value. A blank smaller than
            ' dblMajorDiameterMax becomes that diameter plus 1. Both branches clear entry 32 of
            ' the class's default indexer.
            Dim i As Short = 32
            If m_dblBlankDiameter < dblMajorDiameterMax Then
                m_dblBlankDiameter = dblMajorDiameterMax + 1
                Me(i) = ""
            Else
                Me(i) = ""
            End If

            ' For DIN_5482, a blank still under 15 is reset to dblMajorDiameterMin plus 10.
            If Standard = InternationalStandard.DIN_5482 Then
                If m_dblBlankDiameter < 15 Then
                    m_dblBlankDiameter = dblMajorDiameterMin + 10
                End If
            End If

            If Standard = InternationalStandard.ISO_4156_1_2021 Then
                If m_dblBlankDiameter = 3 And dblPitchDiameter > 3 Then
                End If
            End If
            Return m_dblBlankDiameter
        End Get
        Set(ByVal Value As Double)
            ' Stores the value as given. The next read may raise it under the rules above.
            m_dblBlankDiameter = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblSpaceWidthBasic() As Double
        Get
            ' ANSI diametral picks a formula by pressure angle and rounds to 4 decimals in inches
            ' before scaling by Inch. For DP 10 it gives 0.1571 up to 30 degrees, 0.1731 up to
            ' 37.5 and 0.1831 above that.
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then 'American
                Select Case dblPressureAngle
                    Case Is <= 30
                        Return Math.Round((pi / (dblDiametralPitch * 2)), 4) * Inch
                    Case Is <= 37.5
                        Return Math.Round((pi / (2 * dblDiametralPitch) + 0.16 / dblDiametralPitch), 4) * Inch
                    Case Else
                        'the standard takes values from 33 to 80
                        Return Math.Round((pi / (2 * dblDiametralPitch) + 0.26 / dblDiametralPitch), 4) * Inch
                End Select
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then 'American
                ' The module-based standards all return half of pi times module, converted from
                ' millimetres.
                Return (pi * dblModule * Inch / 25.4) / 2
            ElseIf Standard = InternationalStandard.DIN_5480 Then 'German basic tooth thickness is half
                Return (pi * dblModule * Inch / 25.4) / 2
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                Return (pi * dblModule * Inch / 25.4) / 2
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' DIN_5482 takes a fixed value from its table by tooth count and returns it
                ' without Inch scaling. Counts that are not listed, such as 11 or anything above
                ' 44, give 0.
                Select Case intNumberOfTeeth
                    Case 8
                        Return 3.09
                    Case 9
                        Return 3.321
                    Case 10
                        Return 2.975
                    Case 12
                        Return 2.282
                    Case 13
                        Return 2.513
                    Case 14
                        Return 3.148
                    Case 15
                        Return 3.098
                    Case 16
                        Return 3.127
                    Case 17
                        Return 2.867
                    Case 18
                        Return 3.53
                    Case 19
                        Return 2.985
                    Case 20
                        Return 3.042
                    Case 21
                        Return 3.1
                    Case 22
                        Return 2.933
                    Case 23
                        Return 3.28
                    Case 24
                        Return 2.933
                    Case 25
                        Return 2.875
                    Case 26
                        Return 3.164
                    Case 27
                        Return 3.741
                    Case 28
                        Return 4.03
                    Case 29
                        Return 2.797
                    Case 30
                        Return 3.317
                    Case 31
                        Return 3.259
                    Case 32
                        Return 3.201
                    Case 33
                        Return 3.144
                    Case 34
                        Return 3.663
                    Case 35
                        Return 4.183
                    Case 36
                        Return 4.125
                    Case 37
                        Return 0.734 '(0.632 Calculated, but not correct)
                    Case 38
                        Return 1.167
                    Case 39
                        Return 1.6
                    Case 40
                        Return 1.456
                    Case 41
                        Return 1.311
                    Case 42
                        Return 1.744
                    Case 43
                        Return 2.177
                    Case 44
                        Return 2.033
                    Case Else
                        Return 0
                End Select
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                Return (pi * dblModule * Inch / 25.4) / 2
            Else
                ' Any standard not named above has no basic space width and gives 0.
                Return 0
            End If
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public Property dblStubPitch() As Double
        Get
            ' Derived as twice dblDiametralPitch, so DP 10 reads as 20.
            Return dblDiametralPitch * 2
        End Get
        Set(ByVal Value As Double)
            m_dblStubPitch = Value
        End Set
    End Property
    Public ReadOnly Property GetTotalIndexVariationModule(ByVal my_Class As Integer) As Double
        Get
            ' L is half of pi times module times tooth count, in millimetres. For m=2 and z=20,
            ' L=62.83 and its root is 7.927, so class 5 gives 3.55*7.927+9 = 37.14. Each class
            ' step raises both coefficients by a factor of about 1.4.
            Dim L As Double = dblModule * intNumberOfTeeth * pi / 2
            Select Case my_Class
                Case 4
                    Return 2.5 * Math.Sqrt(L) + 6.3
                Case 5
                    Return 3.55 * Math.Sqrt(L) + 9
                Case 6
                    Return 5 * Math.Sqrt(L) + 12.5
                Case 7
                    Return 7.1 * Math.Sqrt(L) + 18
                Case Else
                    Return 0
            End Select

        End Get
    End Property
    'ISO 1328
    Public ReadOnly Property GetTotalProfileVariationModule(ByVal my_Class As Integer) As Double
        Get
            ' LF grows with module and tooth count. For m=2 and z=20, LF = 2+0.5 = 2.5, so class 5
            ' gives 2.5*2.5+16 = 22.25. The constant terms 10, 16, 25 and 40 match the ISO class
            ' multipliers. Classes outside 4 to 7 give 0.
            Dim LF As Double = dblModule + 0.0125 * dblModule * intNumberOfTeeth
            Select Case my_Class
                Case 4
                    Return 1.6 * LF + 10
                Case 5
                    Return 2.5 * LF + 16
                Case 6
                    Return 4 * LF + 25
                Case 7
                    Return 6.3 * LF + 40
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Protected ReadOnly Property dblHs() As Double
        Get
            ' Picks a factor of module by pressure angle, in millimetres, then converts it to
            ' system units.
            Dim dblAddendumFactor As Double = 0

            'Results in mm as always
            Select Case dblPressureAngle
                Case Is <= 30
                    'Results in mm as always
                    Select Case intFit
                        ' Up to 30 degrees, only intFit values 0, 1 and 2 set the factor. Any
                        ' other fit leaves it at 0, so the result is 0.
                        Case 0
                            dblAddendumFactor = 0.6 * dblModule
                        Case 1
                            dblAddendumFactor = 0.6 * dblModule
                        Case 2
                            dblAddendumFactor = 0.6 * dblModule
                    End Select
                Case Is <= 37.5
                    dblAddendumFactor = 0.55 * dblModule
                Case Else
                    dblAddendumFactor = 0.5 * dblModule
            End Select
            Return dblAddendumFactor * Inch / 25.4
        End Get
    End Property
    Protected Function GetMachineAndVariationAllowance(ByVal iClass As Integer, ByVal Pitch As Double, _
       ByVal N As Integer, ByVal PA As Double) As Double
        ' Doubles the sum of machine tolerance and effective variation for the class, then divides
        ' by the tangent of PA in degrees. At 30 degrees the tangent is 0.5774, so a sum of 0.003
        ' becomes about 0.0104.
        Return 2 * (dblMachineTolerance(iClass) + GetEffectiveVariation(iClass)) / Math.Tan((PA * pi / 180))
    End Function
    Public ReadOnly Property dblMachineTolerance(ByVal iClass As Integer) As Double
        Get
            Dim A As Double
            Dim dblTolerance As Double
            ' Always banded on diametral pitch and tooth count, whatever Standard is selected. For
            ' DP 10 and 20 teeth, A = 0.00001*20+0.0011 = 0.0013, and class 6 gives 0.00182 inch
            ' before the Inch scaling.
            Dim N As Short = intNumberOfTeeth
            Dim DP As Double = dblDiametralPitch
            If DP < 3.1 Then
                A = 0.000018 * N + 0.0014 'from .01 to 3.0
            ElseIf DP < 5.1 Then
                A = 0.000015 * N + 0.0013 'from 3.1 to 5.0
            ElseIf DP < 8.1 Then
                A = 0.000015 * N + 0.0011 'from 5.1 to 8.0
            ElseIf DP < 12.1 Then
                A = 0.00001 * N + 0.0011 'from 8.1 to 12
            ElseIf DP < 20.1 Then
                A = 0.000007 * N + 0.0011 'from 12.1 to 20
            ElseIf DP < 48.1 Then
                A = 0.000007 * N + 0.0011 'from 20.1 to 48
            ElseIf DP < 80.1 Then
                A = 0.000006 * N + 0.0009 'from 48.1 to 80
            ElseIf DP < 128.1 Then
                A = 0.000005 * N + 0.0009 'from 80.1 to 128
            Else
                ' DP of 128.1 or more returns 0 straight away, skipping the class factor and the
                ' rounding.
                Return 0
            End If
            Select Case iClass
                Case 4
                    dblTolerance = A * 0.71 * Inch 'Round Class 4
                Case 5
                    dblTolerance = A * Inch
                Case 6
                    dblTolerance = A * 1.4 * Inch 'from 30% to 50% more or see p. A-10, NX Handbook. Originally the coeff. is 1.4, I tested value of 1.7 but it was not correct
                Case 7
                    dblTolerance = A * 2 * Inch
                Case Else
                    dblTolerance = 0
            End Select
            ' Rounds the scaled value to 5 decimal places.
            Return Math.Round(dblTolerance, 5)
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    Public ReadOnly Property intClass() As Short
        Get
            Return m_intClass
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    Public Property intClassJIS() As Short
        Get
            ' A stored 0 is replaced by 5 and written back on read, so this getter never returns
            ' 0.
            If m_intStream(0) = 0 Then m_intStream(0) = 5
            Return m_intStream(0)
        End Get
        Set(ByVal Value As Short)
            m_intStream(0) = Value
        End Set
    End Property
    <ComponentModel.Browsable(False)>
    Public Property dblFilletCoef() As Double
        Get
            ' For ANSI, module and JIS, a No_Class selection returns the stored coefficient.
            ' Otherwise the getter overwrites the field with the value for that pressure angle and
            ' fit. The small margins on 30, 37.5 and 45 let nearly equal angles fall into the
            ' lower band. Above 45 the stored value is kept.
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then Return m_dblFilletCoef
                If dblPressureAngle <= 30.001 Then
                    Select Case intFit
                        Case 0
                            m_dblFilletCoef = 0.34
                        Case Else
                            m_dblFilletCoef = 0.133
                    End Select
                ElseIf dblPressureAngle <= 37.501 Then
                    m_dblFilletCoef = 0.34
                ElseIf dblPressureAngle <= 45.001 Then
                    m_dblFilletCoef = 0.34
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then Return m_dblFilletCoef
                If dblPressureAngle <= 30.001 Then
                    Select Case intFit
                        Case 0
                            m_dblFilletCoef = 0.4
                        Case Else
                            m_dblFilletCoef = 0.2
                    End Select
                ElseIf dblPressureAngle <= 37.501 Then
                    m_dblFilletCoef = 0.3
                ElseIf dblPressureAngle <= 45.001 Then
                    m_dblFilletCoef = 0.25
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' DIN_5480 checks Deviation rather than Tolerance_Class before setting its fixed
                ' coefficient.
                If Deviation = enmTolerance_Position.No_Class Then Return m_dblFilletCoef
                m_dblFilletCoef = 0.16
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' DIN_5482 forces the coefficient to 0 on every read.
                m_dblFilletCoef = 0
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then Return m_dblFilletCoef
                If dblPressureAngle <= 30.001 Then
                    Select Case intFit
                        Case 0
                            m_dblFilletCoef = 0.4
                        Case Else
                            m_dblFilletCoef = 0.2
                    End Select
                ElseIf dblPressureAngle <= 37.501 Then
                    m_dblFilletCoef = 0.3
                ElseIf dblPressureAngle <= 45.001 Then
                    m_dblFilletCoef = 0.25
                End If
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' ISO has no No_Class check, so its coefficient is recomputed on every read up to
                ' 45.01 degrees.
                If dblPressureAngle <= 30.01 Then
                    Select Case intFit
                        Case 0
                            m_dblFilletCoef = 0.4
                        Case Else
                            m_dblFilletCoef = 0.2
                    End Select
                ElseIf dblPressureAngle <= 37.51 Then
                    m_dblFilletCoef = 0.3
                ElseIf dblPressureAngle <= 45.01 Then
                    m_dblFilletCoef = 0.25
                End If
            End If
            Return m_dblFilletCoef
        End Get
        Set(ByVal Value As Double)
            m_dblFilletCoef = Value
        End Set
    End Property
    <ComponentModel.Browsable(False)>
    Public Property dblFilletRadius() As Double
        Get
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' ANSI diametral divides the coefficient by DP and scales the inch result by Inch.
                ' With a coefficient of 0.133 and DP 10, the radius is 0.0133 inch.
                Return dblFilletCoef / dblDiametralPitch * Inch
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                Return dblFilletCoef * dblModule * Inch / 25.4
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                Return dblFilletCoef * dblModule * Inch / 25.4
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                Return dblFilletCoef * dblModule * Inch / 25.4
            Else
                If Standard = InternationalStandard.DIN_5482 Then
                    ' DIN_5482 takes the radius from tooth-count bands, ignoring the coefficient
                    ' and without Inch scaling. Counts above 44 give 0.001.
                    Select Case intNumberOfTeeth
                        Case Is <= 21
                            Return 0.15
                        Case Is <= 29
                            Return 0.25
                        Case Is <= 44
                            Return 0.35
                        Case Else
                            Return 0.001
                    End Select
                End If
                ' DIN_5480 and any other standard return coefficient times module with no unit
                ' conversion.
                Return dblFilletCoef * dblModule
            End If
        End Get
        Set(ByVal Value As Double)
            ' The setter stores a radius only when no class or deviation is selected, since
            ' otherwise the getter replaces the coefficient. It inverts the matching getter
            ' formula: for ANSI, DP 10 and a 0.02 inch radius give a coefficient of 0.2.
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then dblFilletCoef = Value / dblModule
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then dblFilletCoef = Value * (25.4 / Inch) / dblModule
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                        dblFilletCoef = dblDiametralPitch * (Value / Inch)
                    ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Or Standard = InternationalStandard.ISO_4156_1_2021 Then
                        dblFilletCoef = Value * (25.4 / Inch) / dblModule
                    Else
                        dblFilletCoef = Value / dblModule
                    End If
                End If
            End If

        End Set
    End Property
    Public Function strMaxSplineCornerClearance() As String
        ' Only the ANSI diametral flat-root major-diameter fit has a value, 0.12/P formatted to 4
        ' decimals with the units text. DP 10 gives "0.0120". Every other case gives "N/A".
        If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
            If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                Return Format(0.12 / dblDiametralPitch * Inch, "0.0000") & LengthUnits.ToString 'once both depend from the Major Diameter
            End If
        End If
        Return "N/A"
    End Function
    Public Function strMinSplineCornerClearance() As String
        If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
            If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                ' The leading "/" lets this text follow the maximum. Other cases return an empty
                ' string, so nothing is appended.
                Return "/" & Format(0.2 / dblDiametralPitch * Inch, "0.0000") & LengthUnits.ToString '"/.2/DP"
            End If
        End If
        Return ""
    End Function

    '' In inch
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMeasurementBetweenPinsActMin() As Double
        Get
            ' The internal space width becomes the mating tooth thickness by subtracting it from
            ' dblCirclePitch. A pitch of 0.3142 and a space of 0.1600 give 0.1542. The teeth-span
            ' variant also takes intNumberOfTeethMOWOver.
            Return GetOverPinMeasurementByTeethSpan(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblCirclePitch - dblMinActualSpaceWidth, _
                dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0, intNumberOfTeethMOWOver)
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMeasurementBetweenPinsActMax() As Double
        Get
            ' Same call as the actual minimum, with the maximum actual space width.
            Return GetOverPinMeasurementByTeethSpan(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblCirclePitch - dblMaxActualSpaceWidth, _
                dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0, intNumberOfTeethMOWOver)
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMeasurementBetweenPinsEffMin() As Double
        Get
            ' Same call, with the minimum effective space width.
            Return GetOverPinMeasurementByTeethSpan(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblCirclePitch - dblMinEffectiveSpaceWidth, _
                dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0, intNumberOfTeethMOWOver)
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsGoCompositePlug() As Double
        Get
            ' Passes dblGageToothThickness without subtracting it from the pitch, together with
            ' the gage pin diameter. The result depends on which gage Spline_Gages_INT selects.
            Return GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblGageToothThickness, _
                dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0)
        End Get
    End Property
    <ComponentModel.Category("h Inspection")> _
    <OrderedPropertyGrid.PropertyOrder(461)> _
    <ComponentModel.Description("Defines the Go Composite Plug Measurement Over Pins.")> _
    Public ReadOnly Property Measurement_Over_Pins_Go_Composite_Plug() As String
        Get
            ' Shows "n/a" when no gage is made. Otherwise the format is strDecimals plus two more
            ' zero digits and the units text.
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then Return "n/a"
            Return Format(dblMeasurementOverPinsGoCompositePlug, strDecimals & "00" & LengthUnits)
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsNotGoCompositePlug() As Double
        Get
            ' Uses the same arguments as dblMeasurementOverPinsGoCompositePlug, so both return the
            ' same value for the same state.
            Return GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblGageToothThickness, _
                dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0)
        End Get
    End Property
    <ComponentModel.Category("h Inspection")> _
    <OrderedPropertyGrid.PropertyOrder(461)> _
    <ComponentModel.Description("Defines the NotGo Composite Ring Measurement Over Pins.")> _
    Public ReadOnly Property Measurement_Over_Pins_NotGo_Composite_Plug() As String
        Get
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then Return "n/a"
            Return Format(dblMeasurementOverPinsNotGoCompositePlug, strDecimals & "00" & LengthUnits)
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsNotGoSectorPlug() As Double
        Get
            ' Uses the same arguments as the two composite plug measurements.
            Return GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblGageToothThickness, _
                dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0)
        End Get
    End Property
    <ComponentModel.Category("h Inspection")> _
    <OrderedPropertyGrid.PropertyOrder(461)> _
    <ComponentModel.Description("Defines the Go Sector Ring Measurement Over Pins.")> _
    Public ReadOnly Property Measurement_Over_Pins_NotGo_Sector_Plug() As String
        Get
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then Return "n/a"
            Return Format(dblMeasurementOverPinsNotGoSectorPlug, strDecimals & "00" & LengthUnits)
        End Get
    End Property
#Region "New Properties added to the MovingSurfacePath_INT and DimensioningSheets_INT Subroutines"
    ' Others Properties are located in the SplineExternal.vb (to call then when ClassExt is defined (Official) and in SplineUserDefined.vb (to call then when ClassExt is defined as User-defined))
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblGageToothThicknessmax() As Double
        Get
            ' Each gage type adds half the H1 plug tolerance to the nominal gage thickness, and
            ' the go composite plug also adds the Z1 tolerance. Both tolerances are looked up by
            ' major diameter in millimetres and divided by 1000. An unhandled gage type ends
            ' without a return and gives 0.
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return dblGageToothThickness
            ElseIf Spline_Gages_INT = CADCreatingGoNoGo.NotGo_Sector_Plug_Gage Then
                Dim sngPlugH1Tolerance As Single = CSng(PlugGage_H1_Tolerances(dblMajorDiameterMax * 25.4 / Inch) / 1000.0#)
                Return dblGageToothThickness + sngPlugH1Tolerance / 2.0#
            ElseIf Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                Dim sngRingZ1Tolerance As Single = CSng(RingAndPlugGage_Z1_Tolerances(dblMajorDiameterMax * 25.4 / Inch, dblGageToothThickness) / 1000.0#)
                Dim sngPlugH1Tolerance As Single = CSng(PlugGage_H1_Tolerances(dblMajorDiameterMax * 25.4 / Inch) / 1000.0#)
                Return dblGageToothThickness + sngRingZ1Tolerance + sngPlugH1Tolerance / 2.0#
            ElseIf Spline_Gages_INT = CADCreatingGoNoGo.NotGo_Composite_Plug_Gage Then
                Dim sngPlugH1Tolerance As Single = CSng(PlugGage_H1_Tolerances(dblMajorDiameterMax * 25.4 / Inch) / 1000.0#)
                Return dblGageToothThickness + sngPlugH1Tolerance / 2.0#
            End If
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblGageToothThicknessmin() As Double
        Get
            ' Mirrors the maximum with half of H1 subtracted. Z1 stays added, so the go composite
            ' band is centred on thickness plus Z1 and is H1 wide. With H1 = 4, the band is
            ' ±0.002.
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return dblGageToothThickness
            ElseIf Spline_Gages_INT = CADCreatingGoNoGo.NotGo_Sector_Plug_Gage Then
                Dim sngPlugH1Tolerance As Single = CSng(PlugGage_H1_Tolerances(dblMajorDiameterMax * 25.4 / Inch) / 1000.0#)
                Return dblGageToothThickness - sngPlugH1Tolerance / 2.0#
            ElseIf Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                Dim sngRingZ1Tolerance As Single = CSng(RingAndPlugGage_Z1_Tolerances(dblMajorDiameterMax * 25.4 / Inch, dblGageToothThickness) / 1000.0#)
                Dim sngPlugH1Tolerance As Single = CSng(PlugGage_H1_Tolerances(dblMajorDiameterMax * 25.4 / Inch) / 1000.0#)
                Return dblGageToothThickness + sngRingZ1Tolerance - sngPlugH1Tolerance / 2.0#
            ElseIf Spline_Gages_INT = CADCreatingGoNoGo.NotGo_Composite_Plug_Gage Then
                Dim sngPlugH1Tolerance As Single = CSng(PlugGage_H1_Tolerances(dblMajorDiameterMax * 25.4 / Inch) / 1000.0#)
                Return dblGageToothThickness - sngPlugH1Tolerance / 2.0#
            End If
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsGagePlugmin() As Double
        Get
            ' Uses the lower gage thickness with the gage pin diameter.
            Return GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblGageToothThicknessmin, _
            dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0)
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsGagePlugmax() As Double
        Get
            ' Uses the upper gage thickness with the gage pin diameter.
            Return GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblGageToothThicknessmax, _
            dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0)
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property Measurement_Over_Pins_Gage_Plug_min() As String
        Get
            ' Shows "n/a" when no gage is made, and the same two-extra-digit format otherwise.
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then Return "n/a"
            Return Format(dblMeasurementOverPinsGagePlugmin, strDecimals & "00" & LengthUnits)
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property Measurement_Over_Pins_Gage_Plug_max() As String
        Get
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then Return "n/a"
            Return Format(dblMeasurementOverPinsGagePlugmax, strDecimals & "00" & LengthUnits)
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblGageToothThickness() As Double
        Get
            ' The plug's tooth thickness equals the space width it must fill. The go composite
            ' plug uses the minimum effective width, the not-go composite plug the maximum
            ' effective width, and the not-go sector plug the maximum actual width. With no gage
            ' the value is 0.
            If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                Return dblMinEffectiveSpaceWidth
            ElseIf Spline_Gages_INT = CADCreatingGoNoGo.NotGo_Composite_Plug_Gage Then
                Return dblMaxEffectiveSpaceWidth
            ElseIf Spline_Gages_INT = CADCreatingGoNoGo.NotGo_Sector_Plug_Gage Then
                Return dblMaxActualSpaceWidth
            End If
            Return 0
        End Get
    End Property
    <ComponentModel.Category("h Inspection")> _
       <OrderedPropertyGrid.PropertyOrder(461)> _
       <ComponentModel.Description(".")> _
    Public ReadOnly Property Gage_Tooth_Thickness() As String
        Get
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then Return "n/a"
            ' Formats with one extra digit beyond strDecimals, one fewer than the measurements.
            Return Format(dblGageToothThickness, strDecimals & "0" & LengthUnits)
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPinDiameterGoNoGo() As Double
        Get
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' 1.92/P is in inches and is scaled to system units. Pitch 10 gives 0.192 inch.
                Return 1.92 / dblDiametralPitch * Inch 'American/inches
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' The module standard reads dblPinDiameter from DefaultGTX.objSplineEXT, so the
                ' plug pins follow that object's setting.
                Return DefaultGTX.objSplineEXT.dblPinDiameter
            Else
                ' Other standards give a pin diameter of 0, which is then passed on to
                ' GetOverPinMeasurement.
                Return 0
            End If
        End Get
    End Property
#End Region
End Class
