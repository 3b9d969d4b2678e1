' Computes, for an external spline, the form diameter, the ISO 4156 upper deviation, the DIN
' clearance and deviation values and the dedendum, each chosen by the Standard in force, and turns
' these into CAD entity collections for go/no-go gauge drawings. The properties feed each other:
' colEntitiesReliefGoNoGo draws at half of dblFormDiameter, the DIN 5480 branch of dblFormDiameter
' reads dblDIN_cFmin, and dblDinAseE builds on dblDinAsi, which builds on dblDINAse. Each value is
' recomputed on every read from the current properties. The exception is dblDedendum, which also
' stores its result in m_dblDedendum and, for some standards, returns that stored value untouched
' when no class is set.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Partial Public Class SplineExternal
    Inherits SplineInherit

#Region "Internal Spline Parameters"

#End Region

#Region "Internal Variables"
    ''' <summary>
    ''' Backing value for dblDedendum. The getter overwrites it for each standard it computes. It
    ''' returns the value unchanged only in the no-class cases and for standards with no branch, so
    ''' a value written through the setter survives a read only there.
    ''' </summary>
    Dim m_dblDedendum As Double
    ''' <summary>
    ''' Kept out of serialization. The gauge profile getter only reads it; the profile that getter
    ''' returns is always a new collection.
    ''' </summary>
    <NonSerialized>
    Private m_colRevolveEntities As Microsoft.VisualBasic.Collection

#End Region

#Region "Properties"

    ''' <summary>
    ''' Hidden from property grids. Picks a formula by Standard. The ANSI B92.1 branch works in inch
    ''' values and multiplies by Inch at the end. The module branches use the relation: form radius
    ''' squared = base radius squared + (pitch radius times sin of the pressure angle, minus (hs +
    ''' half the thickness reduction / tan of the angle) / sin of the angle) squared.
    ''' </summary>
    <Browsable(False)>
    Public Overrides ReadOnly Property dblFormDiameter As Double

        Get

            Dim FormDiameter As Double

            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then

                ' Up to 30 degrees, with 0.01 of slack for stored angles, the result depends on
                ' whether the modified form applies. Larger angles up to 37.51 use N - 0.8, and
                ' anything above uses N - 0.6.
                If dblPressureAngle <= 30.01 Then

                    If CheckForModifiedDiDFE(dblPressureAngle, dblDiametralPitch, intNumberOfTeeth) Then

                        ' Fits 1 and 2 use a formula that also has the diametral pitch inside the
                        ' root. Every other fit value uses the fixed 5.359 term.
                        If intFit = 1 Or intFit = 2 Then
                            FormDiameter = (Math.Sqrt(3 * (intNumberOfTeeth ^ 2) + (intNumberOfTeeth - 0.016 * dblDiametralPitch - 4.5) ^ 2)) / (2 * dblDiametralPitch)
                        Else
                            FormDiameter = (Math.Sqrt(3 * (intNumberOfTeeth ^ 2) + (intNumberOfTeeth - 5.359) ^ 2)) / (2 * dblDiametralPitch)

                        End If

                    Else

                        ' All three fits use the same expression. Example: 20 teeth, pitch 10 and
                        ' zero clearance give 19 / 10 = 1.9 before the rounding below. A fit
                        ' outside 0 to 2 matches no Case and leaves the value at 0.
                        Select Case intFit
                            Case 0 : FormDiameter = ((intNumberOfTeeth - 1) / dblDiametralPitch) - (dblFormClearance / Inch * 2)
                            Case 1 : FormDiameter = ((intNumberOfTeeth - 1) / dblDiametralPitch) - (dblFormClearance / Inch * 2)
                            Case 2 : FormDiameter = ((intNumberOfTeeth - 1) / dblDiametralPitch) - (dblFormClearance / Inch * 2)
                        End Select
                    End If
                Else
                    If dblPressureAngle <= 37.51 Then
                        FormDiameter = ((intNumberOfTeeth - 0.8) / dblDiametralPitch) - (dblFormClearance / Inch * 2)
                    Else
                        FormDiameter = ((intNumberOfTeeth - 0.6) / dblDiametralPitch) - (dblFormClearance / Inch * 2)
                    End If
                End If

                'Did not want to change anything that requires a high precision form diameter, so did added the round at the end
                If dblPressureAngle = 30 Or dblPressureAngle = 37.5 Or dblPressureAngle = 45 Then
                    ' Only the exact angles 30, 37.5 and 45 reach this rounding. Subtracting
                    ' before Math.Round shifts the result down. With a pitch above 48, 1.85676 -
                    ' 0.0000499 = 1.8567101 rounds to 1.8567, where plain rounding gives 1.8568.
                    ' Otherwise 1.85676 - 0.000499 = 1.856261 rounds to 1.8563.
                    If dblDiametralPitch > 48 Then
                        FormDiameter = FormDiameter - 0.00004990
                        FormDiameter = Math.Round(FormDiameter, 4)
                    Else
                        FormDiameter = FormDiameter - 0.000499
                        FormDiameter = Math.Round(FormDiameter, 4)
                    End If

                    ' The exact angles 30, 37.5 and 45 are rounded before conversion to the current
                    ' units. Any other angle is converted without rounding.
                    If Units = ciUnits.Metric Then
                        ' After scaling by Inch, metric values are shifted and rounded again, to
                        ' two places. Example: 47.1651 - 0.00499 = 47.16011 gives 47.16, where
                        ' plain rounding would give 47.17.
                        FormDiameter = FormDiameter * Inch - 0.00499
                        FormDiameter = Math.Round(FormDiameter, 2)
                    Else
                        FormDiameter = FormDiameter * Inch
                    End If

                Else
                    FormDiameter = FormDiameter * Inch
                End If

            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then

                ' Same root formula as the DIN 5482, JIS B 1603 and ISO 4156 branches. The
                ' thickness reduction comes from GetToothThicknessReductionModule, called with the
                ' pitch diameter scaled by 25.4 / Inch and a fixed second argument of 7. dblHs is
                ' rescaled by Inch / 25.4 before use.
                Dim dblWidthReduction As Double = GetToothThicknessReductionModule(dblPitchDiameter * 25.4 / Inch, 7)
                FormDiameter = Math.Pow(0.5 * dblBaseDiameter, 2) + Math.Pow(0.5 * dblPitchDiameter * Math.Sin(dblPressureAngle * (Math.PI / 180)) - ((dblHs * Inch / 25.4 + (0.5 * dblWidthReduction / Math.Tan(dblPressureAngle * (Math.PI / 180)))) / Math.Sin(dblPressureAngle * (Math.PI / 180))), 2)
                ' The sum holds a squared radius, so its root is doubled to give a diameter. A
                ' negative sum would make Math.Sqrt return NaN.
                FormDiameter = 2 * (Math.Sqrt(FormDiameter))

            ElseIf Standard = InternationalStandard.DIN_5482 Then

                Dim dblWidthReduction As Double = GetToothThicknessReductionModule(dblPitchDiameter * 25.4 / Inch, 7)
                FormDiameter = Math.Pow(0.5 * dblBaseDiameter, 2) + Math.Pow(0.5 * dblPitchDiameter * Math.Sin(dblPressureAngle * (Math.PI / 180)) - ((dblHs * Inch / 25.4 + (0.5 * dblWidthReduction / Math.Tan(dblPressureAngle * (Math.PI / 180)))) / Math.Sin(dblPressureAngle * (Math.PI / 180))), 2)
                FormDiameter = 2 * (Math.Sqrt(FormDiameter))

            ElseIf Standard = InternationalStandard.DIN_5480 Then

                ' DIN 5480 uses a straight offset: m·z + 2·addendum modification - 0.9·m, less
                ' twice the minimum clearance. Example: module 2, 20 teeth and no modification
                ' give 40 - 1.8 = 38.2. With a reference diameter of 40, dblDIN_cFmin is 0.035 and
                ' the result is 38.13.
                Dim dblFormED As Double = dblModule * intNumberOfTeeth + 2 * dblAddendumModification - 0.9 * dblModule
                FormDiameter = dblFormED - 2 * dblDIN_cFmin


            ElseIf Standard = InternationalStandard.JIS_B_1603 Then

                ' The pitch diameter is put into mm for the thickness reduction lookup, as in the
                ' B92.2M branch. The finished diameter is already in the current units.
                Dim dblWidthReduction As Double = GetToothThicknessReductionModule(dblPitchDiameter * 25.4 / Inch, 7)
                FormDiameter = Math.Pow(0.5 * dblBaseDiameter, 2) + Math.Pow(0.5 * dblPitchDiameter * Math.Sin(dblPressureAngle * (Math.PI / 180)) - ((dblHs * Inch / 25.4 + (0.5 * dblWidthReduction / Math.Tan(dblPressureAngle * (Math.PI / 180)))) / Math.Sin(dblPressureAngle * (Math.PI / 180))), 2)
                FormDiameter = 2 * (Math.Sqrt(FormDiameter))
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then

                Dim dblWidthReduction As Double = GetToothThicknessReductionModule(dblPitchDiameter, 7)
                FormDiameter = Math.Pow(0.5 * dblBaseDiameter, 2) + Math.Pow(0.5 * dblPitchDiameter * Math.Sin(dblPressureAngle * (Math.PI / 180)) - ((dblHs * Inch / 25.4 + (0.5 * dblWidthReduction / Math.Tan(dblPressureAngle * (Math.PI / 180)))) / Math.Sin(dblPressureAngle * (Math.PI / 180))), 2)
                FormDiameter = 2 * (Math.Sqrt(FormDiameter))
            End If
            ' Every branch ends here. A Standard that matches none of the branches returns the
            ' Double default of 0.
            Return FormDiameter

        End Get

    End Property

    ''' <summary>
    ''' Reads a table chosen by the deviation letter, banded by the pitch diameter in mm, and
    ''' returns negated values. Cases are tested in ascending order, so each band covers values
    ''' above the previous limit up to its own, inclusive, and above 1000 the top band's value
    ''' repeats. Example: deviation e at 25 mm falls in the "&lt;= 30" band and returns -40. h and
    ''' any unlisted letter return 0, js returns half of dblTotalToleranceISO, and k returns the
    ''' whole of it.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblISO4156esv As Double

        Get

            If Deviation_ISO_4156 = enumDeviationISO4156.d Then
                Select Case dblPitchDiameterMM

                    Case <= 3
                        Return 20 * -1
                    Case <= 6
                        Return 30 * -1
                    Case <= 10
                        Return 40 * -1
                    Case <= 18
                        Return 50 * -1
                    Case <= 30
                        Return 65 * -1
                    Case <= 50
                        Return 80 * -1
                    Case <= 80
                        Return 100 * -1
                    Case <= 120
                        Return 120 * -1
                    Case <= 180
                        Return 145 * -1
                    Case <= 250
                        Return 170 * -1
                    Case <= 315
                        Return 190 * -1
                    Case <= 400
                        Return 210 * -1
                    Case <= 500
                        Return 230 * -1
                    Case <= 630
                        Return 260 * -1
                    Case <= 800
                        Return 290 * -1
                    Case <= 1000
                        Return 320 * -1
                    Case Else
                        Return 320 * -1
                End Select
            ElseIf Deviation_ISO_4156 = enumDeviationISO4156.e Then
                Select Case dblPitchDiameterMM

                    Case <= 3
                        Return 14 * -1
                    Case <= 6
                        Return 20 * -1
                    Case <= 10
                        Return 25 * -1
                    Case <= 18
                        Return 32 * -1
                    Case <= 30
                        Return 40 * -1
                    Case <= 50
                        Return 50 * -1
                    Case <= 80
                        Return 60 * -1
                    Case <= 120
                        Return 72 * -1
                    Case <= 180
                        Return 85 * -1
                    Case <= 250
                        Return 100 * -1
                    Case <= 315
                        Return 110 * -1
                    Case <= 400
                        Return 125 * -1
                    Case <= 500
                        Return 135 * -1
                    Case <= 630
                        Return 145 * -1
                    Case <= 800
                        Return 160 * -1
                    Case <= 1000
                        Return 170 * -1
                    Case Else
                        Return 170 * -1
                End Select

            ElseIf Deviation_ISO_4156 = enumDeviationISO4156.f Then

                Select Case dblPitchDiameterMM
                    Case <= 3
                        Return 6 * -1
                    Case <= 6
                        Return 10 * -1
                    Case <= 10
                        Return 13 * -1
                    Case <= 18
                        Return 16 * -1
                    Case <= 30
                        Return 20 * -1
                    Case <= 50
                        Return 25 * -1
                    Case <= 80
                        Return 30 * -1
                    Case <= 120
                        Return 36 * -1
                    Case <= 180
                        Return 43 * -1
                    Case <= 250
                        Return 50 * -1
                    Case <= 315
                        Return 56 * -1
                    Case <= 400
                        Return 62 * -1
                    Case <= 500
                        Return 68 * -1
                    Case <= 630
                        Return 76 * -1
                    Case <= 800
                        Return 80 * -1
                    Case <= 1000
                        Return 86 * -1
                    Case Else
                        Return 86 * -1
                End Select

            ElseIf Deviation_ISO_4156 = enumDeviationISO4156.h Then
                Return 0
            ElseIf Deviation_ISO_4156 = enumDeviationISO4156.js Then
                Return dblTotalToleranceISO / 2
            ElseIf Deviation_ISO_4156 = enumDeviationISO4156.k Then
                Return dblTotalToleranceISO
            Else
                Return 0
            End If

        End Get

    End Property

    ''' <summary>
    ''' Minimum form clearance for DIN 5480, read by that standard's form diameter. Three module
    ''' bands (up to 1.5, up to 4, above 4) each hold a table over the reference diameter. A 0 marks
    ''' combinations the tables give no value for, which leaves the form diameter unreduced.
    ''' Example: module 2 with a reference diameter of 40 returns 0.035.
    ''' </summary>
    <Browsable(False)>
    Protected ReadOnly Property dblDIN_cFmin As Double
        Get
            If dblModule <= 1.5 Then
                Select Case dblDINReferenceDiameter
                    Case <= 12
                        Return 0.025
                    Case <= 25
                        Return 0.028
                    Case <= 50
                        Return 0.03
                    Case <= 100
                        Return 0.035
                    Case <= 200
                        Return 0.04
                    Case <= 400
                        Return 0 'Not Size In DIN 5480
                    Case Else
                        Return 0 'Not Size In DIN 5480
                End Select
            ElseIf dblModule <= 4 Then
                Select Case dblDINReferenceDiameter
                    Case <= 12
                        Return 0 'Not Size In DIN 5480
                    Case <= 25
                        Return 0.03
                    Case <= 50
                        Return 0.035
                    Case <= 100
                        Return 0.04
                    Case <= 200
                        Return 0.045
                    Case <= 400
                        Return 0.05
                    Case Else
                        Return 0 'the value has not been determined for module > 20mm and Dr >400mm'
                End Select
            Else
                Select Case dblDINReferenceDiameter
                    Case <= 12
                        Return 0 'Not Size In DIN 5480
                    Case <= 25
                        Return 0 'Not Size In DIN 5480
                    Case <= 50
                        Return 0.04
                    Case <= 100
                        Return 0.045
                    Case <= 200
                        Return 0.05
                    Case <= 400
                        Return 0.055
                    Case Else
                        Return 0.065
                End Select

            End If
        End Get
    End Property

    ''' <summary>
    ''' Computes the dedendum for the current standard and stores it in m_dblDedendum on each read.
    ''' Two kinds of case return the stored value unchanged: DIN 5480 with deviation No_Class, and
    ''' the two ANSI standards and JIS B 1603 with Tolerance_Class No_Class. These are the only
    ''' cases, besides standards with no branch, where a value given to the setter survives a read.
    ''' </summary>
    <Browsable(False)>
    Public Property dblDedendum As Double

            Get

            If Standard = SplineInherit.InternationalStandard.DIN_5480 Then

                If Deviation = enmTolerance_Position.No_Class = True Then

                    Return m_dblDedendum

                End If

                ' DIN 5480 works directly in module units: dedendum coefficient times module, less
                ' the addendum modification.
                m_dblDedendum = dblDedendumCoef * dblModule - dblAddendumModification

            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5482 Then

                ' DIN 5482 takes half the gap between dblPitchDiameter and dblMinorDiameterMax.
                m_dblDedendum = (dblPitchDiameter - dblMinorDiameterMax) / 2

            ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then

                ' ISO 4156 applies no addendum modification here.
                m_dblDedendum = dblDedendumCoef * dblModule

            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then


                If Tolerance_Class = enumTolerance_Class.No_Class = True Then

                    Return m_dblDedendum

                End If

                ' B92.1: the coefficient over the diametral pitch gives an inch length, which is
                ' scaled by Inch and then reduced by the addendum modification. Example:
                ' coefficient 1.35 at pitch 10 gives 0.135 before scaling.
                m_dblDedendum = (dblDedendumCoef / dblDiametralPitch * Inch) - dblAddendumModification


            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then

                    If Tolerance_Class = enumTolerance_Class.No_Class = True Then

                        Return m_dblDedendum

                    End If

                ' Computed in mm from the module and the addendum modification coefficient, then
                ' scaled by Inch / 25.4 into the current units.
                m_dblDedendum = dblDedendumCoef * dblModule - (1.0 * dblAddModCoef * dblModule)

                m_dblDedendum = m_dblDedendum * Inch / 25.4


            ElseIf Standard = InternationalStandard.JIS_B_1603 Then

                If Tolerance_Class = enumTolerance_Class.No_Class = True Then

                    Return m_dblDedendum

                End If

                ' Same expression as the B92.2M branch, with the scaling folded into one line.
                m_dblDedendum = (dblDedendumCoef * dblModule - (1.0 * dblAddModCoef * dblModule)) * (Inch / 25.4)

            End If

                Return m_dblDedendum

            End Get


        Set(value As Double)

            m_dblDedendum = value

        End Set

    End Property

    ''' <summary>
    ''' For DIN 5480 and 5482, subtracts dblDINT from the go gauge deviation dblDINAse. Other
    ''' standards get 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDinAsi As Double

        Get

            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Dim dblReturnValue As Double = dblDINAse - dblDINT
                Return dblReturnValue
            Else
                Return 0

            End If

        End Get

    End Property

    ''' <summary>
    ''' For DIN 5480 and 5482, adds the tolerance TE to dblDinAsi. TE is looked up from the
    ''' reference diameter, the module and Tolerance_Grade, so the result also depends on dblDINAse
    ''' and dblDINT. Other standards get 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDinAseE As Double

        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then

                Dim dblTE As Double = Formulas.GetDimensionalTolerance_TE_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
                Dim dblReturnValue As Double = dblDinAsi + dblTE

                Return dblReturnValue
            Else
                Return 0

            End If

        End Get

    End Property

    ''' <summary>
    ''' Go gauge deviation for DIN 5480 and 5482, read from Formulas by reference diameter, module
    ''' and tolerance position. It is the starting point for dblDinAsi and dblDinAseE.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINAse As Double

        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return Formulas.GetGOGaugeDeviations_mm(dblDINReferenceDiameter, dblModule, intDINTolerancePosition)
            Else
                Return 0

            End If

        End Get

    End Property

#End Region


    <Browsable(False)>
    Public ReadOnly Property colRevolveEntitiesGoNoGo() As Microsoft.VisualBasic.Collection

        Get
            Dim i As Short

            Dim x7d As Double
            Dim c8a As Double
            Dim b6 As Double
            Dim c8 As Double
            Dim c8temp As Double


            ' Called to fill b6, x7d, c8a, c8 and c8temp. For B92.2M, c8temp is then replaced by
            ' the mm routine, so the two calls must stay in this order.
            Call GetGageDimensionsEXT_CS8_61(b6, x7d, c8a, c8, c8temp)

            If Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                Call GetGageDimensionsEXT_ANSI_B92_2_mm(c8temp)


            End If

            Dim Major As Double
            Dim Minor As Double
            Dim MinorPart As Double
            Dim MajorPart As Double

            ' Minor is a half width along X, from the c8temp value. MinorPart and MajorPart are
            ' radii along Y. The whole profile lies between -Minor and +Minor in X and between
            ' MinorPart and MajorPart, less any step, in Y.
            Minor = c8temp / 2
            MinorPart = b6 / 2

            Major = dblMajorDiameterGoNoGo / 2
            MajorPart = dblMajorDiameterGoNoGo / 2

            If Not (m_colRevolveEntities Is Nothing) Then
                For i = 0 To m_colRevolveEntities.Count

                    Call m_colRevolveEntities.Remove(0)

                Next i
            End If

            Dim Line As New LineCI
            Dim ColEntitites As New Microsoft.VisualBasic.Collection

            Select Case Spline_Gages_EXT

                    ' The go composite gauge starts its left side a quarter addendum below
                    ' MinorPart, so that side meets the lowered bottom line drawn at the end.
                    ' Every other gauge type starts at MinorPart.
                    Case CADCreatingGoNoGo.Go_Composite_Ring_Gage
                    ColEntitites.Add(New LineCI)
                    Line = ColEntitites.Item(ColEntitites.Count)
                    Line.Xs = -Minor
                    Line.Ys = MinorPart - (dblAddendum * 0.25)
                    Line.Xe = -Minor
                    Line.Ye = MajorPart
                    Line.Restraint(0) = EntitiesCI.Restraints.Vertical
                    Line.Dimension(0) = EntitiesCI.DimensionOrient.Horizontal

                Line.DimensionPartner(0) = 0
                    Line.DimensionName(0) = "Side1"
                    Line.DimX(0) = (Line.Xe * 2)
                    Line.DimY(0) = (Line.Ye * 2)

                Case Else
                    ColEntitites.Add(New LineCI)
                    Line = ColEntitites.Item(ColEntitites.Count)
                    Line.Xs = -Minor
                    Line.Ys = MinorPart
                    Line.Xe = -Minor
                    Line.Ye = MajorPart
                    Line.Restraint(0) = EntitiesCI.Restraints.Vertical
                    Line.Dimension(0) = EntitiesCI.DimensionOrient.Horizontal

                    Line.DimensionPartner(0) = 0
                    Line.DimensionName(0) = "Side1"
                    Line.DimX(0) = (Line.Xe * 2)
                    Line.DimY(0) = (Line.Ye * 2)

            End Select


            ' Each of these lines starts where the previous one ended: the left side goes up, the
            ' top runs across, and the right side comes down.
            ColEntitites.Add(New LineCI)
            Line = ColEntitites.Item(ColEntitites.Count)
            Line.Xs = -Minor
            Line.Ys = MajorPart
            Line.Xe = Minor
            Line.Ye = MajorPart
            Line.Restraint(0) = EntitiesCI.Restraints.Horizontal
            Line.Dimension(0) = EntitiesCI.DimensionOrient.Vertical
            Line.DimensionPartner(0) = 0
            Line.DimensionPartner(0) = 0
            Line.DimensionName(0) = "OutsideRadius"
            Line.DimX(0) = Line.Xs * 2
            Line.DimY(0) = 0


            ColEntitites.Add(New LineCI)
            Line = ColEntitites.Item(ColEntitites.Count)
            Line.Xs = Minor
            Line.Ys = MajorPart
            Line.Xe = Minor
            Line.Ye = MinorPart
            Line.Restraint(0) = EntitiesCI.Restraints.Vertical
            Line.Dimension(0) = EntitiesCI.DimensionOrient.Horizontal
            Line.DimensionPartner(0) = 0
            Line.DimensionName(0) = "Side2"
            Line.DimX(0) = Line.Xs * 2
            Line.DimY(0) = Line.Ys * 2

       ' Closes the profile along the bottom with a step x7d wide and a quarter addendum deep.
       ' Example: with x7d = 1 and an addendum of 0.2, the step edges sit at X = ±0.5 and drop to
       ' MinorPart - 0.05. Any gauge type not listed here gets none of these lines, so its profile
       ' keeps only the three lines above.
       Select Case Spline_Gages_EXT
            Case CADCreatingGoNoGo.Go_Composite_Ring_Gage
                ColEntitites.Add(New LineCI)
                Line = ColEntitites.Item(ColEntitites.Count)
                Line.Xs = Minor
                Line.Ys = MinorPart
                Line.Xe = -x7d / 2
                Line.Ye = MinorPart
                Line.Restraint(0) = EntitiesCI.Restraints.Horizontal
                ' This is the only line in the profile given a Fixed restraint.
                Line.Restraint(1) = EntitiesCI.Restraints.Fixed

                ColEntitites.Add(New LineCI)
                Line = ColEntitites.Item(ColEntitites.Count)
                Line.Xs = -x7d / 2
                Line.Ys = MinorPart
                Line.Xe = -x7d / 2
                Line.Ye = MinorPart - (dblAddendum * 0.25)
                Line.Restraint(0) = EntitiesCI.Restraints.Vertical

                ColEntitites.Add(New LineCI)
                Line = ColEntitites.Item(ColEntitites.Count)
                Line.Xs = -x7d / 2
                Line.Ys = MinorPart - (dblAddendum * 0.25)
                Line.Xe = -Minor
                Line.Ye = MinorPart - (dblAddendum * 0.25)
                Line.Restraint(0) = EntitiesCI.Restraints.Horizontal


            ' The no-go gauges put the step in the middle, between ±x7d/2. These lines are added
            ' from left to right, so the first starts at the left side's start point rather than
            ' at the right side's end point, yet the ends still meet.
            Case CADCreatingGoNoGo.NotGo_Composite_Ring_Gage, CADCreatingGoNoGo.NotGo_Sector_Ring_Gage

                ColEntitites.Add(New LineCI)
                Line = ColEntitites.Item(ColEntitites.Count)
                Line.Xs = -Minor
                Line.Ys = MinorPart
                Line.Xe = -x7d / 2
                Line.Ye = MinorPart
                Line.Restraint(0) = EntitiesCI.Restraints.Horizontal

                ColEntitites.Add(New LineCI)
                Line = ColEntitites.Item(ColEntitites.Count)
                Line.Xs = -x7d / 2
                Line.Ys = MinorPart
                Line.Xe = -x7d / 2
                Line.Ye = MinorPart - (dblAddendum * 0.25)
                Line.Restraint(0) = EntitiesCI.Restraints.Vertical

                ColEntitites.Add(New LineCI)
                Line = ColEntitites.Item(ColEntitites.Count)
                Line.Xs = -x7d / 2
                Line.Ys = MinorPart - (dblAddendum * 0.25)
                Line.Xe = x7d / 2
                Line.Ye = MinorPart - (dblAddendum * 0.25)
                Line.Restraint(0) = EntitiesCI.Restraints.Horizontal

                ColEntitites.Add(New LineCI)
                Line = ColEntitites.Item(ColEntitites.Count)
                Line.Xs = x7d / 2
                Line.Ys = MinorPart - (dblAddendum * 0.25)
                Line.Xe = x7d / 2
                Line.Ye = MinorPart
                Line.Restraint(0) = EntitiesCI.Restraints.Vertical

                ColEntitites.Add(New LineCI)
                Line = ColEntitites.Item(ColEntitites.Count)
                Line.Xs = x7d / 2
                Line.Ys = MinorPart
                Line.Xe = Minor
                Line.Ye = MinorPart
                Line.Restraint(0) = EntitiesCI.Restraints.Horizontal

        End Select


        Return ColEntitites

        End Get

    End Property

    ''' <summary>
    ''' Builds the relief outline at half of dblFormDiameter. The no-go sector gauge gets a closed
    ''' outline of lines and arcs; every other gauge gets one circle. Note that the local
    ''' FormDiameter holds a radius.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property colEntitiesReliefGoNoGo() As Microsoft.VisualBasic.Collection

        Get
            Dim Collection As New Microsoft.VisualBasic.Collection
            Dim FormDiameter As Double = (dblFormDiameter / 2)

            If Spline_Gages_EXT = CADCreatingGoNoGo.NotGo_Sector_Ring_Gage Then 'draws a sector with relief

                Dim Line As New LineCI
                Dim Arc As New ArcByCSECI
                ' Angles in radians, held as Single. The sector spans one tooth fewer than
                ' intNumberOfTeethGoNoGoSector. The start angle uses Int of half the tooth count,
                ' so 21 teeth give 10/21 of a turn. Example: 20 teeth with a 4-tooth sector give
                ' 3/20·2π ≈ 0.942 (54°) and a start of π.
                Dim RadAngleSector As Single = ((intNumberOfTeethGoNoGoSector - 1) / intNumberOfTeeth) * 2 * Math.PI
                Dim RadAngleStart As Single = ((Int(intNumberOfTeeth / 2) / intNumberOfTeeth) * 2 * Math.PI)

                ' Y values are negated throughout, so positive angles are laid out clockwise. The
                ' outline alternates between the two radii. It goes out along the X axis, then
                ' along a major arc to start plus sector, then in, then a form-radius arc back to
                ' start. It then goes out again, along a major arc to the sector angle, in, and
                ' finally a form-radius arc back to the X axis.
                Collection.Add(New LineCI)
                Line = Collection.Item(Collection.Count)
                Line.Xs = FormDiameter
                Line.Ys = 0
                Line.Xe = dblMajorDiameterGoNoGo / 2
                Line.Ye = 0

                Collection.Add(New ArcByCSECI)
                Arc = Collection.Item(Collection.Count)
                Arc.Xs = dblMajorDiameterGoNoGo / 2
                Arc.Ys = 0
                Arc.Xe = (dblMajorDiameterGoNoGo / 2) * Math.Cos(RadAngleStart + RadAngleSector)
                Arc.Ye = -(dblMajorDiameterGoNoGo / 2) * Math.Sin(RadAngleStart + RadAngleSector)
                Arc.Xc = 0
                Arc.Yc = 0
                ' Every arc is centred on the origin with Direction 1.
                Arc.Direction = 1


                Collection.Add(New LineCI)
                Line = Collection.Item(Collection.Count)
                Line.Xs = (dblMajorDiameterGoNoGo / 2) * Math.Cos(RadAngleStart + RadAngleSector)
                Line.Ys = -(dblMajorDiameterGoNoGo / 2) * Math.Sin(RadAngleStart + RadAngleSector)
                Line.Xe = FormDiameter * Math.Cos(RadAngleStart + RadAngleSector)
                Line.Ye = -(FormDiameter) * Math.Sin(RadAngleStart + RadAngleSector)

                Collection.Add(New ArcByCSECI)
                Arc = Collection.Item(Collection.Count)
                Arc.Xs = FormDiameter * Math.Cos(RadAngleStart + RadAngleSector)
                Arc.Ys = -(FormDiameter) * Math.Sin(RadAngleStart + RadAngleSector)
                Arc.Xe = FormDiameter * Math.Cos(RadAngleStart)
                Arc.Ye = -(FormDiameter) * Math.Sin(RadAngleStart)
                Arc.Xc = 0
                Arc.Yc = 0
                Arc.Direction = 1

                Collection.Add(New LineCI)
                Line = Collection.Item(Collection.Count)
                Line.Xs = FormDiameter * Math.Cos(RadAngleStart)
                Line.Ys = -(FormDiameter) * Math.Sin(RadAngleStart)
                Line.Xe = (dblMajorDiameterGoNoGo / 2) * Math.Cos(RadAngleStart)
                Line.Ye = -(dblMajorDiameterGoNoGo / 2) * Math.Sin(RadAngleStart)

                Collection.Add(New ArcByCSECI)
                Arc = Collection.Item(Collection.Count)
                Arc.Xs = (dblMajorDiameterGoNoGo / 2) * Math.Cos(RadAngleStart)
                Arc.Ys = -(dblMajorDiameterGoNoGo / 2) * Math.Sin(RadAngleStart)
                Arc.Xe = (dblMajorDiameterGoNoGo / 2) * Math.Cos(RadAngleSector)
                Arc.Ye = -(dblMajorDiameterGoNoGo / 2) * Math.Sin(RadAngleSector)
                Arc.Xc = 0
                Arc.Yc = 0
                Arc.Direction = 1

                Collection.Add(New LineCI)
                Line = Collection.Item(Collection.Count)
                Line.Xs = (dblMajorDiameterGoNoGo / 2) * Math.Cos(RadAngleSector)
                Line.Ys = -(dblMajorDiameterGoNoGo / 2) * Math.Sin(RadAngleSector)
                Line.Xe = FormDiameter * Math.Cos(RadAngleSector)
                Line.Ye = -(FormDiameter) * Math.Sin(RadAngleSector)

                Collection.Add(New ArcByCSECI)
                Arc = Collection.Item(Collection.Count)
                Arc.Xs = FormDiameter * Math.Cos(RadAngleSector)
                Arc.Ys = -(FormDiameter) * Math.Sin(RadAngleSector)
                Arc.Xe = FormDiameter
                Arc.Ye = 0
                Arc.Xc = 0
                Arc.Yc = 0
                Arc.Direction = 1


            Else ' draws a circle with relief

                ' A single circle at the form diameter, named MinorDiameter. Its diameter
                ' dimension is placed at (pitch diameter, pitch diameter), and it carries a
                ' concentric constraint.
                Dim tempCircle As New CircleCI

                Collection.Add(New CircleCI)
                tempCircle = Collection.Item(Collection.Count)
                tempCircle.Xc = 0
                tempCircle.Yc = 0
                tempCircle.Zc = 0
                tempCircle.Diameter = (FormDiameter * 2)
                tempCircle.DimensionName(0) = "MinorDiameter"
                tempCircle.Dimension(0) = EntitiesCI.DimensionOrient.Diameter
                tempCircle.DimX(0) = dblPitchDiameter
                tempCircle.DimY(0) = dblPitchDiameter
                tempCircle.Construction = False
                tempCircle.Dimension(1) = EntitiesCI.DimensionOrient.Concentric
                tempCircle.DimensionPartner(1) = 0

            End If


            Return Collection
        End Get
    End Property
End Class
