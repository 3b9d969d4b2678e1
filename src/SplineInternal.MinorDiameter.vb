' Computes an internal spline's root-side geometry: addendum, dedendum and their coefficients,
' form diameter, minor diameter limits and related tolerances. Each property branches on the
' selected Standard, then on pressure angle, fit, tooth count or tolerance class. Most getters
' recompute on every read and also write the result into a backing m_ field. A value given to a
' setter therefore comes back only when the branch for the current standard leaves that field
' alone, for example when the tolerance class is No_Class. The properties read one another: the
' maximum minor diameter builds on the minimum, the DIN 5482 addendum reads the minimum minor
' diameter, and the DIN 5480 form diameter reads dblDIN_cFmin. Several metric branches multiply
' millimetre results by Inch / 25.4.
Option Explicit On
Imports System.ComponentModel

Partial Public Class SplineInternal
    Inherits SplineInherit


    ''' <summary>
    ''' Browsable(False) keeps the property out of property-grid editors. The getter recomputes the
    ''' addendum for the current standard and caches it in m_dblAddendum. When a branch's class test
    ''' fails, or the standard matches no branch, it returns whatever was last stored, either by the
    ''' setter or by an earlier computation.
    ''' </summary>
    <Browsable(False)>
    Public Property dblAddendum As Double
        Get
            ''''' ANSI Diametral B92.1-1996
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' The Select below has only one reachable path once this guard passes, so every
                ' classed diametral spline uses the coefficient-over-pitch formula.
                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then
                    Select Case Tolerance_Class
                        Case enumTolerance_Class.No_Class : Exit Select
                        Case Else
                            ' For example, coefficient 0.5 and diametral pitch 10 give 0.05 before
                            ' the Inch scale. The modification is subtracted here and added in the
                            ' dedendum, so their sum does not depend on it.
                            m_dblAddendum = (dblAddendumCoef / dblDiametralPitch) * Inch
                            m_dblAddendum -= dblAddendumModification

                    End Select
                End If

                ''''' ANSI Module B92.2M-1980 R1989
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then
                    ' The modification coefficient is scaled by the module, like the basic
                    ' coefficient. Module 2, coefficient 0.5 and modification coefficient 0.1 give
                    ' 1.0 + 0.2 = 1.2 mm.
                    m_dblAddendum = dblModule * dblAddendumCoef + 1.0 * dblAddModCoef * dblModule

                    m_dblAddendum = m_dblAddendum * Inch / 25.4 '' Converting into inch for later conversions
                End If

                ''''' DIN 5480
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                If Not (Deviation = enmTolerance_Position.No_Class) Then
                    ' Unlike the module and JIS branches, this adds dblAddendumModification as a
                    ' length rather than dblAddModCoef times the module, and it does not rescale
                    ' the result.
                    m_dblAddendum = dblModule * dblAddendumCoef + dblAddendumModification
                End If
                ''''' DIN 5482
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' Half the gap between the pitch diameter and the minimum minor diameter. For DIN
                ' 5482 that minimum comes from a fixed tooth-count table.
                m_dblAddendum = (dblPitchDiameter - dblMinorDiameterMin) / 2

                ''''' JIS B1603
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Not (Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class) Then
                    ' This is the same expression as the ANSI module branch, with the mm-to-Inch
                    ' scale applied in one step.
                    m_dblAddendum = ((dblModule * dblAddendumCoef) + 1 * dblAddModCoef * dblModule) * (Inch / 25.4)
                End If

                ''''' ISO 4156-1:2021
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' No modification term and no unit rescaling is applied for this standard.
                m_dblAddendum = dblAddendumCoef * dblModule
            ElseIf Standard = InternationalStandard.SAE Then
                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then
                    ' A classed SAE spline reports zero without touching the cache. An SAE spline
                    ' with No_Class falls through and returns the cached field.
                    Return 0.0
                End If
            End If
            Return m_dblAddendum
        End Get
        Set(Value As Double)
            m_dblAddendum = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter recomputes on every read from the current geometry and ignores the backing field.
    ''' It hands Formulas.GetSpanMeasurements the maximum major diameter, the addendum, the maximum
    ''' actual space width and the gauged tooth count. The literal 0.0 and False are passed as fixed
    ''' arguments.
    ''' </summary>
    <Browsable(False)>
    Public Property dblChordalMeasurement() As Double
        Get
            Return Formulas.GetSpanMeasurements(dblPitchDiameter, _
                    dblMajorDiameterMax, _
                    dblAddendum, _
                    dblBaseDiameter, _
                    dblPressureAngle, _
                    dblNormalPitch, _
                    intNumberOfTeeth, _
                    0.0, _
                    dblMaxActualSpaceWidth, _
                    dblFaceWidth, _
                    intNumberOfTeethtoGageOver, _
                    False)
        End Get
        Set(Value As Double)
            m_dblChordalMeasurement = Value
        End Set
    End Property
    ''' <summary>
    ''' The gauged tooth count is automatic when blnUseAutoChordal is set or when no count has been
    ''' stored. Because of the zero test, assigning 0 also brings back the automatic value.
    ''' </summary>
    <Browsable(False)>
    Public Property intNumberOfTeethtoGageOver As Integer
        Get
            If blnUseAutoChordal = True Or m_intNumberOfTeethtoGageOver = 0 Then
                ' Both DIN standards use the DIN 5480 helper, which works from module, reference
                ' diameter and tooth count. Every other standard uses pressure angle and tooth
                ' count.
                If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                    Return Formulas.GetSpanNumberOfTeethDIN5480(dblModule, dblDINReferenceDiameter, intNumberOfTeeth)
                Else  'Set Default Value Here Only For Automatic Mode
                    Return Formulas.GetSpanNumberOfTeeth(dblPressureAngle, intNumberOfTeeth)
                End If
            Else
                Return m_intNumberOfTeethtoGageOver
            End If
        End Get
        Set(value As Integer)
            ' Storing an explicit count switches automatic mode off, so later reads return this
            ' count until blnUseAutoChordal is set again.
            m_intNumberOfTeethtoGageOver = value
            blnUseAutoChordal = False
        End Set
    End Property

    ''' <summary>
    ''' Mirrors dblAddendum: each branch recomputes and caches into m_dblDedendum, and a failed
    ''' class test returns the last cached or assigned value.
    ''' </summary>
    <Browsable(False)>
    Public Property dblDedendum As Double
        Get
            ' 3.2 Dedendum
            'From model
            ''''' ANSI Diametral B92.1-1996
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then
                    ' The modification is added here while the addendum subtracts it, so the whole
                    ' depth stays fixed when the modification changes.
                    m_dblDedendum = (dblDedendumCoef / dblDiametralPitch) * Inch
                    m_dblDedendum += dblAddendumModification
                End If

                ''''' ANSI Module B92.2M-1980 R1989
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then
                    ' Module 2, coefficient 0.9 and modification coefficient 0.1 give 1.8 − 0.2 =
                    ' 1.6 mm before the Inch / 25.4 scale.
                    m_dblDedendum = dblDedendumCoef * dblModule + -1 * dblAddModCoef * dblModule

                    m_dblDedendum = m_dblDedendum * Inch / 25.4
                End If


                ''''' DIN 5480
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' This branch uses dblAddModCoef times the module, while the DIN 5480 addendum
                ' uses dblAddendumModification directly.
                If Not (Deviation = enmTolerance_Position.No_Class) Then
                    '36 pg 6.3.1.3
                    m_dblDedendum = dblDedendumCoef * dblModule - dblAddModCoef * dblModule
                End If
                ''''' DIN 5482
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' Half the gap between the minimum major diameter and the pitch diameter, which
                ' mirrors the DIN 5482 addendum.
                m_dblDedendum = (dblMajorDiameterMin - dblPitchDiameter) / 2

                ''''' JIS B1603
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Not (Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class) Then
                    m_dblDedendum = ((dblDedendumCoef * dblModule) + (-1 * dblAddModCoef * dblModule)) * (Inch / 25.4)
                End If

                ''''' ISO 4156-1:2021
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then

                m_dblDedendum = dblDedendumCoef * dblModule
            ElseIf Standard = InternationalStandard.SAE Then
                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then
                    ' As in the addendum, a classed SAE spline returns zero and leaves the cached
                    ' value unchanged.
                    Return 0.0
                End If
            End If
            Return m_dblDedendum
        End Get
        Set(Value As Double)
            m_dblDedendum = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter assigns to the property name, which in VB sets its return value. The setter body
    ''' is empty, so assignments are discarded. Any combination that no case matches returns 0: an
    ''' intFit outside 0–2 at low pressure angles, an unmatched manufacturing method, or the SAE
    ''' standard.
    ''' </summary>
    <Browsable(False)>
    Public Property dblDedendumCoef As Double
        Get
            ''''' ANSI Diametral B92.1-1996
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then

                ' The upper bounds 30.01 and 37.51 let angles stored slightly above 30 or 37.5
                ' still fall in the lower band.
                Select Case dblPressureAngle
                    Case Is <= 30.01
                        ' intFit selects the coefficient only in the lowest pressure-angle band.
                        ' Above it, one value serves every fit.
                        Select Case intFit
                            Case 0
                                dblDedendumCoef = 0.9
                            Case 2
                                dblDedendumCoef = 0.5
                            Case 1
                                dblDedendumCoef = 0.675
                        End Select

                    Case Is <= 37.51
                        dblDedendumCoef = 0.8
                    Case Else
                        dblDedendumCoef = 0.7
                End Select

                ''''' ANSI Module B92.2M-1980 R1989
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then

                Select Case dblPressureAngle
                    Case Is <= 30.01
                        Select Case intFit
                            Case 0
                                dblDedendumCoef = 0.9
                            Case 1, 2
                                dblDedendumCoef = 0.75
                        End Select

                    Case Is <= 37.51
                        dblDedendumCoef = 0.7
                    Case Else
                        dblDedendumCoef = 0.6
                End Select

                ''''' DIN 5480
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' The coefficient depends on manufacturing method rather than pressure angle: 0.55
                ' for broaching, 0.6 for hobbing, 0.65 for shaping.
                Select Case m_strManufacturingMethod
                    Case ManufacturingMethod.Broaching
                        dblDedendumCoef = 0.55
                    Case ManufacturingMethod.Hobbing
                        dblDedendumCoef = 0.6
                    Case ManufacturingMethod.Shaping
                        dblDedendumCoef = 0.65
                End Select
                ''''' DIN 5482
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                '''' Tolerance Distance
                dblDedendumCoef = 0.0

                ''''' JIS B1603
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                ' JIS uses the bounds 30 and 37.501, which are tighter than the other standards,
                ' so an angle of 30.005 here moves into the second band.
                Select Case dblPressureAngle
                    Case Is <= 30
                        Select Case intFit
                            Case 0
                                dblDedendumCoef = 0.9
                            Case 1, 2
                                dblDedendumCoef = 0.75
                        End Select
                    Case Is <= 37.501
                        dblDedendumCoef = 0.7
                    Case Else
                        dblDedendumCoef = 0.6
                End Select
                ''''' ISO 4156-1:2021
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                'Class 4DRV
                Select Case dblPressureAngle
                    Case Is <= 30.01
                        Select Case intFit
                            Case 0
                                dblDedendumCoef = 0.9
                            Case 1, 2
                                dblDedendumCoef = 0.75
                        End Select
                    Case Is <= 37.51
                        dblDedendumCoef = 0.7
                    Case Else
                        dblDedendumCoef = 0.6
                End Select
            End If
        End Get
        Set(Value As Double)

        End Set
    End Property
    ''' <summary>
    ''' Dedendum coefficient minus addendum coefficient. For example, 0.9 − 0.5 = 0.4 for a
    ''' low-angle fit 0 diametral spline with a 0.5 addendum coefficient.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblClearanceCoef As Double
        Get
            Return dblDedendumCoef - dblAddendumCoef
        End Get
    End Property
    ''' <summary>
    ''' The result builds up in the implicit return value, which later steps read and adjust.
    ''' Because no branch covers the SAE standard, it returns 0 there.
    ''' </summary>
    <Browsable(False)>
    Public Overrides ReadOnly Property dblFormDiameter As Double
        Get
            ''''' ANSI Diametral B92.1-1996
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                'Class 4Ds
                Select Case dblPressureAngle
                    ' Diametral formulas work in inch-style units, with the form clearance divided
                    ' by Inch and then doubled. For example, 20 teeth at pitch 10 give (20 + 1) /
                    ' 10 = 2.1 plus twice the scaled clearance.
                    Case Is <= 30.01
                        Select Case intFit
                            Case 0
                                dblFormDiameter = ((intNumberOfTeeth + 1) / dblDiametralPitch) + (dblFormClearance / Inch) * 2
                                'Click 4Dpr
                            Case 1
                                dblFormDiameter = ((intNumberOfTeeth + 1) / dblDiametralPitch) + (dblFormClearance / Inch) * 2
                            Case 2
                                'Class 4Dfe
                                dblFormDiameter = ((intNumberOfTeeth + 0.8) / dblDiametralPitch) - (0.004) + (dblFormClearance / Inch) * 2
                        End Select
                    Case Is <= 37.51
                        dblFormDiameter = ((intNumberOfTeeth + 1) / dblDiametralPitch) + (dblFormClearance / Inch) * 2
                    Case Else
                        dblFormDiameter = ((intNumberOfTeeth + 1) / dblDiametralPitch) + (dblFormClearance / Inch) * 2
                End Select
                'class 4Ded
                If dblPressureAngle = 30 Or dblPressureAngle = 37.5 Or dblPressureAngle = 45 Then

                    ' Above pitch 48 the offset is one tenth as large. For example, 2.10012 +
                    ' 0.000499 = 2.100619, which rounds to 2.1006.
                    If dblDiametralPitch > 48 Then
                        dblFormDiameter = dblFormDiameter + (0.000499 / 10)
                        dblFormDiameter = Math.Round(dblFormDiameter, 4)
                    Else
                        dblFormDiameter = dblFormDiameter + 0.000499
                        dblFormDiameter = Math.Round(dblFormDiameter, 4)
                    End If

                    ' In metric units the scaled value gets a second offset of 0.00499 and is
                    ' rounded to two decimals. Imperial units are only scaled.
                    If Units() = ciUnits.Metric Then
                        dblFormDiameter = (dblFormDiameter * Inch) + 0.00499
                        dblFormDiameter = Math.Round(dblFormDiameter, 2)
                    Else
                        dblFormDiameter = dblFormDiameter * Inch
                    End If
                Else
                    dblFormDiameter = dblFormDiameter * Inch
                End If
                ''''' ISO 4156-1:2021
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                'Always FormClearance was A min
                Select Case dblPressureAngle
                    Case Is <= 30
                        ' Module 2, 20 teeth and clearance 0.1 give 2 × 21 + 0.2 = 42.2 mm before
                        ' the Inch / 25.4 scale.
                        dblFormDiameter = dblModule * (intNumberOfTeeth + 1) + 2 * dblFormClearance
                    Case Is <= 37.5
                        dblFormDiameter = dblModule * (intNumberOfTeeth + 0.9) + 2 * dblFormClearance
                    Case Else
                        dblFormDiameter = dblModule * (intNumberOfTeeth + 0.8) + 2 * dblFormClearance
                End Select
                dblFormDiameter = dblFormDiameter * Inch / 25.4
                ''''' ANSI Module B92.2M-1980 R1989
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' The ANSI module branch uses the same band formulas and bounds as the ISO branch.
                Select Case dblPressureAngle
                    Case Is <= 30
                        dblFormDiameter = dblModule * (intNumberOfTeeth + 1) + 2 * dblFormClearance
                    Case Is <= 37.5
                        dblFormDiameter = dblModule * (intNumberOfTeeth + 0.9) + 2 * dblFormClearance
                    Case Else
                        dblFormDiameter = dblModule * (intNumberOfTeeth + 0.8) + 2 * dblFormClearance
                End Select
                dblFormDiameter = dblFormDiameter * Inch / 25.4
                ''''' DIN 5480
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' The result stays in module units, with no Inch / 25.4 step, and the clearance
                ' comes from the dblDIN_cFmin table instead of dblFormClearance.
                Dim d As Double
                'Max Major-2*addmod+0.9m
                d = (dblModule * intNumberOfTeeth) - (2 * dblAddendumModification) + (0.9 * dblModule)
                'Form Dia = d+2*cfmin
                'we want the fillet to start at rootdia
                dblFormDiameter = d + (2 * dblDIN_cFmin)
                ''''' DIN 5482, JIS
            ElseIf Standard = InternationalStandard.JIS_B_1603 Or Standard = InternationalStandard.DIN_5482 Then
                ' JIS and DIN 5482 share one formula set with the 30.01 / 37.51 bounds.
                Select Case dblPressureAngle
                    Case Is <= 30.01
                        dblFormDiameter = dblModule * (intNumberOfTeeth + 1) + 2 * dblFormClearance
                    Case Is <= 37.51
                        dblFormDiameter = dblModule * (intNumberOfTeeth + 0.9) + 2 * dblFormClearance
                    Case Else
                        dblFormDiameter = dblModule * (intNumberOfTeeth + 0.8) + 2 * dblFormClearance
                End Select
                dblFormDiameter = dblFormDiameter * Inch / 25.4
            End If
        End Get
    End Property

    ''' <summary>
    ''' Built from pitch diameter in mm (R_S1) and basic tooth thickness (R_S2). Each goes through
    ''' the same cube-root-plus-linear expression, and the class then sets the weighting. Any class
    ''' not listed returns 0.
    ''' </summary>
    <Browsable(False)>
    Protected ReadOnly Property dblISO4156esv As Double
        Get

            Dim R_S1, R_S2, R_S3, SSIES, SSIES1, SSIES2 As Double
            R_S1 = dblPitchDiameterMM()
            R_S2 = dblBasicToothThickness()

            ' Above 500 the linear form replaces the cube-root form. For example, 27 gives 0.45 ×
            ' 3 + 0.027 = 1.377.
            If R_S1 <= 500 Then
                R_S3 = 0.45 * R_S1 ^ (1 / 3) + 1.0E-03 * R_S1
            Else
                R_S3 = (0.004 * R_S1) + 2.1
            End If

            SSIES1 = 0.45 * R_S2 ^ (1 / 3) + 1.0E-03 * R_S2


            Select Case Tolerance_Class_ISO_4156
                Case enumTolerance_Class_ISO.Class_4
                    ' The weights run 10/40, 16/64, 25/100 and 40/160 from class 4 to class 7, so
                    ' the second weight is four times the first in each class.
                    SSIES2 = (10.0 * R_S3) + (40.0 * SSIES1)
                    SSIES = SSIES2
                Case enumTolerance_Class_ISO.Class_5
                    SSIES2 = (16.0 * R_S3) + (64.0 * SSIES1)
                    SSIES = SSIES2
                Case enumTolerance_Class_ISO.Class_6
                    SSIES2 = (25.0 * R_S3) + (100.0 * SSIES1)
                    SSIES = SSIES2
                Case enumTolerance_Class_ISO.Class_7
                    SSIES2 = (40.0 * R_S3) + (160.0 * SSIES1)
                    SSIES = SSIES2
                Case enumTolerance_Class_ISO.No_Class
                    SSIES = 0
            End Select
            Return SSIES
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 for every standard other than ANSI diametral. A flat-root major-diameter fit is
    ''' banded by the maximum major diameter converted back through Inch. Every other root and fit
    ''' gets 0.0005.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblANSIB92_1TolDiametersGoNoGo() As Double
        Get
            Dim MajDiaIn As Double
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                    MajDiaIn = dblMajorDiameterMax / Inch 'Max Major DIa in
                    Select Case MajDiaIn
                        ' A maximum major diameter of 1.5 falls in the first band, and 1.6 falls
                        ' in the second band at 0.0002.
                        Case Is <= 1.5
                            dblANSIB92_1TolDiametersGoNoGo = 0.0001
                        Case Is <= 6
                            dblANSIB92_1TolDiametersGoNoGo = 0.0002
                        Case Else
                            dblANSIB92_1TolDiametersGoNoGo = 0.0003
                    End Select
                Else
                    dblANSIB92_1TolDiametersGoNoGo = 0.0005
                End If
            Else
                dblANSIB92_1TolDiametersGoNoGo = 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' A lookup by module band (≤ 1.5, ≤ 4, larger) and then by DIN reference diameter. Cells
    ''' outside each band's table return 0, and that 0 then adds no clearance to the DIN 5480 form
    ''' diameter.
    ''' </summary>
    <Browsable(False)> _
    Protected ReadOnly Property dblDIN_cFmin() As Double
        Get '55480 DIN 4g DIN 5480 Section 3, Table 2 First Column Max Major Diameter
            '' \Book\Gear\Spline\Spline pdf Spec spreadsheets\36\36 DIN 5480 2019 Shaft Diminsions5.pdf page 7 of 14
            If dblModule() <= 1.5 Then
                Select Case dblDINReferenceDiameter
                    Case Is <= 12
                        Return 0.025
                    Case Is <= 25
                        Return 0.028
                    Case Is <= 50
                        Return 0.03
                    Case Is <= 100
                        Return 0.035
                    Case Is <= 200
                        Return 0.04
                    Case Is <= 400
                        Return 0
                    Case Else
                        Return 0
                End Select
            ElseIf dblModule() <= 4 Then
                Select Case dblDINReferenceDiameter
                    Case Is <= 12
                        Return 0
                    Case Is <= 25
                        Return 0.03
                    Case Is <= 50
                        Return 0.035
                    Case Is <= 100
                        Return 0.04
                    Case Is <= 200
                        Return 0.045
                    Case Is <= 400
                        Return 0.05
                    Case Else
                        Return 0
                End Select
            Else
                Select Case dblDINReferenceDiameter
                    Case Is <= 12
                        Return 0
                    Case Is <= 25
                        Return 0
                    Case Is <= 50
                        Return 0.04
                    Case Is <= 100
                        Return 0.045
                    Case Is <= 200
                        Return 0.05
                    Case Is <= 400
                        Return 0.055
                    Case Else
                        Return 0.065
                End Select
            End If
        End Get
    End Property
    ''' <summary>
    ''' Each classed branch caches into m_dblMinorDiameterMin. The DIN 5482 and SAE branches return
    ''' straight away without caching. Unclassed or unmatched cases return the cached or assigned
    ''' value.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblMinorDiameterMin() As Double
        Get

            Dim DiaOverTooth As Double

            '' Minor Diameter Min
            ''''' ANSI Diametral B92.1-1996
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then

                    Select Case dblPressureAngle
                        Case Is <= 30.01
                            ' When CheckForModifiedDiDFE is true, the minimum comes from a
                            ' square-root formula in tooth count and pitch. Otherwise it comes
                            ' from the plain (N − 1) / P form.
                            If CheckForModifiedDiDFE(dblPressureAngle(), dblDiametralPitch(), CDbl(intNumberOfTeeth())) = True Then
                                If intFit = 1 Or intFit = 2 Then
                                    ' The second term is N − 0.016P − 4.5 for fits 1 and 2 and N −
                                    ' 5.359 for fit 0. Both are divided by 2P.
                                    DiaOverTooth = (Math.Sqrt(((3 * (CDbl(intNumberOfTeeth()) ^ 2)) + ((intNumberOfTeeth() - 0.016 * dblDiametralPitch() - 4.5) ^ 2))) / (2 * dblDiametralPitch()))
                                Else
                                    DiaOverTooth = (Math.Sqrt(((3 * (CDbl(intNumberOfTeeth()) ^ 2)) + ((intNumberOfTeeth() - 5.359) ^ 2))) / (2 * dblDiametralPitch()))
                                End If
                                ' Only this band adds 0.000499 before the Inch scale. Twice the
                                ' addendum modification is subtracted after scaling.
                                m_dblMinorDiameterMin = ((DiaOverTooth + (dblFormClearance() / Inch() * 2) + 0.000499) * Inch) - (dblAddendumModification * 2)
                            Else
                                ' For example, 20 teeth at pitch 10 give 19 / 10 = 1.9 before the
                                ' Inch scale.
                                m_dblMinorDiameterMin = (((intNumberOfTeeth() - 1.0) / dblDiametralPitch()) * Inch) - (dblAddendumModification * 2)
                            End If



                        Case Is <= 37.51
                            If CheckForModifiedDiDFE(dblPressureAngle(), dblDiametralPitch(), CDbl(intNumberOfTeeth())) = True Then
                                DiaOverTooth = (Math.Sqrt(((3 * (CDbl(intNumberOfTeeth()) ^ 2)) + ((intNumberOfTeeth() - 0.016 * dblDiametralPitch() - 4.5) ^ 2))) / (2 * dblDiametralPitch()))
                                m_dblMinorDiameterMin = ((DiaOverTooth + (dblFormClearance / Inch() * 2)) * Inch) - (dblAddendumModification * 2)
                            Else
                                ' Plain forms use N − 0.8 in the middle band and N − 0.6 above it.
                                m_dblMinorDiameterMin = (((intNumberOfTeeth() - 0.8) / dblDiametralPitch()) * Inch) - (dblAddendumModification * 2)
                            End If
                        Case Else
                            m_dblMinorDiameterMin = (((intNumberOfTeeth() - 0.6) / dblDiametralPitch()) * Inch) - (dblAddendumModification * 2)
                    End Select
                End If

                ''''' ANSI Module B92.2M-1980 R1989
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then
                    ' Squares half the base diameter and adds the square of (half pitch diameter ×
                    ' sin α − dblHs / sin α). The added 0.0 / tan α term contributes nothing.
                    ' Doubling the square root gives a diameter.
                    DiaOverTooth = (((0.5 * dblBaseDiameter) ^ 2) + ((0.5 * dblPitchDiameter * Math.Sin(dblPressureAngle * (Math.PI / 180)) - (dblHs + 0.0 / Math.Tan(dblPressureAngle * (Math.PI / 180))) / Math.Sin(dblPressureAngle * (Math.PI / 180))) ^ 2))
                    DiaOverTooth = 2 * Math.Sqrt(DiaOverTooth)

                    ' Adds twice the scaled form clearance and subtracts twice the addendum
                    ' modification without scaling.
                    m_dblMinorDiameterMin = DiaOverTooth + (2 * (dblFormClearance() * Inch() / 25.4)) - (dblAddendumModification() * 2)
                    'updated to above based on ANSI B92.2M-1980 R1989
                End If


                ''''' DIN 5480
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                If Not (Deviation = enmTolerance_Position.No_Class) Then
                    ' Module 2 and 20 teeth with a zero modification coefficient give 40 − 1.8 =
                    ' 38.2.
                    m_dblMinorDiameterMin = dblModule * intNumberOfTeeth - 2 * dblAddModCoef * dblModule - 0.9 * dblModule
                End If
                ''''' DIN 5482
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' A fixed table keyed by tooth count from 8 to 44. Any count not listed, including
                ' 11, returns 0.
                Select Case intNumberOfTeeth()
                    Case 8
                        Return 12
                    Case 9
                        Return 14
                    Case 10
                        Return 15
                    Case 12
                        Return 17
                    Case 13
                        Return 19
                    Case 14
                        Return 22
                    Case 15
                        Return 25
                    Case 16
                        Return 27
                    Case 17
                        Return 28
                    Case 18
                        Return 31
                    Case 19
                        Return 34
                    Case 20
                        Return 36
                    Case 21
                        Return 38
                    Case 22
                        Return 41
                    Case 23
                        Return 44
                    Case 24
                        Return 45
                    Case 25
                        Return 47
                    Case 26
                        Return 50
                    Case 27
                        Return 53
                    Case 28
                        Return 55
                    Case 29
                        Return 57
                    Case 30
                        Return 60
                    Case 31
                        Return 62
                    Case 32
                        Return 64
                    Case 33
                        Return 66
                    Case 34
                        Return 69
                    Case 35
                        Return 72
                    Case 36
                        Return 74
                    Case 37
                        Return 76
                    Case 38
                        Return 79
                    Case 39
                        Return 82
                    Case 40
                        Return 84
                    Case 41
                        Return 86
                    Case 42
                        Return 89
                    Case 43
                        Return 92
                    Case 44
                        Return 94
                    Case Else
                        Return 0
                End Select
                ''''' JIS B1603
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Not (Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class) Then
                    DiaOverTooth = (((0.5 * dblBaseDiameter) ^ 2) + ((0.5 * dblPitchDiameter * Math.Sin(dblPressureAngle * (Math.PI / 180)) - (dblHs + 0.0 / Math.Tan(dblPressureAngle * (Math.PI / 180))) / Math.Sin(dblPressureAngle * (Math.PI / 180))) ^ 2))
                    DiaOverTooth = 2 * Math.Sqrt(DiaOverTooth)

                    ' Only the clearance-minus-modification term is scaled by Inch / 25.4. The
                    ' square-root diameter is added as computed.
                    m_dblMinorDiameterMin = DiaOverTooth + ((2 * dblFormClearance) - (dblAddendumModification * 2)) * (Inch / 25.4)
                End If
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then 'ISO 4156-1:2021
                If Not (Tolerance_Class_ISO_4156 = enumTolerance_Class_ISO.No_Class) Then
                    DiaOverTooth = (((0.5 * dblBaseDiameter) ^ 2) + ((0.5 * dblPitchDiameter * Math.Sin(dblPressureAngle * (Math.PI / 180)) - (dblHs + 0.0 / Math.Tan(dblPressureAngle * (Math.PI / 180))) / Math.Sin(dblPressureAngle * (Math.PI / 180))) ^ 2))
                    DiaOverTooth = 2 * Math.Sqrt(DiaOverTooth)

                    ' The ISO branch adds twice the scaled form clearance and applies no addendum
                    ' modification.
                    m_dblMinorDiameterMin = DiaOverTooth + (2 * (dblFormClearance * Inch / 25.4))
                End If


            ElseIf Standard = InternationalStandard.SAE Then    'SAE

                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then

                    ' SAE minima are offsets below the maximum minor diameter. Sixteen teeth
                    ' always use 0.003. Other counts are banded by the maximum major diameter:
                    ' below 2 gives 0.001, up to 3 gives 0.002, above that 0.003.
                    Select Case intNumberOfTeeth
                        Case 16
                            Return dblMinorDiameterMax - 0.003
                    End Select
                    Select Case dblMajorDiameterMax
                        Case Is < 2
                            Return dblMinorDiameterMax - 0.001
                        Case Is <= 3
                            Return dblMinorDiameterMax - 0.002
                        Case Else
                            Return dblMinorDiameterMax - 0.003
                    End Select
                End If
            End If
            Return m_dblMinorDiameterMin
        End Get
        Set(Value As Double)
            m_dblMinorDiameterMin = Value
        End Set
    End Property
    ''' <summary>
    ''' For example, module 2 and dblDINAee 0.1 give 0.4 + 0.173 = 0.573.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblDINAdf2() As Double
        Get

            Return (0.2 * dblModule()) + (1.73 * dblDINAee())
        End Get
    End Property
    ''' <summary>
    ''' Unit label for small lengths, chosen by the Units setting.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property LengthUnitsMicron() As String
        Get
            If Units() = ciUnits.Metric Then
                Return "um"
            Else
                Return "mil"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Midpoint of the two limits. Both getters run, so each read recomputes the minimum more than
    ''' once.
    ''' </summary>
    <Browsable(False)> _
Public ReadOnly Property dblMinorDiameterAvg() As Double
        Get
            Return (dblMinorDiameterMax + dblMinorDiameterMin) / 2
        End Get
    End Property
    ''' <summary>
    ''' The maximum is usually the minimum plus a tolerance, so changes to the minimum carry
    ''' through. SAE instead scales the maximum major diameter. Unclassed or unmatched cases return
    ''' the cached field.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblMinorDiameterMax() As Double
        Get

            '' Minor Diameter Max
            ''''' ANSI Diametral B92.1-1996
            '---------------------------------------------------------
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then
                    Dim MinorDiaTolerance As Double
                    ' The tolerance comes from pressure angle and fit through
                    ' GetInternalMinorDiaTolerance.
                    MinorDiaTolerance = GetInternalMinorDiaTolerance(dblDiametralPitch, dblPitchDiameter)
                    m_dblMinorDiameterMax = dblMinorDiameterMin + MinorDiaTolerance
                End If

                ''''' ANSI Module B92.2M-1980 R1989
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then

                    Dim Imperial_Icm As Double
                    '' Icm = (0.2 * mm^0.667 - 0.01 * mm^(-0.5)) * 1in / 25.4mm
                    Imperial_Icm = ((0.2 * Math.Pow(dblModule, 0.667)) - (0.01 * (Math.Pow(dblModule, -0.5)))) * Inch / 25.4  '' 1 Inch = 25.4 mm
                    m_dblMinorDiameterMax = dblMinorDiameterMin + Imperial_Icm
                End If


                ''''' DIN 5480
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                If Not (Deviation = enmTolerance_Position.No_Class) Then

                    ' A flat-root major-diameter fit uses the H7 bore tolerance and every other
                    ' root uses H11. Both are multiplied by 0.001 before being added.
                    If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                        '2 Grade fits for flat root . So Use H11 / 2 = H7 

                        Dim DiaTol As Double
                        DiaTol = Formulas.ISOBoreTolerance(dblMinorDiameterMin, "H7") * 0.001
                        m_dblMinorDiameterMax = dblMinorDiameterMin + DiaTol
                    Else
                        Dim DiaTol As Double
                        DiaTol = Formulas.ISOBoreTolerance(dblMinorDiameterMin, "H11") * 0.001
                        m_dblMinorDiameterMax = dblMinorDiameterMin + DiaTol
                    End If
                End If

                ''''' DIN 5482
            ElseIf Standard = InternationalStandard.DIN_5482 Then

                ' The H11 tolerance is looked up on the minimum major diameter rather than the
                ' minor diameter.
                m_dblMinorDiameterMax = dblMinorDiameterMin + Tolerance.dblDIN5482Tol_H11(dblMajorDiameterMin)

                ''''' JIS B1603
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Not (Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class) Then
                    Dim Imperial_Icm As Double
                    '' Icm = (0.2 * mm^0.667 - 0.01 * mm^(-0.5)) * 1in / 25.4mm
                    Imperial_Icm = ((0.2 * Math.Pow(dblModule, 0.667)) - (0.01 * (Math.Pow(dblModule, -0.5)))) * (Inch / 25.4)
                    m_dblMinorDiameterMax = dblMinorDiameterMin + Imperial_Icm
                End If


            ElseIf Standard = InternationalStandard.SAE Then    ' SAE : J512

                If Not (Tolerance_Class = enumTolerance_Class.No_Class) Then
                    ' Returns the maximum major diameter times a factor chosen by tooth count and
                    ' root/fit. A fit with no case returns the major diameter unchanged. Counts
                    ' other than 4, 6, 10 and 16 fall through to the cached field.
                    Select Case intNumberOfTeeth
                        Case 4
                            ' Four teeth have no under-load factor, so that fit returns the full
                            ' major diameter.
                            Select Case Root_and_Fit
                                Case RootAndFit.SAE_Permanent
                                    Return dblMajorDiameterMax * 0.85
                                Case RootAndFit.SAE_To_Slide_No_Load
                                    Return dblMajorDiameterMax * 0.75
                                Case Else
                                    Return dblMajorDiameterMax
                            End Select
                        Case 6
                            Select Case Root_and_Fit
                                Case RootAndFit.SAE_Permanent
                                    Return dblMajorDiameterMax * 0.9
                                Case RootAndFit.SAE_To_Slide_No_Load
                                    Return dblMajorDiameterMax * 0.85
                                Case RootAndFit.SAE_To_Slide_Under_Load
                                    Return dblMajorDiameterMax * 0.8
                                Case Else
                                    Return dblMajorDiameterMax
                            End Select
                        Case 10
                            Select Case Root_and_Fit
                                Case RootAndFit.SAE_Permanent
                                    Return dblMajorDiameterMax * 0.91
                                Case RootAndFit.SAE_To_Slide_No_Load
                                    Return dblMajorDiameterMax * 0.86
                                Case RootAndFit.SAE_To_Slide_Under_Load
                                    Return dblMajorDiameterMax * 0.81
                                Case Else
                                    Return dblMajorDiameterMax
                            End Select
                        Case 16
                            Select Case Root_and_Fit
                                Case RootAndFit.SAE_Permanent
                                    Return dblMajorDiameterMax * 0.91
                                Case RootAndFit.SAE_To_Slide_No_Load
                                    Return dblMajorDiameterMax * 0.86
                                Case RootAndFit.SAE_To_Slide_Under_Load
                                    Return dblMajorDiameterMax * 0.81
                                Case Else
                                    Return dblMajorDiameterMax
                            End Select
                    End Select
                End If

            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then 'ISO 4156-1:2021
                If Not (Tolerance_Class_ISO_4156 = enumTolerance_Class_ISO.No_Class) Then
                    Dim Imperial_Icm As Double
                    '' Icm = (0.2 * mm^0.667 - 0.01 * mm^(-0.5)) * 1in / 25.4mm
                    Imperial_Icm = ((0.2 * Math.Pow(dblModule, 0.667)) - (0.01 * (Math.Pow(dblModule, -0.5)))) * (Inch / 25.4)
                    m_dblMinorDiameterMax = dblMinorDiameterMin + Imperial_Icm
                End If

            End If
            Return m_dblMinorDiameterMax
        End Get
        Set(Value As Double)
            m_dblMinorDiameterMax = Value
            ' Also derives the addendum from this maximum, for example (2.0 − 1.8) / 2 = 0.1. The
            ' addendum getter overwrites that value for every standard whose branch recomputes it.
            dblAddendum = (dblPitchDiameter - m_dblMinorDiameterMax) / 2
        End Set
    End Property
    ''' <summary>
    ''' Chooses a tolerance helper by pressure angle (bounds 30 and 37.5) and, in the lowest band,
    ''' by intFit. An intFit outside 0–2 in that band returns 0.
    ''' </summary>
    Protected Function GetInternalMinorDiaTolerance(Pitch As Double, PitchDia As Double) As Double

        Dim MinorDiaTolerance As Double
        '----------------------------------------------------------
        Select Case dblPressureAngle
            Case Is <= 30
                Select Case intFit
                    Case 0
                        MinorDiaTolerance = GetFilletRSFitTol(Pitch)
                    Case 1
                        MinorDiaTolerance = GetInternalFlatRSFitMinorDiaTol(Pitch)
                    Case 2
                        MinorDiaTolerance = GetInternalMajorDiaFitMinorDiaTol(Pitch)
                End Select

            Case Is <= 37.5
                MinorDiaTolerance = GetFilletRSFitTol(Pitch)
            Case Else
                ' Angles above 37.5 use the 45-degree helper.
                MinorDiaTolerance = GetFilletRSFitTol45Degree(Pitch)
        End Select

        Return MinorDiaTolerance

    End Function

End Class
