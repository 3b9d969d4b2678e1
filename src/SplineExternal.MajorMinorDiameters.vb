' Derives the minimum, maximum and average major and minor diameters of an external spline, plus a
' dedendum coefficient, a go/no-go tolerance and two DIN 5482 lookups. Each getter branches on
' Standard first, then on pressure angle, fit, tooth count, tolerance class or manufacturing
' method. Most min getters subtract a standard-specific tolerance from the matching max getter, so
' each read of a min re-runs the max calculation first. Computed values are written into backing
' fields that the setters also write. When a standard's class is No_Class the getter skips the
' calculation and returns whatever the field last held, while the SAE and DIN 5482 table branches
' return directly without touching the field.
Imports System.Math
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid
Imports GearTrax.SplineExternal

Partial Public Class SplineExternal
    Inherits SplineInherit

    ''' <summary>
    ''' Read in this file only by the DIN 5480 branch of dblDedendumCoef; a method that matches none
    ''' of its cases leaves that coefficient at 0.
    ''' </summary>
    Private m_strManufacturingMethod As ManufacturingMethod
    ''' <summary>
    ''' Backing fields for the min/max diameters. A getter branch that stores a result overwrites
    ''' the field on every read, so a value put in through a setter survives only while the getter
    ''' skips storing (No_Class, an unlisted standard, or a branch that returns directly).
    ''' </summary>
    Private m_dblMajorDiameterMin As Double
    Private m_dblMajorDiameterMax As Double
    Private m_dblMinorDiameterMinExternal As Double

#Region "Major Diameter"

    ''' <summary>
    ''' Picks the diameter used for component creation from the global option: the average of min
    ''' and max, the max, or the min. Example: min 1.000 and max 1.020 give 1.010 under the average
    ''' option. An option value outside these three cases reaches Return Nothing, which for a Double
    ''' yields 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMajorDiameter As Double
        Get
            Select Case Default1.objOptions.Component_Creation_Major_Diameter_Ext
                Case Options.MMCmajorDia.Use_Average_Major_Diameter
                    Return (dblMajorDiameterMin + dblMajorDiameterMax) / 2
                Case Options.MMCmajorDia.Use_Maximum_Major_Diameter
                    Return dblMajorDiameterMax
                Case Options.MMCmajorDia.Use_Minimum_Major_Diameter
                    Return dblMajorDiameterMin
            End Select
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Gage major diameter is the max major diameter plus dblFilletRadius; for example 1.500 +
    ''' 0.010 gives 1.510.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblMajorDiameterGoNoGo As Double
        Get
            Return dblMajorDiameterMax + dblFilletRadius
        End Get
    End Property

    ''' <summary>
    ''' Shows n/a when no go/no-go gage is being created. Otherwise it formats
    ''' dblMajorDiameterGoNoGo with a pattern joined from strDecimals, a literal "0" and
    ''' LengthUnits.
    ''' </summary>
    <Category("h Inspection"), PropertyOrder(461)>
    <Description(".")>
    Public ReadOnly Property Gage_Major_Diameter As String
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return "n/a"
            Else
                Return Format(dblMajorDiameterGoNoGo, strDecimals & "0" & LengthUnits)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same n/a rule as Gage_Major_Diameter, but returns the Diameter_True_Involute_Form
    ''' text unchanged instead of formatting a number.
    ''' </summary>
    <Category("h Inspection"), PropertyOrder(461)>
    <Description(".")>
    Public ReadOnly Property Gage_Minor_Diameter As String
        Get
            If Spline_Gages_EXT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Return "n/a"
            Else
                Return Diameter_True_Involute_Form
            End If
        End Get
    End Property

    ''' <summary>
    ''' Difference of the dedendum and addendum coefficients; for example, a dedendum coefficient of
    ''' 0.9 with an addendum coefficient of 0.5 gives 0.4.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblClearanceCoef As Double
        Get
            Return dblDedendumCoef - dblAddendumCoef
        End Get
    End Property

    ''' <summary>
    ''' Dedendum coefficient chosen from fixed values by standard, then by pressure-angle band, then
    ''' by fit or manufacturing method. The bands run up to 30.01 for 30°, up to 37.51 for 37.5°,
    ''' and anything higher counts as 45°, so 30.005 still lands in the 30° band. An unlisted
    ''' standard, a fit outside 0–2 at 30°, or an unmatched DIN 5480 method falls through to 0.
    ''' </summary>
    <Browsable(False)>
    Public Property dblDedendumCoef As Double
        Get
            Dim dblReturnValue As Double
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                Select Case dblPressureAngle
                    Case Is <= 30.01   ' 30 DEGREES
                        Select Case intFit
                            Case 2
                                dblReturnValue = 0.675
                            Case 1
                                dblReturnValue = 0.675
                            Case 0
                                ' For ANSI B92.1 fit 0 at 30°, the coefficient depends on
                                ' diametral pitch: pitch 12 gives 0.9, and pitch 14 or finer gives
                                ' 1.
                                If dblDiametralPitch < 14 Then
                                    dblReturnValue = 0.9
                                Else
                                    dblReturnValue = 1
                                End If
                        End Select
                    Case Is <= 37.51 ' 37.5 Degrees
                        dblReturnValue = 0.65
                    Case Else ' 45 Degrees
                        dblReturnValue = 0.5
                End Select
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                Select Case dblPressureAngle
                    Case Is <= 30.01   ' 30 DEGREES
                        Select Case intFit
                            Case 0
                                dblReturnValue = 0.9
                            Case 1, 2
                                dblReturnValue = 0.75
                        End Select
                    Case Is <= 37.51 ' 37.5 Degrees
                        dblReturnValue = 0.7
                    Case Else ' 45 Degrees
                        dblReturnValue = 0.6
                End Select
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' DIN 5480 ignores pressure angle and fit; the coefficient comes only from
                ' m_strManufacturingMethod.
                Select Case m_strManufacturingMethod
                    Case ManufacturingMethod.Broaching
                        dblReturnValue = 0.55
                    Case ManufacturingMethod.Hobbing
                        dblReturnValue = 0.6
                    Case ManufacturingMethod.Shaping
                        dblReturnValue = 0.65
                    Case ManufacturingMethod.Cold_Rolling
                        dblReturnValue = 0.84
                End Select
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                Select Case dblPressureAngle
                    Case Is <= 30.01   ' 30 DEGREES
                        Select Case intFit
                            Case 0
                                dblReturnValue = 0.9
                            Case 1
                                dblReturnValue = 0.75
                            Case 2
                                dblReturnValue = 0.75
                        End Select
                    Case Is <= 37.51 ' 37.5 Degrees
                        dblReturnValue = 0.7
                    Case Else ' 45 Degrees
                        dblReturnValue = 0.6
                End Select
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                Select Case dblPressureAngle
                    Case Is <= 30.01   ' 30 DEGREES
                        Select Case intFit
                            Case 0
                                dblReturnValue = 0.9
                            Case 1
                                dblReturnValue = 0.75
                            Case 2
                                dblReturnValue = 0.75
                        End Select
                    Case Is <= 37.51 ' 37.5 Degrees
                        dblReturnValue = 0.7
                    Case Else ' 45 Degrees
                        dblReturnValue = 0.6
                End Select
            End If
            Return dblReturnValue
        End Get
        Set(value As Double)

        End Set
    End Property

    ''' <summary>
    ''' Go/no-go diameter tolerance that applies only to ANSI B92.1; every other standard yields 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblANSIB92_1TolDiametersGoNoGo As Double
        Get
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' Dividing by Inch expresses the min major diameter in inches before it is
                ' compared with 6. For example, 4 in gives 0.0005 and 8 in gives 0.001.
                Select Case dblMajorDiameterMin / Inch
                    Case Is <= 6
                        Return 0.0005
                    Case Else
                        Return 0.001
                End Select
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' DIN 5482 lookup by tooth count into a fixed table, for example 20 teeth gives 40. 11 teeth
    ''' has no entry, so it returns 0, as do counts outside 8–44 and every other standard.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDIN_5482_Designation1 As Double
        Get
            If Standard = InternationalStandard.DIN_5482 Then
                Select Case intNumberOfTeeth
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
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Companion DIN 5482 table with the same key and the same gaps: 11 teeth, counts outside 8–44
    ''' and other standards all give 0. For example, 20 teeth gives 36.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDIN_5482_Designation2 As Double
        Get
            If Standard = InternationalStandard.DIN_5482 Then
                Select Case intNumberOfTeeth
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
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Minimum major diameter, computed by subtracting a standard-specific tolerance from
    ''' dblMajorDiameterMax. Because it reads that getter, the max is recomputed on every call. A
    ''' No_Class tolerance class skips the update and returns the stored field; the DIN 5482 and ISO
    ''' 4156 branches have no such check.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMajorDiameterMin As Double
        Get
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    ' For ANSI B92.1 the tolerance depth comes from GetExternalMajorDiaTolerance,
                    ' which is given the pitch diameter converted to inches.
                    Dim dblInterferenceDepth As Double = GetExternalMajorDiaTolerance(Me.dblDiametralPitch, dblPitchDiameter / Inch)
                    m_dblMajorDiameterMin = dblMajorDiameterMax - dblInterferenceDepth
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    ' Tolerance in mm is 0.2·m^0.667 − 0.01·m^−0.5, scaled by Inch / 25.4. For
                    ' module 2 this is 0.2·1.588 − 0.01·0.707, about 0.3105 mm.
                    m_dblMajorDiameterMin = dblMajorDiameterMax - (0.2 * pow(dblModule, 0.667) - 0.01 * pow(dblModule, -0.5)) * Inch / 25.4
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                Else
                    ' This branch does not subtract from the max. It rebuilds the min from pitch
                    ' diameter plus two addenda, then adds an ISO shaft tolerance scaled by 0.001,
                    ' looked up against the max major diameter. The tolerance grade is h6 for
                    ' flat-root major-diameter fit and h11 otherwise.
                    Dim dblToleranceHActual As Double
                    If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                        dblToleranceHActual = Formulas.ISOShaftTolerance(dblMajorDiameterMax, "h6") 'added for Avg Feb 3, 2007
                    Else
                        dblToleranceHActual = Formulas.ISOShaftTolerance(dblMajorDiameterMax, "h11") 'added for Avg Feb 3, 2007
                    End If
                    m_dblMajorDiameterMin = dblPitchDiameter + 2 * dblAddendum + dblToleranceHActual * 0.001
                End If
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' DIN 5482 always subtracts the H11 tolerance of the table max. For a tooth count
                ' outside the table the max is 0, and the tolerance is looked up at 0.
                m_dblMajorDiameterMin = dblMajorDiameterMax - Tolerance.dblDIN5482Tol_H11(dblMajorDiameterMax)
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                Else
                    ' JIS uses the total module tolerance for the current JIS class, scaled by
                    ' 0.001 and then by Inch / 25.4.
                    m_dblMajorDiameterMin = dblMajorDiameterMax - dblTotalToleranceModule(intClassToleranceJIS) * 0.001 * Inch / 25.4 'added for Avg Feb 3, 2007
                End If
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' ISO 4156 reuses the B92.2M formula without a class check, so this branch always
                ' overwrites the field.
                m_dblMajorDiameterMin = dblMajorDiameterMax - (0.2 * pow(dblModule, 0.667) - 0.01 * pow(dblModule, -0.5)) * Inch / 25.4
            ElseIf Standard = InternationalStandard.SAE Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    ' SAE returns without storing. With 16 teeth it subtracts 0.003; otherwise the
                    ' max picks the step, e.g. 1.5 gives −0.001, 3.0 gives −0.002 (the ≤ 3 band)
                    ' and 3.5 gives −0.003.
                    Select Case intNumberOfTeeth
                        Case 16
                            Return dblMajorDiameterMax - 0.003
                        Case Else
                            Select Case dblMajorDiameterMax
                                Case Is < 2
                                    Return dblMajorDiameterMax - 0.001
                                Case Is <= 3
                                    Return dblMajorDiameterMax - 0.002
                                Case Else
                                    Return dblMajorDiameterMax - 0.003
                            End Select
                    End Select
                End If
            End If
            Return m_dblMajorDiameterMin
        End Get
        Set(value As Double)
            m_dblMajorDiameterMin = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses the ANSI B92.1 major-diameter tolerance by pressure angle and fit. The bands end at
    ''' exactly 30 and 37.5, so 30 takes the first band and 30.005 takes the second. Fit 0 and the
    ''' 37.5° band share GetFilletRSFitTol, and only major-diameter fit (2) also uses the pitch
    ''' diameter. A fit outside 0–2 at 30° or less returns 0.
    ''' </summary>
    Protected Function GetExternalMajorDiaTolerance(Pitch As Double, PitchDia As Double) As Double
        Dim dblReturnValue As Double
        Select Case dblPressureAngle
            Case Is <= 30
                Select Case intFit
                    Case 0 ' Fillet Root side fit (R-S) 
                        'kludge
                        dblReturnValue = GetFilletRSFitTol(Pitch)
                    Case 1 ' Flat root side fit (R-S)
                        dblReturnValue = GetExternalFlatRSFitMajorDiaTol(Pitch)
                    Case 2 ' Major Dia fit
                        dblReturnValue = GetExternalMajorDiaFitMajorDiaTol(Pitch, PitchDia)
                End Select
            Case Is <= 37.5
                dblReturnValue = GetFilletRSFitTol(Pitch)
            Case Else
                dblReturnValue = GetFilletRSFitTol45Degree(Pitch)
        End Select

        Return dblReturnValue
    End Function

    ''' <summary>
    ''' Midpoint of the two major-diameter getters. Each read re-runs both calculations, and the min
    ''' getter runs the max calculation once more.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMajorDiameterAvg As Double
        Get
            Return (dblMajorDiameterMax + dblMajorDiameterMin) / 2
        End Get
    End Property

    ''' <summary>
    ''' Maximum major diameter per standard. ANSI B92.1 and DIN 5480 use pitch diameter plus two
    ''' addenda. The module standards (B92.2M, JIS, ISO 4156) work in mm from module × (teeth + 1, +
    ''' 0.9 or + 0.8, chosen by pressure-angle band) and then scale by Inch / 25.4. DIN 5482 and SAE
    ''' return without touching the field, and a No_Class check leaves the stored field as the
    ''' result.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMajorDiameterMax As Double
        Get
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    m_dblMajorDiameterMax = dblPitchDiameter + 2 * dblAddendum
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then  ' B92_2M-1980
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    Dim dblMajDiaInch As Double

                    Select Case dblPressureAngle
                        Case Is <= 30.01 ' 30 Degrees
                            'Increased the Addendum due to MAX MMC condition (03/08/2008)
                            dblMajDiaInch = dblModule * (intNumberOfTeeth + 1)
                        Case Is <= 37.51 ' 37.5 Degrees
                            'Increased the Addendum due to MAX MMC condition (03/08/2008)
                            dblMajDiaInch = dblModule * (intNumberOfTeeth + 0.9)
                        Case Else ' 45 Degrees
                            'Increased the Addendum due to MAX MMC condition (03/08/2008)
                            dblMajDiaInch = dblModule * (intNumberOfTeeth + 0.8)
                    End Select
                    ' B92.2M adds twice the addendum modification after scaling, so here the
                    ' modification is taken in the class's length unit. Example: module 2, 20
                    ' teeth at 30° gives 2 × 21 = 42 mm before scaling.
                    m_dblMajorDiameterMax = dblMajDiaInch * Inch / 25.4 + dblAddendumModification * 2
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                Else
                    m_dblMajorDiameterMax = dblPitchDiameter + 2 * dblAddendum
                End If
            ElseIf Standard = InternationalStandard.DIN_5482 Then 'Table 2 DIN 5482-1
                ' Max major diameter by tooth count, returned without storing. 11 teeth and counts
                ' outside 8–44 give 0.
                Select Case intNumberOfTeeth
                    Case 8
                        Return 14.5
                    Case 9
                        Return 16.5
                    Case 10
                        Return 17.5
                    Case 12
                        Return 19.5
                    Case 13
                        Return 21.5
                    Case 14
                        Return 24.5
                    Case 15
                        Return 27.5
                    Case 16
                        Return 29.5
                    Case 17
                        Return 31.5
                    Case 18
                        Return 34.5
                    Case 19
                        Return 37.5
                    Case 20
                        Return 39.5
                    Case 21
                        Return 41.5
                    Case 22
                        Return 44.5
                    Case 23
                        Return 47.5
                    Case 24
                        Return 49.5
                    Case 25
                        Return 51.5
                    Case 26
                        Return 54.5
                    Case 27
                        Return 57.5
                    Case 28
                        Return 59.5
                    Case 29
                        Return 61.5
                    Case 30
                        Return 64.3
                    Case 31
                        Return 67.3
                    Case 32
                        Return 69.3
                    Case 33
                        Return 71.3
                    Case 34
                        Return 74.3
                    Case 35
                        Return 77.3
                    Case 36
                        Return 79.3
                    Case 37
                        Return 81.3
                    Case 38
                        Return 84.3
                    Case 39
                        Return 87.3
                    Case 40
                        Return 89.3
                    Case 41
                        Return 91.3
                    Case 42
                        Return 94.3
                    Case 43
                        Return 97.3
                    Case 44
                        Return 99.3
                    Case Else
                        Return 0
                End Select
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                Else
                    Dim dblMajDiaInch As Double

                    ' JIS Root-sided fit (R-S)
                    Select Case dblPressureAngle
                        Case Is <= 30.01 ' 30 Degrees
                            'Increased the Addendum due to MAX MMC condition (03/08/2008)
                            dblMajDiaInch = dblModule * (intNumberOfTeeth + 1)
                        Case Is <= 37.51 ' 37.5 Degrees
                            'Increased the Addendum due to MAX MMC condition (03/08/2008)
                            dblMajDiaInch = dblModule * (intNumberOfTeeth + 0.9)
                        Case Else ' 45 Degrees
                            'Increased the Addendum due to MAX MMC condition (03/08/2008)
                            dblMajDiaInch = dblModule * (intNumberOfTeeth + 0.8)
                    End Select
                    ' JIS adds twice the addendum modification before the Inch / 25.4 scaling, so
                    ' this branch treats the modification as mm, unlike the B92.2M branch.
                    dblMajDiaInch = dblMajDiaInch + dblAddendumModification * 2
                    m_dblMajorDiameterMax = dblMajDiaInch * Inch / 25.4
                End If
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' The ISO 4156 branch checks Tolerance_Class_JIS, so it updates the field only
                ' when that JIS class is not No_Class.
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                Else
                    Dim dblMajDiaInch As Double

                    Select Case dblPressureAngle
                        Case Is <= 30.01 ' 30 Degrees
                            'Increased the Addendum due to MAX MMC condition (03/08/2008)
                            dblMajDiaInch = dblModule * (intNumberOfTeeth + 1)
                        Case Is <= 37.51 ' 37.5 Degrees
                            'Increased the Addendum due to MAX MMC condition (03/08/2008)
                            dblMajDiaInch = dblModule * (intNumberOfTeeth + 0.9)
                        Case Else ' 45 Degrees
                            'Increased the Addendum due to MAX MMC condition (03/08/2008)
                            dblMajDiaInch = dblModule * (intNumberOfTeeth + 0.8)
                    End Select

                    ' Converted with Inch / 25.4, without the addendum
                    ' modification used in the B92.2M and JIS branches.
                    m_dblMajorDiameterMax = dblMajDiaInch * Inch / 25.4
                End If
            ElseIf Standard = InternationalStandard.SAE Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    ' SAE returns the nominal SAE diameter directly and leaves the field
                    ' unchanged.
                    Return dblDiameterNominalSAE
                End If

            End If
            Return m_dblMajorDiameterMax
        End Get
        Set(Value As Double)
            m_dblMajorDiameterMax = Value
        End Set
    End Property

#End Region

#Region "Minor Diameter"

    ''' <summary>
    ''' Minimum minor diameter, computed as dblMinorDiameterMax minus a standard-specific allowance,
    ''' re-reading the max getter each time. No_Class skips the update and returns the stored field;
    ''' the ISO 4156 branch has no class check.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMinorDiameterMin As Double
        Get
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    ' ANSI B92.1 subtracts the machining and variation allowance for class 5 at
                    ' the current diametral pitch, tooth count and pressure angle.
                    Dim dblMVA As Double = GetMachineAndVariationAllowance(5, dblDiametralPitch, intNumberOfTeeth, dblPressureAngle) '3.4 Class 5 (page 12)
                    m_dblMinorDiameterMinExternal = dblMinorDiameterMax - dblMVA
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    ' B92.2M takes entry 7 of the total-tolerance table and scales it by 0.001 and
                    ' Inch / 25.4. It then becomes a diameter change by dividing by the tangent of
                    ' the pressure angle, converted to radians. At 30° the tangent is about 0.577,
                    ' so the allowance grows about 1.73 times.
                    Dim dblTMA As Double = dblTotalToleranceModule(7) * 0.001 * Inch / 25.4  '4.2b Class 5
                    m_dblMinorDiameterMinExternal = dblMinorDiameterMax - dblTMA / Tan(dblPressureAngle * (PI / 180))
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                Else
                    ' Shaft allowance built from the reference diameter, tolerance class 11 and
                    ' the go-gauge deviation at position 0, then rounded to 0.01 mm. Example:
                    ' module 2, go deviation −0.03 and T 0.05 give 0.4 + 1.73 × 0.08 = 0.5384,
                    ' rounded to 0.54.
                    Dim ShaftMaxDia As Double = dblDINReferenceDiameter
                    Dim ShaftTolClass As Integer = 11

                    Dim dblGoGauge As Double = Formulas.GetGOGaugeDeviations_mm(ShaftMaxDia, dblModule, 0) 'ws: 0deviation, hu: 1deviation
                    Dim dblTshaft As Double = Formulas.GetDimensionalTolerance_T_mm(ShaftMaxDia, dblModule, ShaftTolClass)

                    Dim dblShaftActual As Double = Round(0.2 * dblModule + 1.73 * (-dblGoGauge + dblTshaft), 2)
                    m_dblMinorDiameterMinExternal = dblMinorDiameterMax - dblShaftActual
                End If
            ElseIf Standard = InternationalStandard.DIN_5482 Then 'Table 2 DIN 5482-1
                ' Min minor diameter by tooth count, returned without storing. 11 teeth and counts
                ' outside 8–44 give 0.
                Select Case intNumberOfTeeth
                    Case 8
                        Return 11.5
                    Case 9
                        Return 13.5
                    Case 10
                        Return 14.5
                    Case 12
                        Return 16.5
                    Case 13
                        Return 18.5
                    Case 14
                        Return 21.2
                    Case 15
                        Return 24.5
                    Case 16
                        Return 26.3
                    Case 17
                        Return 27.6
                    Case 18
                        Return 30.5
                    Case 19
                        Return 33.5
                    Case 20
                        Return 35.5
                    Case 21
                        Return 37.5
                    Case 22
                        Return 40.6
                    Case 23
                        Return 43.2
                    Case 24
                        Return 44.6
                    Case 25
                        Return 46.5
                    Case 26
                        Return 49.0
                    Case 27
                        Return 52.0
                    Case 28
                        Return 54.5
                    Case 29
                        Return 56.5
                    Case 30
                        Return 59.5
                    Case 31
                        Return 61.5
                    Case 32
                        Return 63.5
                    Case 33
                        Return 65.5
                    Case 34
                        Return 68.5
                    Case 35
                        Return 71.5
                    Case 36
                        Return 73.5
                    Case 37
                        Return 75.5
                    Case 38
                        Return 78.5
                    Case 39
                        Return 81.5
                    Case 40
                        Return 83.5
                    Case 41
                        Return 85.5
                    Case 42
                        Return 88.5
                    Case 43
                        Return 91.5
                    Case 44
                        Return 93.5
                    Case Else
                        Return 0
                End Select
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                Else
                    ' JIS scales the class total tolerance by Inch / 25.4, then on the next line
                    ' by 0.001, and divides by the tangent of the pressure angle, as the B92.2M
                    ' branch does.
                    Dim dblTMA As Double = dblTotalToleranceJIS(intClassToleranceJIS) * Inch / 25.4
                    m_dblMinorDiameterMinExternal = dblMinorDiameterMax - dblTMA * 0.001 / Tan(dblPressureAngle * (PI / 180)) 'added for Avg Feb 3, 2007
                End If
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' ISO 4156 forms T = 40·id + 160·iE, turns it into a diameter change through the
                ' tangent of the pressure angle and divides by 1000. For example, T = 50 at 30°
                ' gives 50 / 0.577 / 1000, about 0.0866. No Inch / 25.4 scaling is applied.
                Dim dblT As Double = 40 * dblISOid + 160 * dblISOiE
                m_dblMinorDiameterMinExternal = dblMinorDiameterMax - dblT / Tan(dblPressureAngle * (PI / 180)) / 1000
            ElseIf Standard = InternationalStandard.SAE Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    ' The SAE steps mirror the major-diameter min: the band is chosen from the max
                    ' major diameter, but the step is subtracted from the max minor diameter. The
                    ' result is returned without storing.
                    Select Case intNumberOfTeeth
                        Case 16
                            Return dblMinorDiameterMax - 0.003
                        Case Else
                            Select Case dblMajorDiameterMax
                                Case Is < 2
                                    Return dblMinorDiameterMax - 0.001
                                Case Is <= 3
                                    Return dblMinorDiameterMax - 0.002
                                Case Else
                                    Return dblMinorDiameterMax - 0.003
                            End Select
                    End Select
                End If
            End If
            Return m_dblMinorDiameterMinExternal
        End Get
        Set(value As Double)
            m_dblMinorDiameterMinExternal = value
        End Set
    End Property

    ''' <summary>
    ''' Root-sum-square of the index, profile and lead variations for the JIS class, scaled by 0.6.
    ''' For example, 3, 4 and 0 give 0.6 × 5 = 3.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblVariationAllowanceJIS As Double
        Get
            Return 0.6 * Sqrt(pow(GetTotalIndexVariationModule(intClassToleranceJIS), 2) + pow(GetTotalProfileVariationModule(intClassToleranceJIS), 2) +
                              pow(GetLeadVariationModule(intClassToleranceJIS), 2)) 'added for Avg Feb 3, 2007
        End Get
    End Property

    ''' <summary>
    ''' Three cases. Flat-root major-diameter fit uses the h14 shaft tolerance of the max major
    ''' diameter, scaled by 0.001. Cold rolling gives −0.76 × module. Any other case gives 0.2 ×
    ''' module + 1.73 × |dblDinAsi|, e.g. module 2 with Asi −0.05 gives 0.4 + 0.0865 = 0.4865. The
    ''' method is read from Manufacturing_Method_DIN, not from the field that dblDedendumCoef uses.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINAdf1 As Double 'DIN templates don't always need an effective form clearance allowance.
        Get
            Dim dblAdf1 As Double 'ef-DIN value NOT Change!
            If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                dblAdf1 = Formulas.ISOShaftTolerance(dblMajorDiameterMax, "h14") * 0.001
            Else
                If Manufacturing_Method_DIN = ManufacturingMethod.Cold_Rolling Then ' -0.76 * Module
                    dblAdf1 = -0.76 * dblModule
                Else
                    dblAdf1 = 0.2 * dblModule + 1.73 * Abs(dblDinAsi)
                End If
            End If
            Return dblAdf1
        End Get
    End Property

    ''' <summary>
    ''' Midpoint of the two minor-diameter getters; both are recomputed on each read.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMinorDiameterAvg As Double
        Get
            Return (dblMinorDiameterMax + dblMinorDiameterMin) / 2
        End Get
    End Property

    ''' <summary>
    ''' Maximum minor diameter per standard. It is mostly a module or teeth-over-pitch term minus a
    ''' root allowance chosen by pressure-angle band and fit, plus twice the addendum modification.
    ''' B92.2M and JIS also subtract a reduction from GetDiameterReductionModule. SAE returns a
    ''' fraction of the max major diameter without storing, while the other branches store into
    ''' m_dblMinorDiameterMaxExternal.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMinorDiameterMax As Double
        Get
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    Select Case dblPressureAngle
                        Case Is <= 30.01   ' 30 DEGREES
                            Select Case intFit
                                Case 0   'FILLET ROOT SIDE FIT CLASS 5
                                    ' For B92.1 fillet root at 30°, pitch 12 or coarser uses teeth
                                    ' − 1.8 and finer pitch uses teeth − 2, divided by the
                                    ' diametral pitch and scaled by Inch. Example: 24 teeth at
                                    ' pitch 12 gives 22.2 / 12 = 1.85 in, and 32 teeth at pitch 16
                                    ' gives 30 / 16 = 1.875 in.
                                    Select Case dblDiametralPitch
                                        Case Is <= 12
                                            m_dblMinorDiameterMaxExternal = (intNumberOfTeeth - 1.8) / dblDiametralPitch * Inch
                                        Case Else
                                            m_dblMinorDiameterMaxExternal = (intNumberOfTeeth - 2) / dblDiametralPitch * Inch
                                    End Select
                                Case 1   'FLAT ROOT SIDE FIT CLASS 5
                                    m_dblMinorDiameterMaxExternal = (intNumberOfTeeth - 1.35) / dblDiametralPitch * Inch
                                Case 2   'MAJOR DIA FIT CLASS 5
                                    m_dblMinorDiameterMaxExternal = (intNumberOfTeeth - 1.35) / dblDiametralPitch * Inch
                            End Select
                        Case Is <= 37.51 ' 37.5 Degrees
                            m_dblMinorDiameterMaxExternal = (intNumberOfTeeth - 1.3) / dblDiametralPitch * Inch
                        Case Else   ' 45 Degrees
                            m_dblMinorDiameterMaxExternal = (intNumberOfTeeth - 1) / dblDiametralPitch * Inch
                    End Select
                    m_dblMinorDiameterMaxExternal += dblAddendumModification * 2
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    ' The reduction is looked up with the pitch diameter turned back into mm. It
                    ' is subtracted in mm, before the Inch / 25.4 scaling that follows the band
                    ' selection.
                    Dim difference As Double = GetDiameterReductionModule(dblPitchDiameter * 25.4 / Inch, intClassFitANSI, dblPressureAngle)

                    Select Case dblPressureAngle
                        Case Is <= 30.01   ' 30 DEGREES
                            Select Case intFit
                                Case 0   'FILLET ROOT SIDE FIT CLASS 5
                                    m_dblMinorDiameterMaxExternal = dblModule * (intNumberOfTeeth - 1.8) - difference
                                Case 1, 2 'FLAT ROOT SIDE FIT CLASS 5
                                    m_dblMinorDiameterMaxExternal = dblModule * (intNumberOfTeeth - 1.5) - difference
                            End Select
                        Case Is <= 37.51 ' 37.5 Degrees
                            m_dblMinorDiameterMaxExternal = dblModule * (intNumberOfTeeth - 1.4) - difference
                        Case Else ' 45 Degrees
                            m_dblMinorDiameterMaxExternal = dblModule * (intNumberOfTeeth - 1.2) - difference
                    End Select
                    ' Scaling happens after the reduction is subtracted; the addendum modification
                    ' is then added in the class unit.
                    m_dblMinorDiameterMaxExternal = m_dblMinorDiameterMaxExternal * Inch / 25.4
                    m_dblMinorDiameterMaxExternal += dblAddendumModification * 2
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                Else
                    ' DIN 5480 uses pitch diameter minus two dedenda, with no further reduction.
                    m_dblMinorDiameterMaxExternal = dblPitchDiameter - 2 * dblDedendum
                End If
            ElseIf Standard = InternationalStandard.DIN_5482 Then 'Table 2 DIN 5482-1
                ' DIN 5482 has a single table value, so the max equals the table entry returned by
                ' the min getter.
                m_dblMinorDiameterMaxExternal = dblMinorDiameterMin
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                ' The reduction is computed before the class check and already scaled to the class
                ' unit, so each band subtracts it from the scaled module term.
                Dim differenceJIS As Double = GetDiameterReductionModule(dblPitchDiameter * (25.4 / Inch), intClassToleranceJIS, dblPressureAngle) * Inch / 25.4
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                Else
                    Select Case dblPressureAngle
                        Case Is <= 30.01   ' 30 DEGREES
                            Select Case intFit
                                Case 0   'FILLET ROOT SIDE FIT CLASS 5
                                    m_dblMinorDiameterMaxExternal = dblModule * (Inch / 25.4) * (intNumberOfTeeth - 1.8) - differenceJIS + dblAddendumModification * 2
                                Case 1, 2 'FLAT ROOT SIDE FIT CLASS 5
                                    m_dblMinorDiameterMaxExternal = dblModule * (Inch / 25.4) * (intNumberOfTeeth - 1.5) - differenceJIS + dblAddendumModification * 2
                            End Select
                        Case Is <= 37.51 ' 37.5 Degrees
                            m_dblMinorDiameterMaxExternal = dblModule * (Inch / 25.4) * (intNumberOfTeeth - 1.4) - differenceJIS + dblAddendumModification * 2
                        Case Else ' 45 Degrees
                            m_dblMinorDiameterMaxExternal = dblModule * (Inch / 25.4) * (intNumberOfTeeth - 1.2) - differenceJIS + dblAddendumModification * 2
                    End Select
                End If
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' ISO 4156 applies no class check and no Inch / 25.4 scaling. The esv deviation
                ' becomes a diameter change through the tangent of the pressure angle and is
                ' divided by 1000.
                Select Case dblPressureAngle
                    Case Is <= 30.01   ' 30 DEGREES
                        Select Case intFit
                            Case 0   'FILLET ROOT SIDE FIT CLASS 5
                                m_dblMinorDiameterMaxExternal = dblModule * (intNumberOfTeeth - 1.8) + dblISO4156esv / Tan(dblPressureAngle * (PI / 180)) / 1000
                            Case 1, 2 'FLAT ROOT SIDE FIT CLASS 5
                                m_dblMinorDiameterMaxExternal = dblModule * (intNumberOfTeeth - 1.5) + dblISO4156esv / Tan(dblPressureAngle * (PI / 180)) / 1000
                        End Select
                    Case Is <= 37.51 ' 37.5 Degrees
                        m_dblMinorDiameterMaxExternal = dblModule * (intNumberOfTeeth - 1.4) + dblISO4156esv / Tan(dblPressureAngle * (PI / 180)) / 1000
                    Case Else ' 45 Degrees
                        m_dblMinorDiameterMaxExternal = dblModule * (intNumberOfTeeth - 1.2) + dblISO4156esv / Tan(dblPressureAngle * (PI / 180)) / 1000
                End Select
            ElseIf Standard = InternationalStandard.SAE Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                Else
                    ' SAE minor diameter is a fraction of the max major diameter, chosen by tooth
                    ' count and fit; for example 6 teeth, SAE_Permanent and major 1.000 give
                    ' 0.900. 4 teeth has no under-load case, so that fit returns the major
                    ' diameter itself, as does any unlisted fit. Tooth counts other than 4, 6, 10
                    ' and 16 fall through to the stored field.
                    Select Case intNumberOfTeeth
                        Case 4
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
            End If
            Return m_dblMinorDiameterMaxExternal
        End Get

        Set(value As Double)
            m_dblMinorDiameterMaxExternal = value
        End Set
    End Property

#End Region


End Class
