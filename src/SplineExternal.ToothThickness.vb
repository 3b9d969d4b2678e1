' Works out the external spline's four tooth-thickness limits (minimum and maximum, actual and
' effective) for each supported standard, and exposes the thickness and space-width values used to
' build the part or a go/no-go ring gage. Each limit getter recomputes its value from the current
' standard and tolerance class and writes it into its backing field; when no class is chosen, or a
' standard has no branch, the getter returns whatever was last set. The limits feed one another
' (under JIS and ANSI module both actual limits come from maximum effective), so changing one
' formula shifts the others. dblToothThickness and dblGageSpaceWidth pick one limit by gage type
' and a component option, and the gage tolerance properties turn ring-gage tolerances into text.
Imports System.Math
Imports Microsoft.VisualBasic.Conversion
Imports Microsoft.VisualBasic.Strings
Imports System.Xml.Serialization
Imports GearTrax.OrderedPropertyGrid
Imports System.ComponentModel


Partial Public Class SplineExternal
    Inherits SplineInherit

    'Local Variable Delaration

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    'Local Variables
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private m_dblMinActualToothThickness As Double
    ''' <summary>
    ''' These backing fields are overwritten by their getters whenever the active standard's branch
    ''' runs, so a value assigned through a setter survives only while no tolerance class applies or
    ''' the standard has no formula for that limit.
    ''' </summary>
    Private m_dblMaxEffectiveToothThickness As Double
    Private m_dblMinEffectiveToothThickness As Double
    Private m_dblMaxActualToothThickness As Double

    'External Fields StreamArray 
    Dim m_dblStream() As Double


    ''' <summary>
    ''' Chooses the thickness used to model the part. Without a gage, the component option selects
    ''' the actual limits; for example, a minimum of 0.3900 and a maximum of 0.3930 give an average
    ''' of 0.3915. A Go ring gage takes maximum effective, and the two NotGo gages take minimum
    ''' effective or minimum actual. An option or gage value matching no case ends with 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThickness() As Double
        Get
            Select Case Spline_Gages_EXT
                Case CADCreatingGoNoGo.NotCreatingGoNoGo
                    Select Case objOptions.Component_Creation_External_Tooth_Thickness
                        Case Options.MMCext.Use_Average_Actual_Tooth_Thickness
                            Return (dblMinActualToothThickness + dblMaxActualToothThickness) / 2
                        Case Options.MMCext.Use_Maximum_Actual_Tooth_Thickness
                            Return dblMaxActualToothThickness
                        Case Options.MMCext.Use_Minimum_Actual_Tooth_Thickness
                            Return dblMinActualToothThickness
                    End Select
                Case CADCreatingGoNoGo.Go_Composite_Ring_Gage
                    Return dblMaxEffectiveToothThickness
                Case CADCreatingGoNoGo.NotGo_Composite_Ring_Gage
                    Return dblMinEffectiveToothThickness
                Case CADCreatingGoNoGo.NotGo_Sector_Ring_Gage
                    Return dblMinActualToothThickness
            End Select
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Stored in element 1 of m_dblStream, so that array must already hold at least two elements
    ''' before this is read or set, or an index exception is thrown.
    ''' </summary>
    <Browsable(False)>
    Public Property dblToothTipRadius() As Double
        Get
            Return m_dblStream(1)
        End Get
        Set(value As Double)
            m_dblStream(1) = value
        End Set
    End Property

    ''' <summary>
    ''' Grid-facing text form of the tip radius. The getter formats with the shared decimals pattern
    ''' plus the unit suffix, and the setter parses text back to a number.
    ''' </summary>
    <Category("g Tooth Form")> _
    <Description("Tooth Tip Radius defines the radius on the tip of the tooth.")> _
    <PropertyOrder(71)> _
    Public Property Tooth_Tip_Radius As String
        Get
            Return Format(dblToothTipRadius, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblAnswer As Double
            Dim blnAnswer As Boolean
            ' ExtractLinearValue reports through blnAnswer whether the text parsed. Only a
            ' successful parse overwrites the radius, so bad input keeps the previous value.
            ExtractLinearValue(value, dblAnswer, 4, LengthUnits, blnAnswer)
            If blnAnswer = True Then
                Me.dblToothTipRadius = dblAnswer

            End If
        End Set
    End Property

    'Gets the Recomended designated base tooth thicknes(S) for DIN Splines...or ongoing changes to INvolute module method
    <Browsable(False)>
    Public ReadOnly Property dblDinBasicToothThickness() As Double
        Get


            ' For DIN 5482, the basic thickness comes from a fixed table indexed by tooth count
            ' rather than from a formula.
            If Standard = SplineInherit.InternationalStandard.DIN_5482 Then 'special din 5483
                Dim dblDin5483(36) As Double
                dblDin5483(0) = 3.09
                dblDin5483(1) = 3.321
                dblDin5483(2) = 2.975
                dblDin5483(3) = 2.282
                dblDin5483(4) = 2.513
                dblDin5483(5) = 3.148
                dblDin5483(6) = 3.098
                dblDin5483(7) = 3.127
                dblDin5483(8) = 2.867
                dblDin5483(9) = 3.53
                dblDin5483(10) = 2.985
                dblDin5483(11) = 3.042
                dblDin5483(12) = 3.1
                dblDin5483(13) = 2.933
                dblDin5483(14) = 3.28
                dblDin5483(15) = 2.933
                dblDin5483(16) = 2.875
                dblDin5483(17) = 3.164
                dblDin5483(18) = 3.741
                dblDin5483(19) = 4.03
                dblDin5483(20) = 2.797
                dblDin5483(21) = 3.317
                dblDin5483(22) = 3.259
                dblDin5483(23) = 3.201
                dblDin5483(24) = 3.144
                dblDin5483(25) = 3.663
                dblDin5483(26) = 4.183
                dblDin5483(27) = 4.125
                dblDin5483(28) = 0.734
                dblDin5483(29) = 1.167
                dblDin5483(30) = 1.6
                dblDin5483(31) = 1.456
                dblDin5483(32) = 1.311
                dblDin5483(33) = 1.744
                dblDin5483(34) = 2.177
                dblDin5483(35) = 2.033
                ' Tooth counts 8, 9 and 10 map to entries 0 to 2, and 12 through 44 map to entries
                ' 3 to 35 in order. Any other count, 11 included, returns 0.
                Select Case intNumberOfTeeth
                    Case Is = 8
                        Return dblDin5483(0)
                    Case Is = 9
                        Return dblDin5483(1)
                    Case Is = 10
                        Return dblDin5483(2)
                    Case Is = 12
                        Return dblDin5483(3)
                    Case Is = 13
                        Return dblDin5483(4)
                    Case Is = 14
                        Return dblDin5483(5)
                    Case Is = 15
                        Return dblDin5483(6)
                    Case Is = 16
                        Return dblDin5483(7)
                    Case Is = 17
                        Return dblDin5483(8)
                    Case Is = 18
                        Return dblDin5483(9)
                    Case Is = 19
                        Return dblDin5483(10)
                    Case Is = 20
                        Return dblDin5483(11)
                    Case Is = 21
                        Return dblDin5483(12)
                    Case Is = 22
                        Return dblDin5483(13)
                    Case Is = 23
                        Return dblDin5483(14)
                    Case Is = 24
                        Return dblDin5483(15)
                    Case Is = 25
                        Return dblDin5483(16)
                    Case Is = 26
                        Return dblDin5483(17)
                    Case Is = 27
                        Return dblDin5483(18)
                    Case Is = 28
                        Return dblDin5483(19)
                    Case Is = 29
                        Return dblDin5483(20)
                    Case Is = 30
                        Return dblDin5483(21)
                    Case Is = 31
                        Return dblDin5483(22)
                    Case Is = 32
                        Return dblDin5483(23)
                    Case Is = 33
                        Return dblDin5483(24)
                    Case Is = 34
                        Return dblDin5483(25)
                    Case Is = 35
                        Return dblDin5483(26)
                    Case Is = 36
                        Return dblDin5483(27)
                    Case Is = 37
                        Return dblDin5483(28)
                    Case Is = 38
                        Return dblDin5483(29)
                    Case Is = 39
                        Return dblDin5483(30)
                    Case Is = 40
                        Return dblDin5483(31)
                    Case Is = 41
                        Return dblDin5483(32)
                    Case Is = 42
                        Return dblDin5483(33)
                    Case Is = 43
                        Return dblDin5483(34)
                    Case Is = 44
                        Return dblDin5483(35)
                    Case Else
                        Return 0
                End Select
            Else
                ' Basic thickness is m·π/2 + 2·x·m·tan(α), with α in degrees. For example, m = 2,
                ' x = 0.1 and α = 30 give 3.1416 + 0.4·0.5774 = 3.3725.
                Return dblModule * PI / 2 + 2 * dblAddModCoef * dblModule * Tan(dblPressureAngle * (PI / 180))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Minimum effective thickness. Most branches build it from the actual limits, while ANSI
    ''' diametral works down from maximum effective. Because these getters call the other limit
    ''' getters, reading this one also refreshes their fields.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblMinEffectiveToothThickness() As Double
        Get
            ' DIN 5480 returns 0 straight away and leaves the stored field untouched.
            If Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                Return 0
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                ' DIN 5482 makes minimum effective equal to minimum actual, so it follows the DIN
                ' deviation logic in that getter.
                m_dblMinEffectiveToothThickness = dblMinActualToothThickness
            ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Return m_dblMinEffectiveToothThickness
                Else
                    ' JIS adds the class value from this object's default indexed property, scaled
                    ' by Inch / 25.4 into working length units, to minimum actual.
                    m_dblMinEffectiveToothThickness = dblMinActualToothThickness + Me(intClassToleranceJIS) * (Inch / 25.4)
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                If Tolerance_Class_ISO_4156 = enumTolerance_Class_ISO.No_Class Then
                    Return m_dblMinEffectiveToothThickness
                Else
                    ' ISO 4156 adds the class value from the default indexed property, divided by
                    ' 1000, to minimum actual.
                    m_dblMinEffectiveToothThickness = dblMinActualToothThickness + Me(Tolerance_Class_ISO_4156) / 1000
                End If
            Else
                ' Standards that reach here but are neither ANSI standard (SAE) get no
                ' computation and return the stored field.
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Return m_dblMinEffectiveToothThickness
                ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                    ' ANSI diametral subtracts the machining tolerance for the class from maximum
                    ' effective, so minimum effective always sits below it by exactly that amount.
                    m_dblMinEffectiveToothThickness = dblMaxEffectiveToothThickness - dblMachineToleranceANSI(intClassANSI)
                ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                    ' ANSI module takes the class value less the tooth-thickness reduction for the
                    ' pitch diameter in millimetres and fit class, then adds that difference,
                    ' scaled to length units, to minimum actual.
                    Dim dblToothReduce As Double = Me(intClassANSI) - GetToothThicknessReductionModule(dblPitchDiameter * 25.4 / Inch, intClassFitANSI)
                    m_dblMinEffectiveToothThickness = dblMinActualToothThickness + dblToothReduce * Inch / 25.4
                End If
            End If
            Return m_dblMinEffectiveToothThickness

        End Get
        Set(value As Double)
            m_dblMinEffectiveToothThickness = value

        End Set
    End Property

    ''' <summary>
    ''' Maximum effective thickness. For ANSI module and JIS it is the value the actual limits are
    ''' derived from, so it must not read those actual limits itself, or the getters would recurse.
    ''' </summary>
    <Browsable(False)> _
   Public Property dblMaxEffectiveToothThickness() As Double
        Get
            ' DIN 5480 is handled on its own path: basic DIN thickness plus dblDINAse when a
            ' deviation is chosen, otherwise the stored value.
            If Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Return m_dblMaxEffectiveToothThickness
                Else
                    m_dblMaxEffectiveToothThickness = dblDinBasicToothThickness + dblDINAse
                    Return m_dblMaxEffectiveToothThickness
                End If
            Else
                If Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                    m_dblMaxEffectiveToothThickness = dblMaxActualToothThickness
                ElseIf Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                    m_dblMaxEffectiveToothThickness = dblMaxActualToothThickness
                ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                    If Tolerance_Class_ISO_4156 = enumTolerance_Class_ISO.No_Class Then
                        Return m_dblMaxEffectiveToothThickness
                    Else
                        ' ISO 4156 adds dblISO4156esv / 1000 to the basic thickness. The maximum
                        ' actual getter uses the same sum, so both limits match under ISO.
                        m_dblMaxEffectiveToothThickness = dblBasicToothThickness + dblISO4156esv / 1000
                    End If
                ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        Return m_dblMaxEffectiveToothThickness
                    Else
                        ' JIS works in millimetres first: half the circular pitch (π/2·m) less the
                        ' reduction for the pitch diameter and fit class, then converted by Inch /
                        ' 25.4. The addendum correction is added after the conversion.
                        m_dblMaxEffectiveToothThickness = ((PI / 2) * dblModule) - GetToothThicknessReductionModule(dblPitchDiameter * 25.4 / Inch, intClassFitJIS)
                        m_dblMaxEffectiveToothThickness = m_dblMaxEffectiveToothThickness * Inch / 25.4
                        Dim dblToothRadiicorrection As Double = 2 * dblAddendumModification * Tan(dblPressureAngle * (PI / 180))
                        m_dblMaxEffectiveToothThickness += dblToothRadiicorrection
                    End If
                Else
                    If Tolerance_Class = enumTolerance_Class.No_Class Then
                        Return m_dblMaxEffectiveToothThickness
                    ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                        Dim dblBC As Double  'effective tooth thickness bottom clearance
                        ' Pressure-angle bands are chosen with small margins, so 30 degrees falls
                        ' in the first band, 37.5 in the second and 45 in the last, even with
                        ' slight floating-point excess.
                        Select Case dblPressureAngle
                            Case Is <= 30.01
#Disable Warning BC42016 'Implicit conversion from 'Double' to 'Short
                                ' Fit 2 subtracts the minimum effective clearance (converted by /
                                ' Inch) from half the circular pitch. Other fits use half the
                                ' circular pitch alone; for example, a diametral pitch of 16 with
                                ' Inch = 1 gives π/32 = 0.09817.
                                If intFit = 2 Then
                                    dblBC = Me.dblMinEffectiveClearance
#Disable Warning BC42016 'Implicit conversion from 'Double' to 'Short
                                    m_dblMaxEffectiveToothThickness = (Pi / (2 * dblDiametralPitch) - dblBC / Inch) * Inch
                                Else
#Disable Warning BC42016 'Implicit conversion from 'Double' to 'Short
                                    m_dblMaxEffectiveToothThickness = (Pi / (2 * dblDiametralPitch)) * Inch
                                End If
                            Case Is <= 37.51
                                ' The two steeper bands shift the π/2 term by ∓0.1 before dividing
                                ' by diametral pitch; for example, a pitch of 16 gives 0.09193 at
                                ' 37.5 degrees and 0.10443 at 45 degrees.
                                m_dblMaxEffectiveToothThickness = (Pi / 2 - 0.1) / dblDiametralPitch * Inch
                            Case Else
                                m_dblMaxEffectiveToothThickness = (Pi / 2 + 0.1) / dblDiametralPitch * Inch
                        End Select
                        'modified 12/14/05 for ANSI B92.1 standard

                        Dim dblToothRadiicorrection As Double = 2 * dblAddendumModification * Tan(dblPressureAngle * (PI / 180))
                        ' The addendum correction 2·(addendum modification)·tan(α) is added after
                        ' scaling by Inch, so it is taken as already being in working units.
                        m_dblMaxEffectiveToothThickness += dblToothRadiicorrection
                    ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                        Dim dblToothRadiicorrection As Double = 2 * dblAddendumModification * Tan(dblPressureAngle * (PI / 180))
                        ' Unlike the JIS branch, the correction here sits inside the millimetre
                        ' expression and is scaled by Inch / 25.4 with the other terms. For
                        ' example, m = 1, x = 0 and a reduction of 0.05 give 1.5208 / 25.4 =
                        ' 0.05987 with Inch = 1.
                        m_dblMaxEffectiveToothThickness = (PI / 2) * dblModule - GetToothThicknessReductionModule(dblPitchDiameter * 25.4 / Inch, intClassFitANSI) + dblToothRadiicorrection
                        m_dblMaxEffectiveToothThickness = m_dblMaxEffectiveToothThickness * Inch / 25.4
                    End If
                End If
            End If
            Return m_dblMaxEffectiveToothThickness
        End Get
        Set(value As Double)
            m_dblMaxEffectiveToothThickness = value

        End Set
    End Property

    ''' <summary>
    ''' Minimum actual thickness. ANSI diametral computes it independently, while ANSI module, JIS,
    ''' ISO and SAE derive it from another limit's getter. That getter therefore runs, and updates
    ''' its own field, every time this one is read.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblMinActualToothThickness() As Double
        Get
            If Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' This local hides the member of the same name, which the ISO branches read;
                    ' inside this block only the local is seen.
                    Dim dblBasicToothThickness As Double
                    Select Case dblPressureAngle
                        Case Is <= 30.01
                            Select Case intFit
                                Case 2
                                    dblBasicToothThickness = Pi / (2 * dblDiametralPitch) - dblMinEffectiveClearance / Inch
                                Case Else
                                    dblBasicToothThickness = (Pi / (2 * dblDiametralPitch))
                            End Select
                        Case Is <= 37.51
                            dblBasicToothThickness = (Pi / 2 - 0.1) / dblDiametralPitch
                        Case Else
                            dblBasicToothThickness = (Pi / 2 + 0.1) / dblDiametralPitch
                    End Select

                    ' Tooth thickness, scaled by Inch, less the total spline tolerance, rounded to
                    ' 4 decimals before the addendum correction is added. For example, a pitch of
                    ' 16, 30 degrees, a fit other than 2 and a tolerance of 0.0030 give
                    ' Round(0.09817 − 0.003, 4) = 0.0952.
                    m_dblMinActualToothThickness = Round((dblBasicToothThickness * Inch) - dblTotalSplineTolerance, 4)
                    Dim dblToothRadiicorrection As Double = 2 * dblAddendumModification * Tan(dblPressureAngle * (PI / 180))
                    m_dblMinActualToothThickness += dblToothRadiicorrection
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' The total tolerance (scaled by 0.001) less the reduction is converted by
                    ' Inch / 25.4 and taken off maximum effective.
                    Dim dblToothtoler As Double = dblTotalToleranceModule(intClassANSI)
                    Dim dblToothReduce As Double = GetToothThicknessReductionModule(dblPitchDiameter * 25.4 / Inch, intClassFitANSI)
                    m_dblMinActualToothThickness = (dblToothtoler * 0.001) - dblToothReduce
                    m_dblMinActualToothThickness = dblMaxEffectiveToothThickness - m_dblMinActualToothThickness * Inch / 25.4
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5480 Or Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                If Deviation <> enmTolerance_Position.No_Class Then
                    ' Both DIN standards use the basic DIN thickness plus dblDinAsi, but only when
                    ' a deviation is chosen.
                    m_dblMinActualToothThickness = dblDinBasicToothThickness + dblDinAsi
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                    ' JIS subtracts the class total tolerance, times 0.001 and converted to length
                    ' units, from maximum effective.
                    m_dblMinActualToothThickness = dblMaxEffectiveToothThickness - dblTotalToleranceModule(intClassToleranceJIS) * 0.001 * (Inch / 25.4)
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                ' ISO has no class check, so this always recomputes from maximum actual less
                ' dblTotalToleranceISO / 1000, even when no ISO class is selected.
                m_dblMinActualToothThickness = dblMaxActualToothThickness - dblTotalToleranceISO / 1000
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' The SAE band is 0.003 for 16 teeth or a nominal diameter of 2 or more,
                    ' otherwise 0.002. For example, 6 teeth at a nominal diameter of 1.0 give 0.25
                    ' − 0.002 = 0.248.
                    If intNumberOfTeeth = 16 Then
                        ' This reads the dblMaxActualToothThickness property, so the maximum is
                        ' recomputed first.
                        m_dblMinActualToothThickness = dblMaxActualToothThickness - 0.003
                    ElseIf dblDiameterNominalSAE >= 2 Then
                        m_dblMinActualToothThickness = dblMaxActualToothThickness - 0.003
                    Else
                        m_dblMinActualToothThickness = dblMaxActualToothThickness - 0.002
                    End If
                End If
            End If
            If Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Return m_dblMinActualToothThickness
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Return m_dblMinActualToothThickness
                ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                End If
            End If
            Return m_dblMinActualToothThickness
        End Get
        Set(value As Double)
            m_dblMinActualToothThickness = value

        End Set
    End Property

    ''' <summary>
    ''' Maximum actual thickness. Under ANSI diametral it depends on minimum actual, while under
    ''' ANSI module and JIS it depends on maximum effective.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblMaxActualToothThickness() As Double
        Get
            If Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' ANSI diametral adds a machining allowance, looked up by class, diametral
                    ' pitch, tooth count and pressure angle, to minimum actual.
                    Dim dblMachinetooler As Double = GetMachineAllowance(intClassANSI, dblDiametralPitch, intNumberOfTeeth, dblPressureAngle)
                    m_dblMaxActualToothThickness = dblMinActualToothThickness + dblMachinetooler
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' ANSI module takes the class value less the reduction, converts it to length
                    ' units, and subtracts it from maximum effective.
                    Dim Machinetooler As Double = Me(intClassANSI)
                    Dim dblToothReduce As Double = GetToothThicknessReductionModule(dblPitchDiameter * 25.4 / Inch, intClassFitANSI)
                    Dim dDiff As Double = (Machinetooler - dblToothReduce) * Inch / 25.4
                    m_dblMaxActualToothThickness = dblMaxEffectiveToothThickness - dDiff
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5480 Or Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                ' For DIN, the maximum uses dblDinAseE, while the DIN minimum uses dblDinAsi on
                ' the same basic thickness.
                If Deviation <> enmTolerance_Position.No_Class Then m_dblMaxActualToothThickness = dblDinBasicToothThickness + dblDinAseE
            ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                    ' JIS subtracts the class value from the default indexed property, scaled by
                    ' Inch / 25.4, from maximum effective.
                    m_dblMaxActualToothThickness = dblMaxEffectiveToothThickness - Me(intClassToleranceJIS) * (Inch / 25.4)
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                ' ISO has no class check here either, so this limit is always rebuilt from the
                ' basic thickness.
                m_dblMaxActualToothThickness = dblBasicToothThickness + dblISO4156esv / 1000
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' SAE scales the nominal diameter by a factor fixed for 4, 6, 10 or 16 teeth.
                    ' Any other count leaves the previous stored value in place.
                    Select Case intNumberOfTeeth
                        Case Is = 4
                            m_dblMaxActualToothThickness = dblDiameterNominalSAE * 0.241
                        Case Is = 6
                            m_dblMaxActualToothThickness = dblDiameterNominalSAE * 0.25
                        Case Is = 10
                            m_dblMaxActualToothThickness = dblDiameterNominalSAE * 0.156
                        Case Is = 16
                            m_dblMaxActualToothThickness = dblDiameterNominalSAE * 0.098
                    End Select
                End If
            End If

            Return m_dblMaxActualToothThickness
        End Get
        Set(value As Double)
            m_dblMaxActualToothThickness = value

        End Set
    End Property

    ''' <summary>
    ''' Circular pitch less the gage space width; for example, a pitch of 0.19635 and a width of
    ''' 0.0952 give 0.10115.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGageToothThickness() As Double
        Get
            Return dblCirclePitch - dblGageSpaceWidth

        End Get
    End Property

    ''' <summary>
    ''' Uses the same selection as dblToothThickness, so for a given state both return the same
    ''' number. If no case matches, Nothing is returned, which becomes 0 for a Double.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGageSpaceWidth() As Double
        Get


#Disable Warning BC42016 'Implicit conversion from 'Double' to 'Short

#Disable Warning BC42016 'Implicit conversion from 'Double' to 'Short
            Select Case Spline_Gages_EXT
                Case CADCreatingGoNoGo.NotCreatingGoNoGo
                    Select Case objOptions.Component_Creation_External_Tooth_Thickness
                        Case Options.MMCext.Use_Average_Actual_Tooth_Thickness
                            Return (dblMinActualToothThickness + dblMaxActualToothThickness) / 2
                        Case Options.MMCext.Use_Maximum_Actual_Tooth_Thickness
                            Return dblMaxActualToothThickness
                        Case Options.MMCext.Use_Minimum_Actual_Tooth_Thickness
                            Return dblMinActualToothThickness
                    End Select
                Case CADCreatingGoNoGo.Go_Composite_Ring_Gage
                    Return dblMaxEffectiveToothThickness
                    'For Go (composite) ring gages, the space width is not a tooth thickness. It is a special dimension for a difference gage.
                    'H1 is the has the same initial tolerance as a non-working ring gage plug, it has something to do with gaging

                Case CADCreatingGoNoGo.NotGo_Composite_Ring_Gage
                    Return dblMinEffectiveToothThickness
                    'For not-Go (composite) ring gages, the space width is not a tooth thickness. It is a special dimension for a difference gage.
                    'H1 is the has the same initial tolerance as a non-working ring gage plug, it has something to do with gaging

                Case CADCreatingGoNoGo.NotGo_Sector_Ring_Gage
                    Return dblMinActualToothThickness
            End Select
            ' A gage type or option with no case ends here with 0.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Shows "n/a" unless a gage is being created. The format pattern adds an extra "0" placeholder
    ''' between the shared decimals pattern and the unit suffix.
    ''' </summary>
    <CategoryAttribute("h Inspection"), _
    PropertyOrder(461), _
    Description(".")> _
    Public ReadOnly Property Gage_Space_Width() As String
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return "n/a"
            Else
                Return Format(dblGageSpaceWidth, strDecimals & "0" & LengthUnits)
            End If

        End Get
    End Property

    ''' <summary>
    ''' Only the Go composite ring gage gets a Z value: the Z1 table lookup by minor diameter and
    ''' actual space width, both in millimetres, divided by 1000. Every other case gives 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGageSpaceWidthZ() As Double
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return 0

            ElseIf Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then

                Return RingAndPlugGage_Z1_Tolerances(dblMinorDiameter * 25.4 / Inch, dblSpaceWidthActual * 25.4 / Inch) / 1000
                'For Go (composite) ring gages, the space width is not a tooth thickness.  It is 
                'a special dimension for a difference gage.

            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' The H1 lookup depends only on the minor diameter in millimetres, divided by 1000, and
    ''' applies to every gage type except the no-gage case.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGageSpaceWidthH1() As Double
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return 0
            Else
                Return RingGage_H1_Tolerances(dblMinorDiameter * 25.4 / Inch) / 1000
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds the tolerance text from the same table lookups, rounded to Single before formatting.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Gage_Space_Width_Tolerance() As String
        Get
            Dim strSpaceWidthTolerance As String = ""
            Dim sngZTolerance As Single
            Dim sngH1Tolerance As Single

            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                strSpaceWidthTolerance = "n/a"

            ElseIf Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then

                sngZTolerance = CSng(RingAndPlugGage_Z1_Tolerances(dblMinorDiameter * 25.4 / Inch, dblSpaceWidthBasic * 25.4 / Inch) / 1000)
                sngH1Tolerance = CSng(RingGage_H1_Tolerances(dblMinorDiameter * 25.4 / Inch) / 1000)

                ' For the Go gage the band is centred at −Z with a total width of H1. For example,
                ' Z = 0.010 and H1 = 0.004 give "-0.008 / -0.012". Note that Z here is looked up
                ' with the basic space width.
                strSpaceWidthTolerance = Format(-sngZTolerance + sngH1Tolerance / 2, strDecimals) & ""
                strSpaceWidthTolerance = strSpaceWidthTolerance & " / " & Format(-sngZTolerance - sngH1Tolerance / 2, strDecimals)
                'For Go (composite) ring gages, the space width is not a tooth thickness.  It is 
                'a special dimension for a difference gage.
                'H1 is the has the same initial tolerance as a non-working ring gage plug, it has something to
                'do with gaging

            Else
                sngH1Tolerance = CSng(RingGage_H1_Tolerances(dblMinorDiameter * 25.4 / Inch) / 1000)
                ' Other gage types get a symmetric band of half H1; for example, H1 = 0.004 shows
                ' "+/- 0.002".
                strSpaceWidthTolerance = "+/- " & Format((sngH1Tolerance / 2), strDecimals)
                'For NoGo (composite) ring gages, the space width is not a tooth thickness.  It is 
                'a special dimension for a difference gage.
                'H1 is the has the same initial tolerance as a non-working ring gage plug, it has something to
                'do with gaging
            End If
            Return strSpaceWidthTolerance
        End Get
    End Property

    ''' <summary>
    ''' DIN reference diameter. DIN 5482 reads a stored designation value, and any other standard
    ''' returns Nothing, which becomes 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINReferenceDiameter() As Double
        'changed 1232018 with other changes for involute external components
        Get
            If Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                ' Int floors the sum, and the added 0.5 makes it round to nearest. For example, m
                ' = 2, z = 24 and x = 0 give 48 + 2.2 + 0.5 = 50.7, which floors to 50.
                Dim dblReferDia As Double = [Int](dblModule * intNumberOfTeeth + 2 * dblAddModCoef * dblModule + 1.1 * dblModule + 0.5)
                ' Only when blnDINTeethCheck passes is the diameter nudged by 0.001, raised to at
                ' least the maximum major diameter, and then passed through
                ' dblDINReferenceIncrement.
                If blnDINTeethCheck(dblModule, intNumberOfTeeth) Then
                    dblReferDia += 0.001
                    If dblReferDia < dblMajorDiameterMax Then dblReferDia = dblMajorDiameterMax
                    dblReferDia = dblDINReferenceIncrement(dblReferDia, dblModule, dblMajorDiameterMax)
                End If
                Return dblReferDia
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                Return dblDIN_5482_Designation1
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Half the face width; for example, a face of 1.0 places the mid plane at 0.5.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMidPlane() As Double
        Get
            Return dblFaceWidth / 2
        End Get
    End Property

End Class
