' Computes an internal spline's major-diameter limits under each supported standard, then uses
' them to size go/no-go plug gages, format their tolerance strings and build CAD outline entities.
' dblMajorDiameterMin and dblMajorDiameterMax come first. For the ANSI module, DIN 5482, JIS and
' ISO branches the maximum is the minimum plus an allowance, and SAE reverses this by deriving the
' minimum from the maximum. The gage properties branch on Spline_Gages_INT and take their sizes
' from GetGageDimensionsINT. Both limit getters store results in m_dblMajorDiameterMin and
' m_dblMajorDiameterMax, so a branch that assigns nothing returns whatever was last stored there.
Imports System.ComponentModel

Partial Public Class SplineInternal
    Inherits SplineInherit

#Region "Save Dropdown Properties"

#Region "Nominal"
    ''' <summary>
    ''' For the ANSI, JIS and ISO branches the minimum is (teeth + factor) / diametral pitch, scaled
    ''' by Inch. The factor depends on the pressure-angle band and the fit. For example, ANSI
    ''' diametral with 20 teeth, pitch 10, 30° and Minor fit gives (20 + 1.8) / 10 = 2.18, times
    ''' Inch.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMajorDiameterMin As Double
        Get
            ' These factors are set only above 45.01°, where they are interpolated linearly from
            ' the pressure angle instead of taken from a fixed band.
            Dim dblToothFactorModule As Double, dblToothFactorJIS As Double

            Select Case Me.Standard
                Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                    ' With No_Class nothing is assigned. A fit value matching no Case also assigns
                    ' nothing, and in both cases the previously stored field value is returned.
                    If Me.Tolerance_Class <> SplineInternal.enumTolerance_Class.No_Class Then
                        Select Case Me.dblPressureAngle
                            ' The bands stop at 30.01, 37.51 and 45.01 rather than the nominal
                            ' angles, so a value slightly above nominal still falls in its
                            ' intended band.
                            Case Is <= 30.01
                                Select Case Me.intFit
                                    Case SplineInherit.Fits.Minor
                                        m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.8) / Me.dblDiametralPitch) * Inch

                                    Case SplineInherit.Fits.Major
                                        m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.35) / Me.dblDiametralPitch) * Inch

                                    Case SplineInherit.Fits.Close_At_Major
                                        m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.0#) / Me.dblDiametralPitch) * Inch
                                End Select

                            Case Is <= 37.51
                                m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.6) / Me.dblDiametralPitch) * Inch

                            Case Else
                                m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.4) / Me.dblDiametralPitch) * Inch
                        End Select
                        ' The addendum modification comes off the diameter twice, so a
                        ' modification of 0.01 lowers the minimum by 0.02.
                        m_dblMajorDiameterMin -= dblAddendumModification * 2
                    End If

                ' The factors here differ from the diametral branch: Major fit uses 1.5 instead of
                ' 1.35. This branch also adds a 45.01 band and an interpolated band above it.
                Case SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    If Me.Tolerance_Class <> SplineInternal.enumTolerance_Class.No_Class Then
                        Select Case Me.dblPressureAngle
                            Case Is <= 30.01
                                Select Case Me.intFit
                                    Case SplineInherit.Fits.Minor
                                        m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.8) / Me.dblDiametralPitch) * Inch

                                    Case SplineInherit.Fits.Major
                                        m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.5) / Me.dblDiametralPitch) * Inch

                                    Case SplineInherit.Fits.Close_At_Major
                                        m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.5) / Me.dblDiametralPitch) * Inch
                                End Select

                            Case Is <= 37.51
                                m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.4) / Me.dblDiametralPitch) * Inch

                            Case Is <= 45.01
                                m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.2) / Me.dblDiametralPitch) * Inch

                            Case Else
                                Select Case Me.intFit
                                    Case SplineInherit.Fits.Minor
                                        ' At 50°, Minor fit gives 1.8 - (20 / 15) * 0.4 ≈ 1.267.
                                        ' Major fit gives 1.35 - (20 / 15) * 0.175 ≈ 1.117.
                                        dblToothFactorModule = 1.8 - (Me.dblPressureAngle - 30) / 15 * 0.4

                                    Case SplineInherit.Fits.Major
                                        dblToothFactorModule = 1.35 - (Me.dblPressureAngle - 30) / 15 * 0.175

                                    Case SplineInherit.Fits.Close_At_Major
                                        dblToothFactorModule = 1
                                End Select
                                m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + dblToothFactorModule) / Me.dblDiametralPitch) * Inch
                        End Select
                        m_dblMajorDiameterMin -= dblAddendumModification * 2
                    End If

                Case SplineInherit.InternationalStandard.DIN_5480
                    ' DIN 5480 takes pitch diameter plus two dedendums. The maximum's DIN 5480
                    ' branch starts from the same sum and then adds its allowance.
                    If Me.Deviation <> SplineInternal.enmTolerance_Position.No_Class Then
                        m_dblMajorDiameterMin = Me.dblPitchDiameter + 2 * Me.dblDedendum
                    End If

                Case SplineInherit.InternationalStandard.DIN_5482
                    ' DIN 5482 returns a fixed diameter per tooth count directly, without storing
                    ' it in the field. Tooth counts not listed, including 11 and anything outside
                    ' 8 to 44, return 0, and that 0 then feeds the maximum and
                    ' dblDINReferenceDiameter.
                    Select Case Me.intNumberOfTeeth
                        Case 8
                            Return 15
                        Case 9
                            Return 17
                        Case 10
                            Return 18
                        Case 12
                            Return 20
                        Case 13
                            Return 22
                        Case 14
                            Return 25
                        Case 15
                            Return 28
                        Case 16
                            Return 30
                        Case 17
                            Return 32
                        Case 18
                            Return 35
                        Case 19
                            Return 38
                        Case 20
                            Return 40
                        Case 21
                            Return 42
                        Case 22
                            Return 45
                        Case 23
                            Return 48
                        Case 24
                            Return 50
                        Case 25
                            Return 52
                        Case 26
                            Return 55
                        Case 27
                            Return 58
                        Case 28
                            Return 60
                        Case 29
                            Return 62
                        Case 30
                            Return 65
                        Case 31
                            Return 68
                        Case 32
                            Return 70
                        Case 33
                            Return 72
                        Case 34
                            Return 75
                        Case 35
                            Return 78
                        Case 36
                            Return 80
                        Case 37
                            Return 82
                        Case 38
                            Return 85
                        Case 39
                            Return 88
                        Case 40
                            Return 90
                        Case 41
                            Return 92
                        Case 42
                            Return 95
                        Case 43
                            Return 98
                        Case 44
                            Return 100
                        Case Else
                            Return 0
                    End Select

                Case SplineInherit.InternationalStandard.JIS_B_1603
                    If Me.Tolerance_Class_JIS <> SplineInternal.enumTolerance_ClassJIS.No_Class Then
                        Select Case Me.dblPressureAngle
                            Case Is <= 30.01
                                Select Case Me.intFit
                                    Case SplineInherit.Fits.Minor
                                        m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.8) / Me.dblDiametralPitch) * Inch

                                    Case SplineInherit.Fits.Major
                                        m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.5) / Me.dblDiametralPitch) * Inch

                                    Case SplineInherit.Fits.Close_At_Major
                                        m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.5) / Me.dblDiametralPitch) * Inch
                                End Select

                            Case Is <= 37.51
                                m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.4) / Me.dblDiametralPitch) * Inch

                            Case Is <= 45.01
                                m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.2) / Me.dblDiametralPitch) * Inch

                            Case Else
                                ' The same interpolation as the module branch. Angles above 45.01
                                ' get fit-dependent factors, and Close_At_Major is pinned at 1.
                                Select Case Me.intFit
                                    Case SplineInherit.Fits.Minor
                                        dblToothFactorJIS = 1.8 - (Me.dblPressureAngle - 30) / 15 * 0.4

                                    Case SplineInherit.Fits.Major
                                        dblToothFactorJIS = 1.35 - (Me.dblPressureAngle - 30) / 15 * 0.175

                                    Case SplineInherit.Fits.Close_At_Major
                                        dblToothFactorJIS = 1
                                End Select
                                m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + dblToothFactorJIS) / Me.dblDiametralPitch) * Inch
                        End Select
                        m_dblMajorDiameterMin -= dblAddendumModification * 2
                    End If

                ' The ISO branch checks no tolerance class and applies no addendum modification. A
                ' pressure angle above 45.01 assigns nothing and leaves the stored value.
                Case SplineInherit.InternationalStandard.ISO_4156_1_2021
                    Select Case Me.dblPressureAngle
                        Case Is <= 30.01
                            Select Case Me.intFit
                                Case SplineInherit.Fits.Minor
                                    m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.8) / Me.dblDiametralPitch) * Inch

                                Case SplineInherit.Fits.Major
                                    m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.5) / Me.dblDiametralPitch) * Inch

                                Case SplineInherit.Fits.Close_At_Major
                                    m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.5) / Me.dblDiametralPitch) * Inch
                            End Select

                        Case Is <= 37.51
                            m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.4) / Me.dblDiametralPitch) * Inch

                        Case Is <= 45.01
                            m_dblMajorDiameterMin = ((Me.intNumberOfTeeth + 1.2) / Me.dblDiametralPitch) * Inch
                    End Select

                Case SplineInherit.InternationalStandard.SAE
                    ' SAE derives the minimum from the maximum. This does not recurse, because the
                    ' SAE branch of dblMajorDiameterMax returns dblDiameterNominalSAE without
                    ' reading the minimum. Sixteen teeth subtract 0.003 regardless of size.
                    ' Otherwise the raw maximum selects the step: for example 2.5 falls in the ≤ 3
                    ' band and gives 2.498.
                    If Me.Tolerance_Class <> SplineInternal.enumTolerance_Class.No_Class Then
                        Select Case Me.intNumberOfTeeth
                            Case 16
                                Return Me.dblMajorDiameterMax - 0.003
                        End Select

                        Select Case Me.dblMajorDiameterMax
                            Case Is < 2
                                Return Me.dblMajorDiameterMax - 0.001
                            Case Is <= 3
                                Return Me.dblMajorDiameterMax - 0.002
                            Case Else
                                Return Me.dblMajorDiameterMax - 0.003
                        End Select
                    End If
            End Select

            Select Case Me.Standard
                Case SplineInherit.InternationalStandard.DIN_5480
                    If Me.Deviation = SplineInternal.enmTolerance_Position.No_Class Then
                        Return m_dblMajorDiameterMin
                    End If

                Case SplineInherit.InternationalStandard.SAE

                Case Else
                    If Me.Tolerance_Class = SplineInternal.enumTolerance_Class.No_Class Then
                        Return m_dblMajorDiameterMin
                    End If
            End Select

            Return m_dblMajorDiameterMin
        End Get

        Set(value As Double)
            ' Branches that compute a value overwrite the stored one on the next read. A set value
            ' survives only where the getter assigns nothing, such as No_Class or an unmatched
            ' angle or fit.
            m_dblMajorDiameterMin = value
        End Set
    End Property
#End Region

#Region "Tolerance Adjustments"
    ''' <summary>
    ''' Uses the allowance shape of the DIN 5480 maximum, 0.2·module + 1.73·T, with T looked up from
    ''' the minimum major diameter, module and grade 9. Unlike that branch, it has no
    ''' gauge-deviation term and no rounding.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblAdf2 As Double
        Get
            Dim tst As Double
            tst = Formulas.GetDimensionalTolerance_T_mm(Me.dblMajorDiameterMin, Me.dblModule, 9)

            Return 0.2 * Me.dblModule + 1.73 * (0 + tst)
        End Get
    End Property

    ''' <summary>
    ''' The go gage uses form diameter plus the go/no-go diameter tolerance. The no-go gages weight
    ''' form diameter two to one against pitch diameter and add 0.001 Inch. For example, form 2.0
    ''' and pitch 2.3 give (4.0 + 2.3) / 3 + 0.001 = 2.101 with Inch at 1. Any other gage choice
    ''' yields 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGageMajorDiameter As Double
        Get
            Select Case Spline_Gages_INT
                Case CADCreatingGoNoGo.Go_Composite_Plug_Gage
                    Return dblFormDiameter + dblToleranceMajorMinorDiaGoNoGo
                Case CADCreatingGoNoGo.NotGo_Composite_Plug_Gage
                    Return ((2 * dblFormDiameter + dblPitchDiameter) / 3) + 0.001 * Inch
                Case CADCreatingGoNoGo.NotGo_Sector_Plug_Gage
                    Return ((2 * dblFormDiameter + dblPitchDiameter) / 3) + 0.001 * Inch
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The gage's largest minor diameter is the spline's smallest minor diameter. Half of it is the
    ''' inner radius used by both CAD entity builders.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGageMinorDiameterMax As Double
        Get
            Return dblMinorDiameterMin
        End Get
    End Property

    <Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(461),
    Description(".")>
    Public ReadOnly Property Gage_Major_Diameter As String
        Get
            ' In VB, assigning to the property name sets the value the getter returns.
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Gage_Major_Diameter = "n/a"
            Else
                Gage_Major_Diameter = Format(dblGageMajorDiameter, strDecimals & "0" & LengthUnits)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Go gages pair the K7 fundamental deviation with grade 7 tolerance, and the other gages pair
    ''' J8S with grade 8. The diameter goes to the helpers as millimetres (×25.4 / Inch), and each
    ''' result is divided by 1000 and scaled back by Inch / 25.4. The minus side is the standard
    ''' tolerance less the plus deviation, and both are narrowed to Single.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Gage_Major_Diameter_Tolerance As String
        Get
            Dim strTemp As String
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                strTemp = "N/A"
            Else
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    Dim tadd As Single = CSng(Formulas.ISO_K7_FundamentalDeviation(dblMajorDiameterMax * 25.4 / Inch) / 1000 * Inch / 25.4)
                    Dim tKmin As Single = CSng((Formulas.ISO_7_StandardTolerance(dblMajorDiameterMax * 25.4 / Inch) / 1000 * Inch / 25.4) - tadd)

                    strTemp = "+" & Format(tadd, strDecimals)
                    strTemp = strTemp & " / -" & Format(tKmin, strDecimals)
                Else
                    Dim tadd As Single = CSng(Formulas.ISO_J8S_FundamentalDeviation(dblMajorDiameterMax * 25.4 / Inch) / 1000 * Inch / 25.4)
                    Dim tKmin As Single = CSng((Formulas.ISO_8_StandardTolerance(dblMajorDiameterMax * 25.4 / Inch) / 1000 * Inch / 25.4) - tadd)

                    strTemp = "+" & Format(tadd, strDecimals)
                    strTemp = strTemp & " / -" & Format(tKmin, strDecimals)
                End If
            End If
            Return strTemp
        End Get
    End Property

    ''' <summary>
    ''' For go gages the band is offset by Z1 and spans H1, giving "+(Z1 - H1/2) / +(Z1 + H1/2)".
    ''' For example, Z1 = 0.004 and H1 = 0.002 give "+0.003 / +0.005". Other gages get a symmetric
    ''' "+/- H1/2".
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Gage_Tooth_Thickness_Tolerance As String
        Get
            Dim strTemp As String = ""
            Dim tTolZ1 As Single, tTolh1 As Single
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                strTemp = "n/a"
            Else
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    tTolZ1 = CSng(Formulas.RingAndPlugGage_Z1_Tolerances(dblMajorDiameterMax * 25.4 / Inch, dblToothThickness * 25.4 / Inch) / 1000)
                    tTolh1 = CSng(Formulas.PlugGage_H1_Tolerances(dblMajorDiameterMax * 25.4 / Inch) / 1000)

                    strTemp = "+" & Format(tTolZ1 - tTolh1 / 2, strDecimals)
                    strTemp = strTemp & " / +" & Format(tTolZ1 + tTolh1 / 2, strDecimals)
                Else
                    tTolh1 = CSng(Formulas.PlugGage_H1_Tolerances(dblMajorDiameterMax * 25.4 / Inch) / 1000)
                    strTemp = "+/- " & Format(tTolh1 / 2, strDecimals)
                End If
            End If
            Return strTemp
        End Get
    End Property

    ''' <summary>
    ''' The tolerance steps with pitch diameter in inches: up to 1.5 gives 0.0001, up to 6 gives
    ''' 0.0002, and above that 0.0003, each times Inch. It is doubled unless the root is flat with a
    ''' major-diameter fit. For example, a 2-inch pitch diameter with a fillet root gives 0.0004
    ''' Inch.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToleranceMajorMinorDiaGoNoGo As Double
        Get
            Dim tmp As Double
            Dim nodimdp = dblPitchDiameter / Inch
            Select Case nodimdp
                Case Is <= 1.5
                    tmp = 0.0001 * Inch
                Case Is <= 6
                    tmp = 0.0002 * Inch
                Case Else
                    tmp = 0.0003 * Inch
            End Select

            If Me.Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Major_Diameter_Fit Then
                Return tmp
            Else
                Return tmp * 2
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMajorDiameterAvg As Double
        Get
            ' Each read re-runs both limit getters, so the average always reflects current inputs
            ' and any field values those getters leave in place.
            Return (Me.dblMajorDiameterMax + Me.dblMajorDiameterMin) / 2
        End Get
    End Property

    <Browsable(False)>
    Public Property dblMajorDiameterMax As Double
        Get
            ' Each standard computes its own maximum. ANSI diametral sets it directly from the
            ' tooth count, DIN 5480 from pitch diameter and dedendum, and SAE from its nominal
            ' diameter. The other standards add an allowance on top of dblMajorDiameterMin.
            Select Case Me.Standard
                Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                    If Me.Tolerance_Class <> SplineInternal.enumTolerance_Class.No_Class Then
                        ' The machining and variation allowance is looked up with first argument 5
                        ' from pitch, tooth count and pressure angle. It is added to the
                        ' Minor-fit, 37.5° and 45° results.
                        Dim dblRunOut As Double = GetMachineAndVariationAllowance(5, Me.dblDiametralPitch, Me.intNumberOfTeeth, Me.dblPressureAngle)
                        Select Case Me.dblPressureAngle
                            ' Unlike the banded minimum, these Cases need the pressure angle to
                            ' equal 30, 37.5 or 45 exactly. Any other angle leaves the stored
                            ' value.
                            Case 30.0#
                                Select Case Me.intFit
                                    Case SplineInherit.Fits.Minor
                                        m_dblMajorDiameterMax = (((Me.intNumberOfTeeth + 1.9) / Me.dblDiametralPitch) * Inch) + dblRunOut

                                    Case SplineInherit.Fits.Major
                                        m_dblMajorDiameterMax = (((Me.intNumberOfTeeth + 1.35) / Me.dblDiametralPitch) * Inch) + (0.004 * Inch)

                                    Case SplineInherit.Fits.Close_At_Major
                                        Dim dia As Double
                                        ' Pitch diameter in inches gives ten-thousandths: for a
                                        ' 2-inch pitch diameter, (10 + 6) / 10000 = 0.0016, which
                                        ' is then scaled by Inch.
                                        dia = 10 + 3 * dblPitchDiameter / Inch
                                        dia /= 10000 ' convert to inch
                                        dia *= Inch
                                        m_dblMajorDiameterMax = (((Me.intNumberOfTeeth + 1) / Me.dblDiametralPitch) * Inch) + dia
                                End Select

                            Case 37.5
                                m_dblMajorDiameterMax = (((Me.intNumberOfTeeth + 1.7) / Me.dblDiametralPitch) * Inch) + dblRunOut

                            Case 45.0#
                                m_dblMajorDiameterMax = (((Me.intNumberOfTeeth + 1.5) / Me.dblDiametralPitch) * Inch) + dblRunOut
                        End Select
                        m_dblMajorDiameterMax -= dblAddendumModification * 2
                    End If

                Case SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    If Me.Tolerance_Class <> SplineInternal.enumTolerance_Class.No_Class Then
                        ' The grade-7 total tolerance is scaled by 0.001, divided by the tangent
                        ' of the pressure angle and scaled by Inch / 25.4. For example, 50 becomes
                        ' 0.05, and 0.05 / tan 30° ≈ 0.0866 before the unit scaling.
                        Dim dblMAB As Double = Me.dblTotalToleranceModule(7) * 0.001
                        m_dblMajorDiameterMax = Me.dblMajorDiameterMin + (dblMAB / Math.Tan(Me.dblPressureAngle * (Math.PI / 180)) * Inch / 25.4)
                    End If

                Case SplineInherit.InternationalStandard.DIN_5480
                    If Me.Deviation <> SplineInternal.enmTolerance_Position.No_Class Then
                        Dim Aei As Double, tst As Double, tstadj As Double
                        ' The gauge deviation uses grade 7 and the tolerance uses grade 9, both at
                        ' the DIN reference diameter. The allowance 0.2·m + 1.73·(Aei + T) is
                        ' rounded to two decimals: for example, m = 2 and Aei + T = 0.05 give
                        ' 0.4865, rounded to 0.49.
                        Aei = Formulas.GetGOGaugeDeviations_mm(Me.dblDINReferenceDiameter, Me.dblModule, 7)
                        tst = Formulas.GetDimensionalTolerance_T_mm(Me.dblDINReferenceDiameter, Me.dblModule, 9)
                        tstadj = Math.Round(0.2 * Me.dblModule + 1.73 * (Aei + tst), 2)
                        m_dblMajorDiameterMax = Me.dblPitchDiameter + 2 * Me.dblDedendum + tstadj
                    End If

                Case SplineInherit.InternationalStandard.DIN_5482
                    ' Reads the minimum twice. When the minimum is 0 for an unlisted tooth count,
                    ' the H12 tolerance is looked up at 0.
                    m_dblMajorDiameterMax = Me.dblMajorDiameterMin + Tolerance.dblDIN5482Tol_H12(Me.dblMajorDiameterMin)

                Case SplineInherit.InternationalStandard.JIS_B_1603
                    If Me.Tolerance_Class_JIS <> SplineInternal.enumTolerance_ClassJIS.No_Class Then
                        ' The same as the module branch, except the Inch / 25.4 scaling is applied
                        ' to the tolerance before dividing by the tangent.
                        Dim dblMAB As Double = Me.dblTotalToleranceModule(7) * 0.001 * (Inch / 25.4)
                        m_dblMajorDiameterMax = Me.dblMajorDiameterMin + (dblMAB / Math.Tan(Me.dblPressureAngle * (Math.PI / 180)))
                    End If

                Case SplineInherit.InternationalStandard.ISO_4156_1_2021
                    ' The ISO total tolerance is divided by the tangent and by 1000, with no Inch
                    ' scaling and no class check.
                    m_dblMajorDiameterMax = Me.dblMajorDiameterMin + Me.dblTotalToleranceISO / Math.Tan(Me.dblPressureAngle * (Math.PI / 180)) / 1000

                Case SplineInherit.InternationalStandard.SAE
                    ' SAE returns the nominal diameter without storing it, and the SAE minimum is
                    ' derived from this value.
                    Return dblDiameterNominalSAE
            End Select

            Return m_dblMajorDiameterMax
        End Get

        Set(value As Double)
            m_dblMajorDiameterMax = value
            ' Setting the maximum also rewrites m_dblDedendum as half its excess over pitch
            ' diameter: for example, 2.2 with pitch 2.0 gives 0.1.
            m_dblDedendum = (m_dblMajorDiameterMax - dblPitchDiameter) / 2
        End Set
    End Property
#End Region

#Region "DIN"
    <Browsable(False)>
    Public ReadOnly Property dblDINReferenceDiameter As Double
        Get
            Select Case Me.Standard
                Case SplineInherit.InternationalStandard.DIN_5480
                    Dim d1Int As Double

                    ' Adding 0.5 before Int rounds the positive sum to the nearest whole number.
                    ' For example, m = 2, z = 20 and x = 0 give 40 + 2.2 + 0.5 = 42.7, which
                    ' becomes 42.
                    d1Int = Int(Me.dblModule * Me.intNumberOfTeeth + 2 * -Me.dblAddModCoef * Me.dblModule + 1.1 * Me.dblModule + 0.5)
                    Dim dx As Double = Me.dblPitchDiameter + 2 * Me.dblAddendum + (2 * -Me.dblAddModCoef * Me.dblModule)

                    ' Only when the module/teeth check passes is the rounded diameter adjusted by
                    ' the increment helper, which uses dx (pitch diameter plus two addenda,
                    ' shifted by the modification).
                    If Formulas.blnDINTeethCheck(Me.dblModule, Me.intNumberOfTeeth) Then
                        d1Int = Formulas.dblDINReferenceIncrement(d1Int, Me.dblModule, dx)
                    End If
                    Return d1Int

                Case SplineInherit.InternationalStandard.DIN_5482
                    Return Me.dblMajorDiameterMin

                Case Else
                    Return 0
            End Select
        End Get
    End Property
#End Region

#Region "Deviations"
    <Browsable(False)>
    Public ReadOnly Property dblDinAei As Double
        Get
            ' Unlike the DIN 5480 maximum, which passes a fixed 7, this uses
            ' intDINTolerancePosition for the deviation lookup.
            If Me.Standard = SplineInherit.InternationalStandard.DIN_5480 Or Me.Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                Return Formulas.GetGOGaugeDeviations_mm(Me.dblDINReferenceDiameter, Me.dblModule, intDINTolerancePosition)
            Else
                Return 0
            End If
        End Get
    End Property
#End Region

#Region "Autocad"
    <Browsable(False)>
    Public ReadOnly Property colRevolveEntitiesGoNoGo() As Collection
        Get

            Dim L As Double, R As Double, r1 As Double, blank As Double, MA As Double, Berad As Double, BerimR As Double
            Dim count As Short

            ' The arguments map onto the Sub's parameters as A→L, B→r1, M→R and W→MA. The ANSI
            ' module call then overwrites only MA.
            GetGageDimensionsINT(L, r1, R, MA)
            If Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                GetGageDimensionsINT_ANSI_B92_2_mm(MA)
            End If


            ' The profile is a rectangle MA wide, centred on x = 0. It runs from the blank radius
            ' (half the gage's largest minor diameter) up to L / 2.
            Berad = MA / 2
            BerimR = L / 2
            blank = Me.dblGageMinorDiameterMax / 2

            ' Collection indexes from 1 and shifts down after each Remove. Count is read once when
            ' the loop starts, so removing index 1 that many times drains it.
            If m_colRevolveEntities IsNot Nothing Then
                For count = 1 To m_colRevolveEntities.Count
                    m_colRevolveEntities.Remove(1)
                Next
            End If

            Dim ent As New LineCI
            Dim colTemp As New Collection

            ' Each entity is added first and then fetched back by its 1-based index,
            ' colTemp.Count(), to be filled in. The four lines join end to start: left side up,
            ' top across, right side down, bottom back.
            colTemp.Add(New LineCI)
            ent = DirectCast(colTemp(colTemp.Count()), LineCI)
            ent.Xs = -Berad
            ent.Ys = blank
            ent.Xe = -Berad
            ent.Ye = BerimR
            ent.Restraint(0) = EntitiesCI.Restraints.Vertical

            ent.DimensionOrientInt(0) = EntitiesCI.DimensionOrient.Horizontal
            ent.DimensionPartner(0) = 0
            ent.DimensionName(0) = "Side1"
            ' Dimension labels sit at twice the line's x and half its y, which places them outside
            ' the profile.
            ent.DimX(0) = ent.Xe * 2
            ent.DimY(0) = ent.Ye / 2

            colTemp.Add(New LineCI)
            ent = DirectCast(colTemp(colTemp.Count()), LineCI)
            ent.Xs = -Berad
            ent.Ys = BerimR
            ent.Xe = Berad
            ent.Ye = BerimR
            ent.Restraint(0) = EntitiesCI.Restraints.Horizontal
            ent.DimensionOrientInt(0) = EntitiesCI.DimensionOrient.Vertical
            ent.DimensionPartner(0) = 0
            ent.DimensionPartner(0) = 0
            ent.DimensionName(0) = "BlankRadius"
            ent.DimX(0) = ent.Xs * 2
            ent.DimY(0) = ent.Ye / 2

            colTemp.Add(New LineCI)
            ent = DirectCast(colTemp(colTemp.Count()), LineCI)
            ent.Xs = Berad
            ent.Ys = BerimR
            ent.Xe = Berad
            ent.Ye = blank
            ent.Restraint(0) = EntitiesCI.Restraints.Vertical

            ent.DimensionOrientInt(0) = EntitiesCI.DimensionOrient.Horizontal
            ent.DimensionPartner(0) = 0
            ent.DimensionName(0) = "Side2"
            ent.DimX(0) = ent.Xe * 2
            ent.DimY(0) = ent.Ye / 2

            colTemp.Add(New LineCI)
            ent = DirectCast(colTemp(colTemp.Count()), LineCI)
            ent.Xs = Berad
            ent.Ys = blank
            ent.Xe = -Berad
            ent.Ye = blank
            ent.Restraint(0) = EntitiesCI.Restraints.Horizontal
            ent.DimensionOrientInt(0) = EntitiesCI.DimensionOrient.Vertical
            ent.DimensionPartner(0) = 0
            ent.DimensionPartner(0) = 0
            ent.DimensionName(0) = "MinorRadius"
            ent.DimX(0) = ent.Xs * 2
            ent.DimY(0) = ent.Ye / 2
            Return colTemp
        End Get
    End Property
#End Region

#Region "AutoCad"
    <Browsable(False)>
    Public ReadOnly Property colGoNoGoEntitiesRelief As Collection
        Get
            Dim colTemp As New Collection
            Dim cirTemp As New CircleCI
            ' MD_GO_nm and BD_nm are radii. MD_nm is a full diameter (maximum major plus two
            ' addenda) and is used as such in the final circle.
            Dim MD_GO_nm As Double = dblGageMinorDiameterMax / 2
            Dim BD_nm As Double = dblGageMajorDiameter / 2
            Dim MD_nm As Double = dblMajorDiameterMax + (dblAddendum * 2)
            Dim L As Double, R As Double, r1 As Double, MA As Double

            GetGageDimensionsINT(L, r1, R, MA)
            If Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                GetGageDimensionsINT_ANSI_B92_2_mm(MA)
            End If



            If Spline_Gages_INT = CADCreatingGoNoGo.NotGo_Sector_Plug_Gage Then
                Dim lnTemp As New LineCI
                Dim cse As New ArcByCSECI
                ' For example, 20 teeth and a 3-tooth sector give step 1 = 2/20·2π = 36° and step
                ' 2 = 10/20·2π = 180°. Int keeps step 2 on a whole tooth for odd counts.
                Dim step_nm_1 As Single = ((Me.intNumberOfTeethGoNoGoSector - 1) / intNumberOfTeeth) * 2 * Math.PI
                Dim step_nm_2 As Single = (Int(intNumberOfTeeth / 2) / intNumberOfTeeth) * 2 * Math.PI

                ' The sector is traced as a closed loop. It starts with a line at 0° from
                ' gage-major radius to inner radius, then an arc to step 1 + step 2. It returns to
                ' the gage-major radius, arcs back to step 2, and goes in again. It then arcs to
                ' step 1, goes out, and arcs back to 0°. Negated Y makes angles run clockwise.
                colTemp.Add(New LineCI)
                lnTemp = DirectCast(colTemp(colTemp.Count()), LineCI)
                lnTemp.Xs = BD_nm
                lnTemp.Ys = 0
                lnTemp.Xe = MD_GO_nm
                lnTemp.Ye = 0


                colTemp.Add(New ArcByCSECI)
                cse = DirectCast(colTemp(colTemp.Count()), ArcByCSECI)
                cse.Xs = MD_GO_nm
                cse.Ys = 0
                cse.Xe = MD_GO_nm * Math.Cos(step_nm_2 + step_nm_1)
                cse.Ye = -MD_GO_nm * Math.Sin(step_nm_2 + step_nm_1)
                cse.Xc = 0
                cse.Yc = 0
                cse.Direction = 1

                colTemp.Add(New LineCI)
                lnTemp = DirectCast(colTemp(colTemp.Count()), LineCI)
                lnTemp.Xs = MD_GO_nm * Math.Cos(step_nm_2 + step_nm_1)
                lnTemp.Ys = -MD_GO_nm * Math.Sin(step_nm_2 + step_nm_1)
                lnTemp.Xe = BD_nm * Math.Cos(step_nm_2 + step_nm_1)
                lnTemp.Ye = -BD_nm * Math.Sin(step_nm_2 + step_nm_1)

                colTemp.Add(New ArcByCSECI)
                cse = DirectCast(colTemp(colTemp.Count()), ArcByCSECI)
                cse.Xs = BD_nm * Math.Cos(step_nm_2 + step_nm_1)
                cse.Ys = -BD_nm * Math.Sin(step_nm_2 + step_nm_1)
                cse.Xe = BD_nm * Math.Cos(step_nm_2)
                cse.Ye = -BD_nm * Math.Sin(step_nm_2)
                cse.Xc = 0
                cse.Yc = 0
                cse.Direction = 1

                colTemp.Add(New LineCI)
                lnTemp = DirectCast(colTemp(colTemp.Count()), LineCI)
                lnTemp.Xs = BD_nm * Math.Cos(step_nm_2)
                lnTemp.Ys = -BD_nm * Math.Sin(step_nm_2)
                lnTemp.Xe = MD_GO_nm * Math.Cos(step_nm_2)
                lnTemp.Ye = -MD_GO_nm * Math.Sin(step_nm_2)

                colTemp.Add(New ArcByCSECI)
                cse = DirectCast(colTemp(colTemp.Count()), ArcByCSECI)
                cse.Xs = MD_GO_nm * Math.Cos(step_nm_2)
                cse.Ys = -MD_GO_nm * Math.Sin(step_nm_2)
                cse.Xe = MD_GO_nm * Math.Cos(step_nm_1)
                cse.Ye = -MD_GO_nm * Math.Sin(step_nm_1)
                cse.Xc = 0
                cse.Yc = 0
                cse.Direction = 1

                colTemp.Add(New LineCI)
                lnTemp = DirectCast(colTemp(colTemp.Count()), LineCI)
                lnTemp.Xs = MD_GO_nm * Math.Cos(step_nm_1)
                lnTemp.Ys = -MD_GO_nm * Math.Sin(step_nm_1)
                lnTemp.Xe = BD_nm * Math.Cos(step_nm_1)
                lnTemp.Ye = -BD_nm * Math.Sin(step_nm_1)

                colTemp.Add(New ArcByCSECI)
                cse = DirectCast(colTemp(colTemp.Count()), ArcByCSECI)
                cse.Xs = BD_nm * Math.Cos(step_nm_1)
                cse.Ys = -BD_nm * Math.Sin(step_nm_1)
                cse.Xe = BD_nm
                cse.Ye = 0
                cse.Xc = 0
                cse.Yc = 0
                cse.Direction = 1
            Else
                ' Without a sector gage the face is a full circle at the gage major diameter. Its
                ' diameter dimension and label are placed at pitch-diameter coordinates, with a
                ' concentric constraint in slot 1.
                colTemp.Add(New CircleCI)
                cirTemp = DirectCast(colTemp(colTemp.Count()), CircleCI)
                cirTemp.Xc = 0
                cirTemp.Yc = 0
                cirTemp.Zc = 0
                cirTemp.Diameter = BD_nm * 2

                cirTemp.DimensionName(0) = "MinorDiameter"
                cirTemp.DimensionOrientInt(0) = EntitiesCI.DimensionOrient.Diameter
                cirTemp.DimX(0) = Me.dblPitchDiameter
                cirTemp.DimY(0) = Me.dblPitchDiameter
                cirTemp.Construction = False
                cirTemp.DimensionOrientInt(1) = EntitiesCI.DimensionOrient.Concentric
                cirTemp.DimensionPartner(1) = 0
            End If

            ' Added in both branches: the outer circle at the maximum major diameter plus two
            ' addenda, dimensioned the same way.
            colTemp.Add(New CircleCI)
            cirTemp = DirectCast(colTemp(colTemp.Count()), CircleCI)
            cirTemp.Xc = 0
            cirTemp.Yc = 0
            cirTemp.Zc = 0
            cirTemp.Diameter = MD_nm

            cirTemp.DimensionName(0) = "Diameter"
            cirTemp.DimensionOrientInt(0) = EntitiesCI.DimensionOrient.Diameter
            cirTemp.DimX(0) = Me.dblPitchDiameter
            cirTemp.DimY(0) = Me.dblPitchDiameter
            cirTemp.Construction = False
            cirTemp.DimensionOrientInt(1) = EntitiesCI.DimensionOrient.Concentric
            cirTemp.DimensionPartner(1) = 0

            Return colTemp
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Sizes the gage from the maximum major diameter in five bands, compared against multiples of
    ''' Inch: below 1.5, up to 3, up to 5, up to 7, and above. A grows through 0, 0.75, 1, 2.75 and
    ''' 4 Inch, and B is 0.1875 Inch in every band. M and W depend only on whether the gage is the
    ''' go composite gage and whether the diameter exceeds 3. For example, 4 Inch with a no-go gage
    ''' gives A = 1, M = 1 and W = 1.375 Inch.
    ''' </summary>
    Public Sub GetGageDimensionsINT(ByRef A As Double, ByRef B As Double, ByRef M As Double, ByRef W As Double)
        Dim D1 As Double
        D1 = dblMajorDiameterMax

        If D1 < 1.5 * Inch Then
            A = 0
            B = 0.1875 * Inch

            If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                M = 1.375 * Inch
                W = 1.5 * Inch
            Else
                M = 0.875 * Inch
                W = 1.25 * Inch
            End If
        ElseIf D1 <= 3 * Inch Then
            A = 0.75 * Inch
            B = 0.1875 * Inch

            If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                M = 1.375 * Inch
                W = 1.5 * Inch
            Else
                M = 0.875 * Inch
                W = 1.25 * Inch
            End If
        ElseIf D1 <= 5 * Inch Then
            A = 1 * Inch
            B = 0.1875 * Inch

            If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                M = 1.5 * Inch
                W = 1.875 * Inch
            Else
                M = 1 * Inch
                W = 1.375 * Inch
            End If
        ElseIf D1 <= 7 * Inch Then
            A = 2.75 * Inch
            B = 0.1875 * Inch

            If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                M = 1.5 * Inch
                W = 1.875 * Inch
            Else
                M = 1 * Inch
                W = 1.375 * Inch
            End If
        Else
            A = 4 * Inch
            B = 0.1875 * Inch

            If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                M = 1.5 * Inch
                W = 1.875 * Inch
            Else
                M = 1 * Inch
                W = 1.375 * Inch
            End If
        End If
    End Sub
#End Region


End Class
