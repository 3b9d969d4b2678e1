' Exposes an internal spline's tooth-form limits, inspection measurements and per-standard
' tolerance settings to a property grid, grouped by category and ordered by PropertyOrder. Most
' getters format a stored double with strDecimals followed by LengthUnits, or return "n/a" when
' the selected Standard does not use the value. The tooth-form setters share one pattern: ignore
' input while blnLocked, pick the tolerance selector for the current standard, and accept parsed
' input only when that selector is No_Class. Pin-measurement setters hand parsed values to
' Tolerance.MsgOverPinMeasurement. Chordal values are recomputed on every read through
' Formulas.GetSpanMeasurements.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Data.OleDb
Imports System.Windows.Forms

Partial Public Class SplineInternal
    Inherits SplineInherit

#Region "Declares"
#End Region


#Region "Properties"

    '----------------------------------------Properties----------------------------------------
    '--------------------------------------Tooth Form--------------------------------------
    <CategoryAttribute("g Tooth Form"), _
    PropertyOrder(444), _
    DescriptionAttribute("Fillet Radius defines the radius on the tip of the cutter, which forms a trochoidal curve tangent to the tooth root.  This is normally read only unless 'No Class' is specified.")> _
    Property Fillet_Radius() As String
        Get
            ' Under SAE the grid shows "n/a", yet the setter below still writes the radius for SAE
            ' through its final Else branch when Tolerance_Class is No_Class.
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                ' The format pattern is strDecimals with LengthUnits appended, so the unit text
                ' follows the number in the displayed string.
                Return Format(dblFilletRadius, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            ' Each standard branch has its own value and flag pair, and only one pair is used per
            ' call.
            Dim dblDIN As Double, blnDIN As Boolean
            Dim dblJIS As Double, blnJIS As Boolean
            Dim dblClass As Double, blnClass As Boolean

            ' A locked component drops the edit silently, with no message, before any standard is
            ' checked.
            If blnLocked Then Exit Property
            ' The selector that unlocks editing depends on the standard. DIN 5480 uses Deviation
            ' (tolerance position), JIS B 1603 uses Tolerance_Class_JIS, and every other standard,
            ' SAE and DIN 5482 included, uses Tolerance_Class.
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    ' ExtractLinearValue parses the text against LengthUnits and sets the flag.
                    ' The field changes only when the flag comes back True, so unparsable input
                    ' leaves the previous radius in place.
                    ExtractLinearValue(Value, dblDIN, 4, LengthUnits, blnDIN)
                    If blnDIN = True Then dblFilletRadius = dblDIN
                Else
                    ' With any class other than No_Class selected, the value stays computed: the
                    ' user sees this notice and the field is not touched.
                    Call MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    ExtractLinearValue(Value, dblJIS, 4, LengthUnits, blnJIS)
                    If blnJIS = True Then dblFilletRadius = dblJIS
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    ExtractLinearValue(Value, dblClass, 4, LengthUnits, blnClass)
                    If blnClass = True Then dblFilletRadius = dblClass
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter has no standard check, so this limit is shown for every standard, SAE included.
    ''' </summary>
    <CategoryAttribute("g Tooth Form"), _
    PropertyOrder(445), _
    DescriptionAttribute("Defines the Maximum Actual Space Width.  This is normally read only unless 'No Class' is specified.")> _
    Property Space_Width_Actual_Maximum() As String
        Get
            Return Format(dblMaxActualSpaceWidth, strDecimals & LengthUnits)

        End Get
        Set(ByVal Value As String)
            Dim dblDIN As Double, blnDIN As Boolean
            Dim dblJIS As Double, blnJIS As Boolean
            Dim dblClass As Double, blnClass As Boolean

            ' The lock, standard selection and parse-then-assign logic match Fillet_Radius; only
            ' the target field differs.
            If blnLocked Then Exit Property
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    ExtractLinearValue(Value, dblDIN, 4, LengthUnits, blnDIN)
                    If blnDIN = True Then dblMaxActualSpaceWidth = dblDIN
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    ExtractLinearValue(Value, dblJIS, 4, LengthUnits, blnJIS)
                    If blnJIS = True Then dblMaxActualSpaceWidth = dblJIS
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    ExtractLinearValue(Value, dblClass, 4, LengthUnits, blnClass)
                    If blnClass = True Then dblMaxActualSpaceWidth = dblClass
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The minimum actual space width is read by Chordal_Measurement and Chordal_Measurement_Min,
    ''' so editing it here changes those span results on the next read.
    ''' </summary>
    <CategoryAttribute("g Tooth Form"), _
    PropertyOrder(446), _
    DescriptionAttribute("Defines the Minimum Actual Space Width.  This is normally read only unless 'No Class' is specified.")> _
    Property Space_Width_Actual_Minimum() As String
        Get
            Return Format(dblMinActualSpaceWidth, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblDIN As Double, blnDIN As Boolean
            Dim dblJIS As Double, blnJIS As Boolean
            Dim dblClass As Double, blnClass As Boolean

            ' Locked components ignore edits silently, as in the other tooth-form setters.
            If blnLocked Then Exit Property
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    ExtractLinearValue(Value, dblDIN, 4, LengthUnits, blnDIN)
                    If blnDIN = True Then dblMinActualSpaceWidth = dblDIN
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    ExtractLinearValue(Value, dblJIS, 4, LengthUnits, blnJIS)
                    If blnJIS = True Then dblMinActualSpaceWidth = dblJIS
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    ExtractLinearValue(Value, dblClass, 4, LengthUnits, blnClass)
                    If blnClass = True Then dblMinActualSpaceWidth = dblClass
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both SAE and DIN 5482 display "n/a". The setter still stores a value for DIN 5482 through
    ''' its Else branch, which is gated by Tolerance_Class.
    ''' </summary>
    <CategoryAttribute("g Tooth Form"), _
    PropertyOrder(447), _
    DescriptionAttribute("Defines the Maximum Effective Space Width.  This is normally read only unless 'No Class' is specified. (DIN: Space Width Lower Limit Individual")> _
    Property Space_Width_Effective_Maximum() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                Return "n/a"
            Else
                Return Format(dblMaxEffectiveSpaceWidth, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblDIN As Double, blnDIN As Boolean
            Dim dblJIS As Double, blnJIS As Boolean
            Dim dblClass As Double, blnClass As Boolean

            ' The same lock and No_Class gate as the other tooth-form setters applies here.
            If blnLocked Then Exit Property
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    ExtractLinearValue(Value, dblDIN, 4, LengthUnits, blnDIN)
                    If blnDIN = True Then dblMaxEffectiveSpaceWidth = dblDIN
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    ExtractLinearValue(Value, dblJIS, 4, LengthUnits, blnJIS)
                    If blnJIS = True Then dblMaxEffectiveSpaceWidth = dblJIS
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    ExtractLinearValue(Value, dblClass, 4, LengthUnits, blnClass)
                    If blnClass = True Then dblMaxEffectiveSpaceWidth = dblClass
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only SAE hides this value; DIN 5482 shows it, unlike the effective maximum above.
    ''' </summary>
    <CategoryAttribute("g Tooth Form"), _
    PropertyOrder(448), _
    DescriptionAttribute("Defines the Minimum Effective Space Width.  This is normally read only unless 'No Class' is specified.")> _
    Property Space_Width_Effective_Minimum() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format(dblMinEffectiveSpaceWidth, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblDIN As Double, blnDIN As Boolean
            Dim dblJIS As Double, blnJIS As Boolean
            Dim dblClass As Double, blnClass As Boolean

            ' The edit is accepted only while unlocked and with the governing class set to
            ' No_Class.
            If blnLocked Then Exit Property
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    ExtractLinearValue(Value, dblDIN, 4, LengthUnits, blnDIN)
                    If blnDIN = True Then dblMinEffectiveSpaceWidth = dblDIN
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    ExtractLinearValue(Value, dblJIS, 4, LengthUnits, blnJIS)
                    If blnJIS = True Then dblMinEffectiveSpaceWidth = dblJIS
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    ExtractLinearValue(Value, dblClass, 4, LengthUnits, blnClass)
                    If blnClass = True Then dblMinEffectiveSpaceWidth = dblClass
                Else
                    Call MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value has no setter and is recomputed elsewhere; here only the source field varies by
    ''' standard.
    ''' </summary>
    <CategoryAttribute("g Tooth Form"), _
    PropertyOrder(449), _
    DescriptionAttribute("Defines the Basic Tooth Thickness.  This value is read only.")> _
    ReadOnly Property Space_Width_Basic() As String
        Get
            ' DIN 5480 reads its own basic width field, dblDinBasicSpaceWidth. Every standard
            ' except SAE reads dblSpaceWidthBasic.
            If Standard = InternationalStandard.DIN_5480 Then
                Return Format(dblDinBasicSpaceWidth, strDecimals & LengthUnits)
            Else
                If Standard = InternationalStandard.SAE Then
                    Return "n/a"
                Else
                    Return Format(dblSpaceWidthBasic, strDecimals & LengthUnits)
                End If
            End If
        End Get
    End Property

    '----------------------------------------Inspection----------------------------------------

    <CategoryAttribute("h Inspection"), _
    PropertyOrder(460), _
    DescriptionAttribute("Pin Diameter defines the diameter of the pins or wires used with Measurement over Pins.")> _
    Property Pin_Diameter() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                ' The pin diameter uses a fixed five-decimal pattern instead of strDecimals, to
                ' match the five passed to ExtractLinearValue in the setter.
                Return Format(dblPinDiameter, "0.00000" & LengthUnits) : End If
        End Get
        Set(ByVal Value As String)
            ' This setter has no blnLocked check, so pin size stays editable on a locked
            ' component.
            Dim dblPin As Double, blnPin As Boolean
            ExtractLinearValue(Value, dblPin, 5, LengthUnits, blnPin)
            ' In a single-line If, statements joined by a colon all belong to Then. A successful
            ' parse therefore both stores the pin and clears blnUseAutoPin, and a failed parse
            ' changes neither.
            If blnPin = True Then m_dblPinDiameter = dblPin : blnUseAutoPin = False
        End Set
    End Property

    ''' <summary>
    ''' The grid lists the maximum (461) above this minimum (462), although the minimum is declared
    ''' first.
    ''' </summary>
    <CategoryAttribute("h Inspection"), _
    PropertyOrder(462), _
    DescriptionAttribute("Measurement Over Pins Minimum is the minimum measurement over two pins diametrically apposed in a spline and is normally used for inspection.")> _
    Property Measurement_Between_Pins_Act_Min() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format(dblMeasurementBetweenPinsActMin, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblPin As Double, blnPin As Boolean
            ExtractLinearValue(Value, dblPin, 5, LengthUnits, blnPin)
            ' The parsed measurement is not stored here. It goes to
            ' Tolerance.MsgOverPinMeasurement with selector 1 and True; the maximum passes 2 and
            ' False and the effective minimum passes 3 and True.
            If blnPin = True Then Tolerance.MsgOverPinMeasurement(Me, dblPin, 1, True)
        End Set
    End Property

    <CategoryAttribute("h Inspection"), _
    PropertyOrder(461), _
    DescriptionAttribute("Measurement Over Pins Maximum is the maximum measurement over two pins diametrically apposed in a spline and is normally used for inspection.")> _
    Property Measurement_Between_Pins_Act_Max() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format(dblMeasurementBetweenPinsActMax, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblPin As Double, blnPin As Boolean
            ExtractLinearValue(Value, dblPin, 5, LengthUnits, blnPin)
            ' Selector 2 with False distinguishes this call from the minimum and effective-minimum
            ' setters.
            If blnPin = True Then Tolerance.MsgOverPinMeasurement(Me, dblPin, 2, False)
        End Set
    End Property

    <CategoryAttribute("h Inspection"), _
    PropertyOrder(463), _
    DescriptionAttribute("Measurement Over Pins Maximum is the effective measurement over two pins diametrically apposed in a spline and is normally used for inspection.")> _
    Property Measurement_Between_Pins_Eff_Min() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format(dblMeasurementBetweenPinsEffMin, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblPin As Double, blnPin As Boolean
            ExtractLinearValue(Value, dblPin, 5, LengthUnits, blnPin)
            ' Selector 3 with True routes the effective-minimum value through the same shared
            ' handler.
            If blnPin = True Then Tolerance.MsgOverPinMeasurement(Me, dblPin, 3, True)
        End Set
    End Property

    <CategoryAttribute("h Inspection"), _
    PropertyOrder(464), _
    DescriptionAttribute("Number of Teeth to Gage Over defines the number of teeth that are used in conjunction with Chordal Measurement.")> _
    Property Chordal_Measurement_Teeth_to_Gage_Over() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                ' Str puts a leading space before non-negative numbers, so 3 displays as " 3".
                Return Str(intNumberOfTeethtoGageOver)
            End If
        End Get
        Set(ByVal Value As String)
            ' Edits to the gage tooth count are ignored while locked.
            If blnLocked = True Then Exit Property
            If IsNumeric(Value) Then
                ' The count must be above zero and strictly below one third of the tooth count.
                ' With 24 teeth the limit is 8, so 7 is accepted and 8 is rejected. Because the
                ' check uses CDbl and the store uses CInt, "7.8" passes the check and is then
                ' rounded to 8.
                If CDbl(Value) > 0 And CDbl(Value) < intNumberOfTeeth / 3 Then
                    intNumberOfTeethtoGageOver = CInt(Value)
                End If
            End If
        End Set
    End Property

    <CategoryAttribute("h Inspection"), _
    PropertyOrder(465), _
    DescriptionAttribute("Chordal Measurement is a straight-line measurement across a specified number of teeth.  Normally used for inspection.")> _
    ReadOnly Property Chordal_Measurement() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                ' The chordal span is computed twice, once per actual space width limit, with the
                ' same geometry and gage tooth count.
                Dim dblMin, dblMax As Double
                Dim dblSpaceWidth As Double
                dblSpaceWidth = dblMinActualSpaceWidth
                ' The constant arguments 0 and False are passed unchanged in every span call in
                ' this file.
                dblMin = Formulas.GetSpanMeasurements(dblPitchDiameter, dblMajorDiameterMax, dblAddendum, dblBaseDiameter, _
                            dblPressureAngle, dblNormalPitch, intNumberOfTeeth, 0, dblSpaceWidth, dblFaceWidth, intNumberOfTeethtoGageOver, False)
                dblSpaceWidth = dblMaxActualSpaceWidth
                dblMax = Formulas.GetSpanMeasurements(dblPitchDiameter, dblMajorDiameterMax, dblAddendum, dblBaseDiameter, _
                                    dblPressureAngle, dblNormalPitch, intNumberOfTeeth, 0, dblSpaceWidth, dblFaceWidth, intNumberOfTeethtoGageOver, _
                                    False)
                ' A zero from either span call hides both results behind "n/a" rather than showing
                ' a partial pair.
                If dblMin = 0 Or dblMax = 0 Then
                    Return "n/a"
                Else
                    ' The display is "max/min", with the maximum first and both in the same
                    ' decimal pattern and unit.
                    Return Format(dblMax, strDecimals & LengthUnits) + "/" + Format(dblMin, strDecimals & LengthUnits)
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' This hidden accessor skips the SAE and zero checks of Chordal_Measurement, so it returns a
    ''' formatted zero where the grid would show "n/a".
    ''' </summary>
    <Browsable(False)> _
    ReadOnly Property Chordal_Measurement_Max() As String
        Get

            Dim dblMax As Double
            Dim dblSpaceWidth As Double
            dblSpaceWidth = dblMaxActualSpaceWidth
            dblMax = Formulas.GetSpanMeasurements(dblPitchDiameter, dblMajorDiameterMax, dblAddendum, dblBaseDiameter, _
                                dblPressureAngle, dblNormalPitch, intNumberOfTeeth, 0, dblSpaceWidth, dblFaceWidth, intNumberOfTeethtoGageOver, _
                                False)
            Return Format(dblMax, strDecimals & LengthUnits)
        End Get
    End Property


    ''' <summary>
    ''' The hidden minimum counterpart likewise formats whatever GetSpanMeasurements returns, zero
    ''' included.
    ''' </summary>
    <Browsable(False)> _
    ReadOnly Property Chordal_Measurement_Min() As String
        Get

            Dim dblMin As Double
            Dim dblSpaceWidth As Double
            dblSpaceWidth = dblMinActualSpaceWidth
            dblMin = Formulas.GetSpanMeasurements(dblPitchDiameter, dblMajorDiameterMax, dblAddendum, dblBaseDiameter, _
                                dblPressureAngle, dblNormalPitch, intNumberOfTeeth, 0, dblSpaceWidth, dblFaceWidth, intNumberOfTeethtoGageOver, _
                                False)
            Return Format(dblMin, strDecimals & LengthUnits)
        End Get
    End Property

    '----------------------------------------Tolerances----------------------------------------
    '--------------------------------------Metric Diametral Tooth Form JIS --------------------------------------

    <CategoryAttribute("j Tolerances JIS"), _
    PropertyOrder(490), _
    DescriptionAttribute("Defines the Tolerance class for the component.")> _
    Property Tolerance_Class_JIS() As enumTolerance_ClassJIS
        Get
            ' Reading this property has a side effect: it writes a warning string into indexed row
            ' 31 of this object. For DIN 5480 the row is left untouched; for the two ANSI
            ' standards it is set or cleared from m_intClass; for all other standards it is
            ' cleared.
            Dim intRow As Short = 31
            If Standard = InternationalStandard.DIN_5480 Then
            ElseIf Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 _
                Or Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' The warning is driven by m_intClass, the ANSI class number, not by intClassJIS,
                ' which this property returns.
                If m_intClass > 7 Then
                    Me(intRow) = "A non-ANSI class is specified for an ANSI Spline."
                Else
                    Me(intRow) = ""
                End If
            Else
                Me(intRow) = ""
            End If
            Return CType(intClassJIS, enumTolerance_ClassJIS)
        End Get
        Set(ByVal Value As enumTolerance_ClassJIS)
            ' The setter checks only the lock, and any enum value is stored without a range check.
            If blnLocked Then Exit Property
            intClassJIS = Value
        End Set
    End Property

    <CategoryAttribute("j Tolerances JIS"), _
    PropertyOrder(491), _
    DescriptionAttribute("Defines the Spline Fit Class for the component.  Always H for internal splines.")> _
    ReadOnly Property Spline_Fit_Class_JIS() As String
        Get
            ' The value is a constant for internal splines and does not depend on the standard or
            ' class.
            Return "H"
        End Get
    End Property

    '--------------------------------------Metric Fine Modular Tooth Form (ISO 4156.1)--------------------------------------

    <CategoryAttribute("j Tolerances ISO 4156"), _
    PropertyOrder(480), _
    DescriptionAttribute("User input, defines the Tolerance class for the component.")> _
    Property Tolerance_Class_ISO_4156() As enumTolerance_Class_ISO
        Get
            ' The ISO class lives in slot 7 of m_intStream, so any other code that reads that slot
            ' sees the same value. This setter has no lock check.
            Return CType(m_intStream(7), enumTolerance_Class_ISO)
        End Get
        Set(ByVal Value As enumTolerance_Class_ISO)
            m_intStream(7) = Value
        End Set
    End Property

    <CategoryAttribute("j Tolerances ISO 4156"), _
    PropertyOrder(481), _
    DescriptionAttribute("User input, defines the Deviation for the component.")> _
    Property Deviation_ISO_4156() As enumDeviationISO4156
        Get
            ' The ISO deviation shares m_intStream, at slot 6.
            Return CType(m_intStream(6), enumDeviationISO4156)
        End Get
        Set(ByVal Value As enumDeviationISO4156)
            m_intStream(6) = Value
        End Set
    End Property

    <CategoryAttribute("j Tolerances ISO 4156"), _
    PropertyOrder(482), _
    DescriptionAttribute("Total Tolerance for the component in um.")> _
    ReadOnly Property Total_Tolerance_ISO_4156() As String
        Get
            If Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' Math.Round defaults to banker's rounding, so 12.5 displays as 12 and 13.5 as 14.
                Return System.Math.Round(dblTotalToleranceISO, 0).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <CategoryAttribute("j Tolerances ISO 4156"), _
    PropertyOrder(483), _
    DescriptionAttribute("Effective Clearance for the component in um.")> _
    ReadOnly Property Effective_Clearance_ISO_4156() As String
        Get
            If Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' The effective clearance is rounded the same way and is shown only for ISO
                ' 4156-1.
                Return System.Math.Round(dblISO4156esv, 0).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    '--------------------------------------Clearance Fit (ANSI-B92.1)--------------------------------------
    '--------------------------------------Metric Module Tooth Form (ANSI/ASME B92.2M--1980, R1989)--------------------------------------

    <CategoryAttribute("j Tolerances ANSI"), _
    PropertyOrder(470), _
    DescriptionAttribute("Defines the Tolerance class for the component.")> _
    Property Tolerance_Class() As enumTolerance_Class
        Get
            ' This getter writes the same row-31 ANSI warning as Tolerance_Class_JIS, so reading
            ' either property refreshes it.
            Dim intRow As Short = 31
            If Standard = InternationalStandard.DIN_5480 Then
            ElseIf Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 _
                Or Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If m_intClass > 7 Then
                    Me(intRow) = "A non-ANSI class is specified for an ANSI Spline."
                Else
                    Me(intRow) = ""
                End If
            Else
                Me(intRow) = ""
            End If
            ' The enum is rebuilt from the text copy m_strClass. Option Strict Off allows the
            ' string-to-enum conversion.
            Return CType(m_strClass, enumTolerance_Class)
        End Get
        Set(ByVal Value As enumTolerance_Class)
            If blnLocked Then Exit Property
            ' The class is kept twice, as text in m_strClass (which the getter reads) and as a
            ' number in m_intClass (which the warning check reads). Both must be updated together,
            ' or the warning and the displayed class will disagree.
            m_strClass = CType(Value, String)
            m_intClass = CType(Value, Short)
        End Set
    End Property

    <CategoryAttribute("j Tolerances ANSI"), _
    PropertyOrder(471), _
    DescriptionAttribute("Defines the Spline Fit Class for the component.  Always H for internal splines.")> _
    ReadOnly Property Spline_Fit_Class() As String
        Get
            Return "H"
        End Get
    End Property


    <Browsable(False)>
    Property Spline_Gages_INT() As SplineInternal.CADCreatingGoNoGo
        Get
            ' The go/no-go gage setting is hidden from the grid and stored in slot 1 of
            ' m_intStream.
            Return CType(m_intStream(1), SplineInternal.CADCreatingGoNoGo)
        End Get
        Set(ByVal Value As CADCreatingGoNoGo)
            m_intStream(1) = Value
        End Set
    End Property

    <CategoryAttribute("j Tolerances ANSI"), _
    PropertyOrder(472), _
    DescriptionAttribute("Defines the Form Clearance.  This is a read only value per the selected standard/class.")> _
    ReadOnly Property Form_Clearance() As String
        Get
            ' The form clearance is shown for every standard without an "n/a" case.
            Return Format(dblFormClearance, strDecimals & LengthUnits)
        End Get
    End Property

    '--------------------------------------Clearance Fit (DIN 5480-2006)--------------------------------------
    <CategoryAttribute("j Tolerances DIN 5480-2006"), _
     PropertyOrder(480), _
     DescriptionAttribute("Defines the DIN Tolerance Position for the component (4 through 12).")> _
    Property Tolerance_Grade() As Short
        Get
            ' For a Short, Nothing equals 0, so an unset grade becomes 8. That default is written
            ' back through intDINToleranceGrade on the first read, so the Tact, TG, dblDINT and
            ' dblDINTE reads always get a nonzero grade.
            If intDINToleranceGrade = Nothing Then intDINToleranceGrade = 8
            Return intDINToleranceGrade
        End Get
        Set(ByVal Value As Short)
            If blnLocked Then Exit Property
            ' Only grades 4 through 12 are stored; anything else is discarded without a message.
            If Value > 3 And Value < 13 Then
                intDINToleranceGrade = Value
            Else
                Exit Property
            End If
        End Set
    End Property

    <CategoryAttribute("j Tolerances DIN 5480-2006"), _
         PropertyOrder(481), _
         DescriptionAttribute("Defines the DIN Tolerance Position for the component.")> _
    Property Deviation() As enmTolerance_Position
        Get
            ' The DIN tolerance position also gates editing of the tooth-form limits for DIN 5480.
            ' Its setter has no lock check.
            Return CType(intDINTolerancePosition, enmTolerance_Position)
        End Get
        Set(ByVal Value As enmTolerance_Position)
            intDINTolerancePosition = CType(Value, Short)
        End Set
    End Property

    <CategoryAttribute("j Tolerances DIN 5480-2006"), _
    PropertyOrder(482), _
    DescriptionAttribute("Lower space width deviation")> _
    ReadOnly Property Ae() As String
        Get
            ' The stored deviation is shown with full double precision and a hard-coded "mm",
            ' independent of LengthUnits and strDecimals.
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return dblDinAei.ToString + "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    ReadOnly Property Ae_um() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' Int floors rather than truncating, so -0.0125 mm becomes -12.5 and then -13 um,
                ' while 0.0125 mm gives 12 um.
                Return Int((dblDinAei * 1000)).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <CategoryAttribute("j Tolerances DIN 5480-2006"), _
    PropertyOrder(483), _
    DescriptionAttribute("Actual space width tolerance")> _
    ReadOnly Property Tact() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' The actual tolerance is recomputed on every read from the pitch diameter, module
                ' and current grade, so a grade change shows immediately.
                Return Formulas.GetDimensionalTolerance_TE_mm(dblPitchDiameter, dblModule, Tolerance_Grade).ToString + "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    ReadOnly Property Tact_um() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Dim dbl As Double
                ' The microns value repeats the Tact call and floors it the same way as Ae_um.
                dbl = Formulas.GetDimensionalTolerance_TE_mm(dblPitchDiameter, dblModule, Tolerance_Grade)
                Return Int((dbl * 1000)).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <CategoryAttribute("j Tolerances DIN 5480-2006"), _
    PropertyOrder(484), _
    DescriptionAttribute("Effective space width tolerance")> _
    ReadOnly Property Teff() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' Unlike Tact, the effective tolerance is read from the stored dblDINAeiE rather
                ' than recomputed here.
                Return dblDINAeiE.ToString + "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    ReadOnly Property Teff_um() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return Int((dblDINAeiE * 1000)).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)> _
    ReadOnly Property Fit() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' The fit label is the position's enum name, a space, then the grade, so grade 9
                ' gives the position name followed by " 9".
                Return Deviation.ToString + " " + Tolerance_Grade.ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property


    <CategoryAttribute("j Tolerances DIN 5480-2006"), _
    PropertyOrder(485), _
    DescriptionAttribute("Total space width tolerance")> _
    ReadOnly Property TG() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' The total tolerance uses dblPitchDiameter, whereas the hidden dblDINT below uses
                ' dblDINReferenceDiameter. The two can differ whenever those diameters differ.
                Return Formulas.GetDimensionalTolerance_T_mm(dblPitchDiameter, dblModule, Tolerance_Grade).ToString + "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)> _
    ReadOnly Property dblDINT() As Double
        Get
            ' The hidden total tolerance takes the reference diameter with the same module and
            ' grade as TG.
            Return Formulas.GetDimensionalTolerance_T_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
        End Get
    End Property

    <Browsable(False)>
    ReadOnly Property dblDINTE() As Double
        Get
            ' The hidden effective tolerance pairs with Tact in the same way, using the reference
            ' diameter.
            Return Formulas.GetDimensionalTolerance_TE_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
        End Get
    End Property

    'The following code is the default sketch for the HMI.  This can be user modified to accomodatate in an iterative loop.
    <Browsable(False)> _
    Property colAuxiliarySketch() As Collection
        Get
            ' A new collection is built on each read, so changes to a returned sketch do not
            ' persist into the next read. SAE yields Nothing instead of a collection.
            If Standard = InternationalStandard.SAE Then Return Nothing
            Dim HMIcolAuxiliarySketch As Collection = New Collection()
            Dim aCircle As CircleCI = New CircleCI
            '       Aux Diameters------------------------------------------------
            'Pitch Diameter - Concentric -------------------------------
            HMIcolAuxiliarySketch.Add(New CircleCI)
            ' Collection is 1-based, so Item(Count) fetches the circle just added. Because
            ' CircleCI is created with New, the With block edits the object held in the
            ' collection.
            aCircle = HMIcolAuxiliarySketch.Item(HMIcolAuxiliarySketch.Count)
            With aCircle
                .Xc = 0.0#
                .Yc = 0.0#
                .Zc = 0.0#
                .Diameter = dblPitchDiameter
                .DimensionName(0) = "PitchDiameter"
                .Item(0) = EntitiesCI.DimensionOrient.Diameter
                .DimX(0) = dblPitchDiameter
                .DimY(0) = dblPitchDiameter
                .Construction = True
                ' Constraint slot 1 makes the circle concentric with entity 0, the first entry in
                ' the sketch.
                .Item(1) = EntitiesCI.DimensionOrient.Concentric
                .DimensionPartner(1) = 0
            End With
            'Form Diameter - Concentric -------------------------------
            HMIcolAuxiliarySketch.Add(New CircleCI)
            aCircle = HMIcolAuxiliarySketch.Item(HMIcolAuxiliarySketch.Count)
            With aCircle
                .Xc = 0.0#
                .Yc = 0.0#
                .Zc = 0.0#
                .Diameter = dblFormDiameter
                .DimensionName(0) = "FormDiameter"
                .Item(0) = EntitiesCI.DimensionOrient.Diameter
                ' The form-diameter label is placed at half the height of the pitch-diameter
                ' label, which sits at (pitch diameter, pitch diameter).
                .DimX(0) = dblPitchDiameter
                .DimY(0) = dblPitchDiameter * 0.5
                .Construction = True
                .Item(1) = EntitiesCI.DimensionOrient.Concentric
                .DimensionPartner(1) = 0
            End With
            'finished, return
            Return HMIcolAuxiliarySketch
        End Get
        Set(ByVal Value As Collection)
            m_colAuxiliarySketch = Value
        End Set
    End Property

    <Browsable(False)> _
    ReadOnly Property dblVariationAllowance() As Double
        'Class factors: 4: 0.71, 5: 1.0, 6: 1.4, 7: 2.0
        Get
            Dim temp As Double
            ' The first band whose upper bound exceeds the diametral pitch is used, so bands are
            ' checked from coarse to fine. For example, DP 10 with 30 teeth falls under 12.1:
            ' 0.000017 × 30 + 0.0014 = 0.00191. Pitches of 128.1 or more give a base of 0.
            Select Case dblDiametralPitch
                Case Is < 3.1
                    temp = 0.000035 * intNumberOfTeeth + 0.002
                Case Is < 5.1
                    temp = 0.000023 * intNumberOfTeeth + 0.0018
                Case Is < 8.1
                    temp = 0.00002 * intNumberOfTeeth + 0.0015
                Case Is < 12.1
                    temp = 0.000017 * intNumberOfTeeth + 0.0014
                Case Is < 20.1
                    temp = 0.000012 * intNumberOfTeeth + 0.0013
                Case Is < 48.1
                    temp = 0.000012 * intNumberOfTeeth + 0.0011
                Case Is < 80.1
                    temp = 0.00001 * intNumberOfTeeth + 0.001
                Case Is < 128.1
                    temp = 0.000008 * intNumberOfTeeth + 0.0009
                Case Else
                    temp = 0.0#
            End Select
            ' The base is scaled by class (4: 0.71, 5: 1, 6: 1.4, 7: 2) and by Inch. Class 6 turns
            ' 0.00191 into 0.002674 before the Inch factor. Any other class returns 0 without
            ' rounding.
            Select Case intClass
                Case 4
                    temp = temp * 0.71 * Inch
                Case 5
                    temp *= Inch
                Case 6
                    temp = temp * 1.4 * Inch
                Case 7
                    temp = temp * 2 * Inch
                Case Else
                    Return 0.0#
            End Select
            ' The result is rounded to five decimals after the Inch factor is applied.
            Return Math.Round(temp, 5)
        End Get
    End Property

#End Region

#Region "Tolerance Storage"

    <Browsable(False)> _
    Private Property intDINTolerancePosition() As Short
        Get
            ' The storage wrapper converts m_intDINTolerancePosition to Short for Deviation and is
            ' private to the class.
            Return CType(m_intDINTolerancePosition, Short)
        End Get
        Set(ByVal Value As Short)
            m_intDINTolerancePosition = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property intDINToleranceGrade() As Short
        Get
            ' The grade storage is public. A value written here bypasses the 4 to 12 range check
            ' in Tolerance_Grade, except that 0 is later replaced by the default of 8.
            Return CType(m_intDINToleranceGrade, Short)
        End Get
        Set(ByVal Value As Short)
            m_intDINToleranceGrade = Value
        End Set
    End Property
#End Region

End Class
