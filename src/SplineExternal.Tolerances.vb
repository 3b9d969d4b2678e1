' Computes the inspection, fit and tolerance values of an external spline and shows them in a
' property grid, choosing formulas by the selected Standard. Visible string properties format
' Double helpers further down, and when the current Standard does not apply they return "n/a".
' Many settings are packed into slots of the integer array m_intStream; their getters write a
' default back into a slot that is still zero. Most setters return early while blnLocked is set.
' The tolerance class getters also write a shared warning slot, so the warning follows whichever
' of them was read last.
Imports System.ComponentModel
Imports System.Math
Imports GearTrax.OrderedPropertyGrid

Partial Public Class SplineExternal
    Inherits SplineInherit
#Region " Spline Class "

    ''' <summary>
    ''' Asks GetSpanMeasurements for the span twice, once with the maximum and once with the minimum
    ''' actual tooth thickness, passing the same gear data and intNumberOfTeethtoGageOver both
    ''' times. The result is shown as "max/min".
    ''' </summary>
    <Description("Chordal Measurement is a straight-line measurement across a specified number of teeth.  Normally used for inspection.")> _
     <PropertyOrder(465)> _
     <Category("h Inspection")> _
     Public ReadOnly Property Chordal_Measurement() As String
        Get
            Dim strChordal As String
            ' Sets the return value to empty so that the property yields a String even if no
            ' branch below assigns one.
            Chordal_Measurement = ""


            ' retrieve the Chordal dimension
            Dim dblChordalMin As Double = GetSpanMeasurements(dblPitchDiameter, dblMajorDiameter, dblAddendum, dblBaseDiameter, dblPressureAngle, _
                                                                       dblNormalPitch, intNumberOfTeeth, 0, dblMinActualToothThickness, _
                                                                       dblFaceWidth, intNumberOfTeethtoGageOver, True)
            Dim dblChordalMax As Double = GetSpanMeasurements(dblPitchDiameter, dblMajorDiameter, dblAddendum, dblBaseDiameter, dblPressureAngle, _
                                                                       dblNormalPitch, intNumberOfTeeth, 0, dblMaxActualToothThickness, _
                                                                       dblFaceWidth, intNumberOfTeethtoGageOver, True)

            ' A zero from either call marks the span as unavailable, so one "n/a" replaces the
            ' pair rather than showing a half-valid range.
            If dblChordalMin = 0 Or dblChordalMax = 0 Then
                Chordal_Measurement = "n/a"
            Else
                ' The maximum is written first and the minimum second. Both use the same format
                ' string, made by joining strDecimals and LengthUnits.
                strChordal = (Format(dblChordalMax, strDecimals & LengthUnits)) & "/" & (Format(dblChordalMin, strDecimals & LengthUnits))
                Chordal_Measurement = strChordal
            End If
        End Get
    End Property
    ''' <summary>
    ''' Hidden counterpart that gives only the maximum-thickness span. Unlike Chordal_Measurement it
    ''' has no zero check, so a zero from GetSpanMeasurements is formatted as a number and not as
    ''' "n/a".
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Chordal_Measurement_Max() As String
        Get
            Chordal_Measurement_Max = ""


            ' retrieve the Chordal dimension

            Dim dblChordalMax As Double = GetSpanMeasurements(dblPitchDiameter, dblMajorDiameter, dblAddendum, dblBaseDiameter, dblPressureAngle, _
                                                                       dblNormalPitch, intNumberOfTeeth, 0, dblMaxActualToothThickness, _
                                                                       dblFaceWidth, intNumberOfTeethtoGageOver, True)

            ' The formatting matches Chordal_Measurement, so the two values line up when shown
            ' side by side.
            Chordal_Measurement_Max = Format(dblChordalMax, strDecimals & LengthUnits)
        End Get
    End Property
    ''' <summary>
    ''' Hidden counterpart for the minimum-thickness span. Like the Max version, it formats a zero
    ''' result instead of returning "n/a".
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Chordal_Measurement_Min() As String
        Get
            Chordal_Measurement_Min = ""


            ' retrieve the Chordal dimension

            Dim dblChordalMin As Double = GetSpanMeasurements(dblPitchDiameter, dblMajorDiameter, dblAddendum, dblBaseDiameter, dblPressureAngle, _
                                                                       dblNormalPitch, intNumberOfTeeth, 0, dblMinActualToothThickness, _
                                                                       dblFaceWidth, intNumberOfTeethtoGageOver, True)

            ' Uses the same format string as the combined property.
            Chordal_Measurement_Min = Format(dblChordalMin, strDecimals & LengthUnits)
        End Get
    End Property

#End Region

#Region " Tolerances Class "

    ''' <summary>
    ''' Grid-facing wrapper around intClassFitJIS, which is where the value is stored in m_intStream
    ''' slot 4.
    ''' </summary>
    <Description("Defines the Spline Fit Class for the component.")> _
    <PropertyOrder(491)> _
    <Category("j Tolerances JIS")> _
    Public Property Spline_Fit_Class_JIS() As enmSplineFitClassJIS
        Get
            Return intClassFitJIS
        End Get
        Set(ByVal value As enmSplineFitClassJIS)
            ' Locked objects silently ignore edits, and the grid keeps showing the old value.
            If blnLocked Then Exit Property
            intClassFitJIS = value
        End Set
    End Property
    ''' <summary>
    ''' Before it returns the JIS class, the getter refreshes warning slot 31. That slot is shared
    ''' with Tolerance_Class, so whichever getter runs last decides the warning text.
    ''' </summary>
    <Description("Defines the Tolerance class for the component.")> _
    <PropertyOrder(490)> _
    <Category("j Tolerances JIS")> _
    Public Property Tolerance_Class_JIS() As enumTolerance_ClassJIS
        Get
            ' Index 31 is the warning slot this getter and Tolerance_Class both write.
            Dim intPropertyIndex As Short = 31
            If Me.Standard = InternationalStandard.DIN_5480 Then
                ' all values are valid.
            ElseIf Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Or Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' The test reads m_intClass, the Short copy kept by Tolerance_Class's setter, and
                ' not the JIS class this property returns. A value of 8 or more raises the
                ' warning.
                If m_intClass > 7 Then
                    strWarnings(intPropertyIndex) = "A non-AGMA class is specified for an AGMA Spline."
                Else
                    strWarnings(intPropertyIndex) = ""
                End If
            Else
                ' For standards other than the two ANSI ones, any earlier warning in the slot is
                ' cleared.
                strWarnings(intPropertyIndex) = ""
            End If
            Return intClassToleranceJIS
        End Get
        Set(ByVal value As enumTolerance_ClassJIS)
            If blnLocked Then Exit Property
            intClassToleranceJIS = value
        End Set
    End Property


    ''' <summary>
    ''' The ANSI tolerance class. The getter updates warning slot 31 with the same rule as
    ''' Tolerance_Class_JIS, then returns the stored enum.
    ''' </summary>
    <Description("Defines the Tolerance class for the component.")> _
    <PropertyOrder(470)> _
    <Category("j Tolerances ANSI")> _
    Public Property Tolerance_Class() As enumTolerance_Class
        Get
            Dim intPropertyIndex As Short = 31
            If Me.Standard = InternationalStandard.DIN_5480 Then
                ' all nonclass values are valid.
            ElseIf Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Or Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' With an ANSI standard, a class of 8 or more sets the warning and 7 or less
                ' clears it. DIN 5480 leaves the slot as it was.
                If m_intClass > 7 Then
                    strWarnings(intPropertyIndex) = "A non-AGMA class is specified for an AGMA Spline."
                Else
                    strWarnings(intPropertyIndex) = ""
                End If
            Else
                strWarnings(intPropertyIndex) = ""
            End If
            Return m_strClass
        End Get
        Set(ByVal Value As enumTolerance_Class)
            If blnLocked Then Exit Property
            ' The enum and its numeric copy are written together. Other code compares the copy,
            ' m_intClass, against 7, so the two must stay in step.
            m_strClass = Value
            m_intClass = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the ANSI module standard has a fit class. Under any other standard the getter reports
    ''' n_a and the setter discards the value.
    ''' </summary>
    <Description("Defines the Spline Fit Class for the component, ANSI B92.2M-1980(R1989) only.")> _
    <PropertyOrder(471)> _
    <Category("j Tolerances ANSI")> _
    Public Property Spline_Fit_Class() As enmSplineFitClass
        Get
            If Me.Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' The first read under the module standard replaces n_a with H_h. The write goes
                ' through intClassFitANSI, whose setter skips the store when locked, but H_h is
                ' still returned from here.
                If intClassFitANSI = enmSplineFitClass.n_a Then intClassFitANSI = enmSplineFitClass.H_h
                Return intClassFitANSI
            Else
                Return enmSplineFitClass.n_a
            End If
        End Get
        Set(ByVal value As enmSplineFitClass)
            ' The standard is checked before the lock, so under other standards the setter does
            ' nothing even when unlocked.
            If Me.Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If blnLocked Then Exit Property
                ' n_a cannot be chosen by the user. It only means "not applicable" and is produced
                ' by the getter.
                If value = enmSplineFitClass.n_a Then Exit Property
                intClassFitANSI = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored directly in m_intStream slot 9. There is no lock check, so this value can change even
    ''' while blnLocked is set.
    ''' </summary>
    <Description("User input, defines the Tolerance class for the component.")> _
    <PropertyOrder(480)> _
    <Category("j Tolerances ISO 4156")> _
      Public Property Tolerance_Class_ISO_4156() As enumTolerance_Class_ISO
        Get
            ' A slot that was never set reads as 0, which is passed through as whatever enum
            ' member has value 0.
            Return m_intStream(9)
        End Get
        Set(ByVal Value As enumTolerance_Class_ISO)
            m_intStream(9) = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept in m_intStream slot 10. Like the ISO class, the setter has no lock check.
    ''' </summary>
    <Description("User input, defines the Deviation for the component.")> _
    <PropertyOrder(481)> _
    <Category("j Tolerances ISO 4156")> _
      Public Property Deviation_ISO_4156() As enumDeviationISO4156
        Get
            Return m_intStream(10)
        End Get
        Set(ByVal Value As enumDeviationISO4156)
            m_intStream(10) = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows dblTotalToleranceISO rounded to a whole number of micrometres. Other standards get
    ''' "n/a".
    ''' </summary>
    <Description("Total Tolerance for the component in um.")> _
    <PropertyOrder(482)> _
    <Category("j Tolerances ISO 4156")> _
    Public ReadOnly Property Total_Tolerance_ISO_4156() As String
        Get
            If Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' Math.Round rounds halves to even by default, so 62.5 shows as 62 and 63.5 as 64.
                Return Math.Round(dblTotalToleranceISO, 0).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Shows dblISO4156esv rounded to whole units, but only for ISO 4156.
    ''' </summary>
    <Description("Effective Clearance for the component in um.")> _
    <PropertyOrder(483)> _
    <Category("j Tolerances ISO 4156")> _
    Public ReadOnly Property Effective_Clearance_ISO_4156() As String
        Get
            If Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' This uses the same banker's rounding as Total_Tolerance_ISO_4156.
                Return Math.Round(dblISO4156esv, 0).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Hidden setting kept in m_intStream slot 6, cast to and from CADCreatingGoNoGo, with no lock
    ''' check.
    ''' </summary>
    <Browsable(False)> _
  Public Property Spline_Gages_EXT() As CADCreatingGoNoGo
        Get
            Return m_intStream(6)
        End Get
        Set(ByVal Value As CADCreatingGoNoGo)
            m_intStream(6) = Value
        End Set
    End Property
#Region " ANSI Properties "
    ''' <summary>
    ''' Formats dblFormClearance for the two ANSI standards only. DIN, JIS and ISO show "n/a".
    ''' </summary>
    <Description("Defines the Form Clearance.  This is a read only value per the selected standard/class.")> _
      <PropertyOrder(472)> _
      <Category("j Tolerances ANSI")> _
    Public ReadOnly Property Form_Clearance() As String
        Get
            Dim strFormClearance As String

            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Or Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' Uses the shared decimals-plus-units format, so this value matches the other
                ' length fields.
                strFormClearance = Format(dblFormClearance, strDecimals & LengthUnits)
                Return strFormClearance
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Formats dblMinEffectiveClearance for the ANSI standards. That property computes values for
    ''' DIN and JIS as well, but they are not shown here.
    ''' </summary>
    <Description("Defines the Minimum Effective Clearance.  This is a read only value per the selected standard/class.")> _
    <PropertyOrder(473)> _
    <Category("j Tolerances ANSI")> _
    Public ReadOnly Property Clearance_Effective_Minimum() As String
        Get
            Dim strEffectiveClearance As String
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Or Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                strEffectiveClearance = Format(dblMinEffectiveClearance, strDecimals & LengthUnits)
                Return strEffectiveClearance
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Backing store for the ANSI fit class in m_intStream slot 2. It is hidden from the grid and
    ''' read by Spline_Fit_Class and dblMinEffectiveClearance.
    ''' </summary>
    <Browsable(False)> _
     Public Property intClassFitANSI() As enmSplineFitClass
        Get
            ' A zero slot is treated as unset, so 7 is written back and returned. This write
            ' happens even when blnLocked is set.
            If m_intStream(2) = 0 Then m_intStream(2) = 7
            Return m_intStream(2)
        End Get
        Set(ByVal Value As enmSplineFitClass)
            If blnLocked Then Exit Property
            m_intStream(2) = Value
        End Set
    End Property

    ''' <summary>
    ''' Backing store for the JIS fit class in m_intStream slot 4. dblMinEffectiveClearance uses it
    ''' on the JIS branch.
    ''' </summary>
    <Browsable(False)> _
       Public Property intClassFitJIS() As enmSplineFitClassJIS

        Get
            ' Same default-on-zero rule as intClassFitANSI: an unset slot becomes 7.
            If m_intStream(4) = 0 Then m_intStream(4) = 7

            Return m_intStream(4)
        End Get
        Set(ByVal NewValue As enmSplineFitClassJIS)

            If blnLocked Then Exit Property

            m_intStream(4) = NewValue
        End Set
    End Property


    ''' <summary>
    ''' Backing store for the JIS tolerance class in m_intStream slot 3. dblTotalSplineTolerance
    ''' uses it for JIS.
    ''' </summary>
    <Browsable(False)> _
    Public Property intClassToleranceJIS() As enumTolerance_ClassJIS
        Get
            ' An unset JIS tolerance class reads as 5, and the getter stores that 5 back into the
            ' slot.
            If m_intStream(3) = 0 Then m_intStream(3) = 5
            Return m_intStream(3)
        End Get
        Set(ByVal Value As enumTolerance_ClassJIS)
            If blnLocked Then Exit Property
            m_intStream(3) = Value
        End Set
    End Property

#End Region

#End Region

#Region " Tolerance Class "
    ''' <summary>
    ''' The ANSI tolerance class as an enum. m_intClass keeps the same value as a Short for numeric
    ''' comparisons.
    ''' </summary>
    Private m_strClass As enumTolerance_Class
    Private m_intClass As Short

    ''' <summary>
    ''' A packed integer store for settings. Slots 2 through 6 and 9 through 11 are used in this
    ''' class. Only blnVisible grows the array, up to 12 elements, so the other accessors need it to
    ''' be long enough already.
    ''' </summary>
    Private m_intStream() As Integer

#Region " General Tolerance Class Properties "
    ''' <summary>
    ''' Accepts grades 4 to 12 and ignores anything else. For example, 3 or 13 leaves the old grade
    ''' unchanged.
    ''' </summary>
    <Description("Defines the DIN Tolerance Position for the component (4 through 12).")> _
     <PropertyOrder(480)> _
     <Category("j Tolerances DIN 5480-2006")> _
    Public Property Tolerance_Grade() As Short
        Get
            ' A stored grade of 0 means unset. The getter writes 8 back so that later reads and
            ' the DIN tolerance lookups agree.
            If intDINToleranceGrade = 0 Then intDINToleranceGrade = 8
            Return intDINToleranceGrade
        End Get
        Set(ByVal NewValue As Short)
            If blnLocked Then Exit Property

            ' DIN 5480 does not allow grades less than 4.
            If NewValue > 3 And NewValue < 13 Then
                intDINToleranceGrade = NewValue
            End If
        End Set
    End Property
    ''' <summary>
    ''' The DIN tolerance position. Fit joins it with the grade, and dblFilletCoef checks it for
    ''' No_Class.
    ''' </summary>
    <Description("Defines the DIN Tolerance Position for the component.")> _
     <PropertyOrder(481)> _
     <Category("j Tolerances DIN 5480-2006")> _
       Public Property Deviation() As enmTolerance_Position
        Get
            Return intDINTolerancePosition
        End Get
        Set(ByVal NewValue As enmTolerance_Position)
            If blnLocked Then Exit Property

            intDINTolerancePosition = NewValue
        End Set
    End Property
    ''' <summary>
    ''' Upper tooth thickness deviation in millimetres, using the default ToString. It applies to
    ''' both DIN standards.
    ''' </summary>
    <Description("Upper tooth thickness deviation")> _
     <PropertyOrder(482)> _
     <Category("j Tolerances DIN 5480-2006")> _
    Public ReadOnly Property As_() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return dblDINAse.ToString & "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' The same deviation as As_, in micrometres. VB's Int rounds toward negative infinity, so
    ''' -0.0125 mm becomes -13, not -12.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property As_um() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return Int((dblDINAse * 1000)).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Shows dblDINTE in millimetres for either DIN standard.
    ''' </summary>
    <Description("Actual tooth thickness tolerance")> _
   <PropertyOrder(483)> _
   <Category("j Tolerances DIN 5480-2006")> _
    Public ReadOnly Property Tact() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return dblDINTE.ToString & "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' dblDINTE times 1000, floored by Int. For example, 0.0457 mm gives 45.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Tact_um() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return Int((dblDINTE * 1000)).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' The effective tolerance is the total minus the actual. For example, T 0.071 and TE 0.045
    ''' give 0.026 mm, which may show trailing float digits because it uses plain ToString.
    ''' </summary>
    <Description("Effective tooth thickness tolerance")> _
   <PropertyOrder(484)> _
   <Category("j Tolerances DIN 5480-2006")> _
    Public ReadOnly Property Teff() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return (dblDINT - dblDINTE).ToString & "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Micrometre form of Teff, floored. A difference of 0.026 mm that is stored as 0.0259999 shows
    ''' as 25.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Teff_um() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return Int(((dblDINT - dblDINTE) * 1000)).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' The total tolerance dblDINT in millimetres. It depends on dblDINReferenceDiameter, dblModule
    ''' and Tolerance_Grade.
    ''' </summary>
    <Description("Total tooth thickness tolerance")> _
   <PropertyOrder(485)> _
   <Category("j Tolerances DIN 5480-2006")> _
    Public ReadOnly Property TG() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return dblDINT.ToString & "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Joins the Deviation enum name and the grade with a space, for example a position name
    ''' followed by " 8". Because it reads Tolerance_Grade, it also stores a grade of 8 if none was
    ''' set.
    ''' </summary>
    <Browsable(False)> _
     Public ReadOnly Property Fit() As Object
        Get
            Return (Deviation.ToString & " " & Tolerance_Grade.ToString)
        End Get
    End Property
    ''' <summary>
    ''' The total tolerance from the DIN helper, recomputed on each read from the current reference
    ''' diameter, module and grade.
    ''' </summary>
    <Browsable(False)> _
     Public ReadOnly Property dblDINT() As Double
        Get
            Return GetDimensionalTolerance_T_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
        End Get
    End Property
    ''' <summary>
    ''' The actual-tooth-thickness tolerance. It takes the same inputs as dblDINT, so Teff stays
    ''' consistent with it.
    ''' </summary>
    <Browsable(False)> _
     Public ReadOnly Property dblDINTE() As Double
        Get
            Return GetDimensionalTolerance_TE_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
        End Get
    End Property
    ''' <summary>
    ''' The minimum effective clearance. For ANSI B92.1 it is a straight-line function of tooth
    ''' count within each diametral pitch band. For module ANSI and JIS it comes from a lookup on
    ''' pitch diameter and fit class.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblMinEffectiveClearance() As Double
        Get
            Dim dblCj As Double
            ' Example: DP 8 with 20 teeth falls in the band below 10, giving 0.00001*20 + 0.0014 =
            ' 0.0016. That is then scaled by Inch and rounded to 5 places.
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                Select Case dblDiametralPitch
                    Case Is < 4
                        dblCj = 0.00002 * intNumberOfTeeth + 0.0018
                    Case Is < 6
                        dblCj = 0.000015 * intNumberOfTeeth + 0.0016
                    Case Is < 10
                        dblCj = 0.00001 * intNumberOfTeeth + 0.0014
                    Case Is < 16
                        dblCj = 0.000007 * intNumberOfTeeth + 0.0014
                    ' From DP 16 up to 48.001 the clearance is the constant 0.000015, whatever the
                    ' tooth count. Above 48.001 it is 0.
                    Case Is < 48.001
                        dblCj = 0.000015
                    Case Else
                        dblCj = 0
                End Select
                Return Round(dblCj * Inch, 5)
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' The pitch diameter is multiplied by 25.4 and divided by Inch before the lookup,
                ' and the ANSI fit class is passed with it.
                Return GetToothThicknessReductionModule((dblPitchDiameter * 25.4 / Inch), intClassFitANSI)
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' dblCj is only assigned on the B92.1 path, so DIN 5480 always returns 0 here.
                Return dblCj
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                ' JIS uses the same lookup as module ANSI, but with the JIS fit class.
                Return GetToothThicknessReductionModule((dblPitchDiameter * 25.4 / Inch), intClassFitJIS)
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Multiplies by 1000 and floors. This holds for every standard, including inch-based B92.1
    ''' values.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property MinEffectiveClearance_um() As String
        Get
            Return Int((dblMinEffectiveClearance * 1000)).ToString
        End Get
    End Property
    ''' <summary>
    ''' The getter picks a fillet coefficient from the standard, fit and pressure angle, and caches
    ''' it in m_dblFilletCoef. A value set by hand is only returned when the class is No_Class, or
    ''' when no branch below overwrites it.
    ''' </summary>
    <Browsable(False)> _
     Public Property dblFilletCoef() As Double
        Get
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' With No_Class, the value the user set is returned unchanged.
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Return m_dblFilletCoef
                Else
                    ' Pressure angles up to 30.01 choose by intFit: 0 gives 0.34 and any other
                    ' value gives 0.133. Angles up to 37.51 and up to 45.01 both give 0.34.
                    ' Anything above 45.01 keeps the cached value.
                    If dblPressureAngle <= 30.01 Then
                        Select Case intFit
                            Case 0
                                m_dblFilletCoef = 0.34
                            Case Else
                                m_dblFilletCoef = 0.133
                        End Select
                    ElseIf dblPressureAngle <= 37.51 Then
                        m_dblFilletCoef = 0.34
                    ElseIf dblPressureAngle <= 45.01 Then
                        m_dblFilletCoef = 0.34
                    End If
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Return m_dblFilletCoef
                Else
                    ' For the module standard: up to 30.01 the coefficient is 0.4 at intFit 0,
                    ' else 0.2. Up to 37.51 it is 0.3, and up to 45.01 it is 0.25.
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
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' DIN ignores the pressure angle. Only the manufacturing method matters: cold
                ' rolling gives 0.54 and any other method gives 0.16.
                If Deviation = enmTolerance_Position.No_Class Then
                    Return m_dblFilletCoef
                Else
                    If Manufacturing_Method_DIN = ManufacturingMethod.Cold_Rolling Then
                        m_dblFilletCoef = 0.54
                    Else
                        m_dblFilletCoef = 0.16
                    End If
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                ' JIS uses the same angle bands and values as the module ANSI branch. It gates on
                ' the JIS tolerance class being No_Class.
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Return m_dblFilletCoef
                Else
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
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' ISO has no No_Class check, so a manual value is replaced whenever the angle is
                ' 45.01 or less.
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
            ' Standards not named above, such as DIN 5482, return whatever was last stored.
            Return m_dblFilletCoef
        End Get
        Set(ByVal Value As Double)
            ' The setter stores without a lock check. The next read may overwrite the value unless
            ' the class is No_Class.
            m_dblFilletCoef = Value
        End Set
    End Property
    ''' <summary>
    ''' Marked NonSerialized, so this flag is not persisted by binary serialization and comes back
    ''' False after loading.
    ''' </summary>
    <NonSerialized()> _
    Private m_blnUseAutoChordal As Boolean
    <Browsable(False)> _
    Public Property blnUseAutoChordal() As Boolean
        Get
            Return m_blnUseAutoChordal
        End Get
        Set(ByVal Value As Boolean)
            m_blnUseAutoChordal = Value
        End Set
    End Property

    ''' <summary>
    ''' Slot 5 stores 0 for true and 1 for false. A slot that was never set therefore reads as true.
    ''' </summary>
    <Browsable(False)> _
    Public Property blnUseAutoPin() As Boolean
        Get
            If m_intStream(5) = 0 Then Return True
            Return False
        End Get
        Set(ByVal Value As Boolean)
            ' Any non-zero slot value reads as False, but the setter only ever writes 0 or 1.
            If Value = True Then
                m_intStream(5) = 0
            Else
                m_intStream(5) = 1
            End If
        End Set
    End Property

    ''' <summary>
    ''' Slot 11 uses the same inverted 0 = true rule as blnUseAutoPin. A freshly grown slot makes
    ''' the object visible.
    ''' </summary>
    <Browsable(False)> _
   Public Property blnVisible() As Boolean
        Get
            ' This grows the array to 12 elements and keeps the existing values, so older, shorter
            ' arrays can be read without an index error.
            If m_intStream.Length < 12 Then
                ReDim Preserve m_intStream(11)
            End If

            If m_intStream(11) = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' The setter grows the array too, so a write to slot 11 cannot fail even if the getter
            ' was never called.
            If m_intStream.Length < 12 Then
                ReDim Preserve m_intStream(11)
            End If
            If Value = True Then
                m_intStream(11) = 0
            Else
                m_intStream(11) = 1
            End If
        End Set
    End Property

    ''' <summary>
    ''' The micron-level unit label: "um" for metric and "mil" for any other unit setting.
    ''' </summary>
    <Browsable(False)> _
          Public ReadOnly Property LengthUnitsMicron() As String
        Get
            If Units = ciUnits.Metric Then
                Return "um"
            Else
                Return "mil"
            End If
        End Get
    End Property
    ''' <summary>
    ''' A single spline has no mating ratio, so the value is always 1.
    ''' </summary>
    <Browsable(False)> _
   Public ReadOnly Property dblGearRatio() As Double
        Get
            Return 1
        End Get
    End Property
#End Region

#End Region

#Region " Tolerance Variables "
    ' This routine provides the sum of the variations for each class.
    ' Note:  These tolerances are on the minor diameter and the pitch
    '        they also must apply to the major diameter.
    ' There are two different tolerances, Runout and circular pitch.
    ' RTAVA is the radial/tangential allowance
    '    THE RUNOUT DOES NOT HAVE TO BE RADIAL AND TANGENTIAL
    '       It just has to be the same.
    '    Everything may not need to be accounted for.
    '    Only the largest since it is a percent of pitch.

    <Browsable(False)> _
      Public ReadOnly Property dblTotalSplineTolerance() As Double
        Get
            ' For B92.1 this returns the machine tolerance plus the variation allowance for
            ' intClassANSI. The intFit test leads to the same sum on both branches.
            If Me.Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                If intFit = 2 Then
                    Return dblMachineToleranceANSI(intClassANSI) + dblVariationAllowanceANSI(intClassANSI)
                Else
                    Return dblMachineToleranceANSI(intClassANSI) + dblVariationAllowanceANSI(intClassANSI)
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                Dim dblTolerance As Double
                ' dblTotalToleranceModule gives micrometres, and the 0.001 factor turns them into
                ' millimetres. For example, 150 gives 0.15.
                dblTolerance = dblTotalToleranceModule(intClassANSI)
                Return dblTolerance * 0.001
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' DIN returns 0 here. The DIN tolerances come from dblDINT and dblDINTE instead.
                Return 0
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                Dim dblTolerance As Double
                ' JIS reuses the module formula, indexed by the JIS tolerance class.
                dblTolerance = dblTotalToleranceModule(intClassToleranceJIS)
                Return dblTolerance * 0.001
            Else
                Return 0
            End If
        End Get
    End Property

    ' Total tooth tolerance is comprised of the variations from base
    ' of index, profile and helix.
    <Browsable(False)> _
    Default Public ReadOnly Property GetEffectiveVariation(ByVal my_intClass As Integer) As Double
        Get
            ' The ANSI B92.1 branch gets a base value from the diametral pitch and tooth count,
            ' then scales it by class. The module ANSI branch combines index, profile and lead
            ' variation. ISO scales dblISOid by class.
            Dim dblT As Double
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                Dim intTeeth As Short
                Dim dblDP As Double
                intTeeth = intNumberOfTeeth
                dblDP = dblDiametralPitch
                Select Case dblDP
                    ' Example: DP 10 with 24 teeth lands in the below-12.1 band, giving
                    ' 0.000017*24 + 0.0014 = 0.001808. Class 6 multiplies that by 1.4 to get
                    ' 0.0025312, which is then scaled by Inch.
                    Case Is < 3.1
                        dblT = 0.000035 * intTeeth + 0.002
                    Case Is < 5.1
                        dblT = 0.000023 * intTeeth + 0.0018
                    Case Is < 8.1
                        dblT = 0.00002 * intTeeth + 0.0015
                    Case Is < 12.1
                        dblT = 0.000017 * intTeeth + 0.0014
                    Case Is < 20.1
                        dblT = 0.000012 * intTeeth + 0.0013
                    Case Is < 48.1
                        dblT = 0.000012 * intTeeth + 0.0011
                    Case Is < 80.1
                        dblT = 0.00001 * intTeeth + 0.001
                    Case Is < 128.1
                        dblT = 0.000008 * intTeeth + 0.0009
                    Case Else
                        dblT = 0
                End Select
                ' Only classes 4 to 7 are defined. Any other class returns 0 at once and skips the
                ' rounding at the end.
                Select Case my_intClass
                    Case 4
                        dblT = dblT * 0.71 ' Class 4
                        dblT = dblT * Inch
                    Case 5
                        dblT = dblT * 1
                        dblT = dblT * Inch
                    Case 6
                        dblT = dblT * 1.4 ' Class 6
                        dblT = dblT * Inch
                    Case 7
                        dblT = dblT * 2 ' Class 7
                        dblT = dblT * Inch
                    Case Else
                        Return 0
                End Select
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' using actual formulas for total index variation, profile, and lead variations instead of just the total in a table
                Dim dblIndex As Double = GetTotalIndexVariationModule(my_intClass)
                Dim dblProfile As Double = GetTotalProfileVariationModule(my_intClass)
                Dim dblLead As Double = GetLeadVariationModule(my_intClass)
                ' The three variations are combined as a root-sum-square with a factor of 0.6. For
                ' example, 20, 15 and 10 give sqrt(725) = 26.93, times 0.6 = 16.16, then times
                ' 0.001 = 0.01616.
                dblT = 0.6 * Sqrt((dblIndex ^ 2 + dblProfile ^ 2 + dblLead ^ 2))
                dblT = dblT * 0.001
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                ' ISO uses Tolerance_Class_ISO_4156 and ignores my_intClass. It returns straight
                ' away, so the result is not rounded to 5 places.
                Select Case Tolerance_Class_ISO_4156
                    Case enumTolerance_Class_ISO.Class_4
                        Return (10 * dblISOid)
                    Case enumTolerance_Class_ISO.Class_5
                        Return (16 * dblISOid)
                    Case enumTolerance_Class_ISO.Class_6
                        Return (25 * dblISOid)
                    Case enumTolerance_Class_ISO.Class_7
                        Return (40 * dblISOid)
                    Case Else
                        Return (0)
                End Select
            End If
            ' Rounded to 5 decimals, away from floating noise. Only the two ANSI branches reach
            ' this line.
            Return Math.Round(dblT, 5)
        End Get
    End Property

    ''' <summary>
    ''' The index variation for B92.2M. The arc length Sx is Modular times the tooth count times pi
    ''' over 2, which feeds a square-root formula per class. The result is in micrometres, scaled by
    ''' 0.001.
    ''' </summary>
    Public ReadOnly Property dblTotalIndexVariationB922M(ByVal iClass As Short) As Double
        Get
            Dim dblSx As Double
            Dim dblVT As Double
            dblSx = CDbl(Modular) * intNumberOfTeeth * Math.PI / 2
            Select Case iClass
                Case 4
                    ' Example for class 5: Modular 2 with 20 teeth gives Sx = 62.83 and sqrt =
                    ' 7.93. Then 3.55*7.93 + 9 = 37.14, which becomes 0.03714.
                    dblVT = 2.5 * Sqrt(dblSx) + 6.3
                Case 5
                    dblVT = 3.55 * Sqrt(dblSx) + 9
                Case 6
                    dblVT = 5 * Sqrt(dblSx) + 12.5
                Case 7
                    dblVT = 7.1 * Sqrt(dblSx) + 18
                Case Else
                    Return 0
            End Select
            dblVT = dblVT * 0.001
            Return dblVT
        End Get
    End Property
    ''' <summary>
    ''' The profile variation grows linearly with ff, which is Modular plus 0.0125 times the module
    ''' times the tooth count.
    ''' </summary>
    Public ReadOnly Property dblTotalProfileVariationB922M(ByVal iClass As Short) As Double
        Get
            Dim ff As Double
            Dim dblVr As Double
            ff = CDbl(Modular) + 0.0125 * dblModule * intNumberOfTeeth
            Select Case iClass
                Case 4
                    ' Example for class 6: Modular 2, module 2 and 20 teeth give ff = 2.5. Then
                    ' 4*2.5 + 25 = 35, which becomes 0.035.
                    dblVr = 1.6 * ff + 10
                Case 5
                    dblVr = 2.5 * ff + 16
                Case 6
                    dblVr = 4 * ff + 25
                Case 7
                    dblVr = 6.3 * ff + 40
                Case Else
                    Return 0
            End Select
            dblVr = dblVr * 0.001
            Return dblVr
        End Get
    End Property
    ''' <summary>
    ''' The lead variation depends only on face width, through its square root.
    ''' </summary>
    Public ReadOnly Property dblLeadVariationB922M(ByVal iClass As Short) As Double
        Get
            Dim fb As Double
            Dim dblVb As Double
            fb = dblFaceWidth
            Select Case iClass
                Case 4
                    ' Example for class 7: a face width of 25 gives 2*5 + 10 = 20, which becomes
                    ' 0.020.
                    dblVb = 0.8 * Sqrt(fb) + 4
                Case 5
                    dblVb = 1 * Sqrt(fb) + 5
                Case 6
                    dblVb = 1.25 * Sqrt(fb) + 6.3
                Case 7
                    dblVb = 2 * Sqrt(fb) + 10
                Case Else
                    Return 0
            End Select
            dblVb = dblVb * 0.001
            Return dblVb
        End Get
    End Property

    ''' <summary>
    ''' Combines the pitch-diameter and tooth-thickness lookups with weights per class (10/40,
    ''' 16/64, 25/100 or 40/160). The result stays in micrometres.
    ''' </summary>
    Public ReadOnly Property dblTotalToleranceModule(ByVal iClass As Short) As Double
        Get
            Dim dblTolForPd As Double
            Dim dblTolForTp As Double
            ' Both lookups receive their lengths multiplied by 25.4 and divided by Inch.
            dblTolForPd = GetTolerancebyPDModule(dblPitchDiameter * 25.4 / Inch)
            dblTolForTp = GetTolerancebyToothThicknessModule(dblBasicToothThickness * 25.4 / Inch)
            Select Case iClass
                Case 4
                    ' Example for class 6 with lookups of 2 and 1: 25*2 + 100*1 = 150.
                    Return 10 * dblTolForPd + 40 * dblTolForTp
                Case 5
                    Return 16 * dblTolForPd + 64 * dblTolForTp
                Case 6
                    Return 25 * dblTolForPd + 100 * dblTolForTp
                Case 7
                    Return 40 * dblTolForPd + 160 * dblTolForTp
            End Select
            ' Classes outside 4 to 7 give 0.
            Return 0
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property TotalTolerance_um() As String
        Get
            ' The ANSI enum is converted to Short for the class index. The result is floored to a
            ' whole micrometre count.
            Return Int(dblTotalToleranceModule(Tolerance_Class)).ToString
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property TotalToleranceJIS_um() As String
        Get
            ' Uses the JIS formula with the JIS class, floored the same way.
            Return Int(dblTotalToleranceJIS(Tolerance_Class_JIS)).ToString
        End Get
    End Property

    ''' <summary>
    ''' The formula and weights are the same as dblTotalToleranceModule, so JIS and module ANSI
    ''' agree for equal inputs.
    ''' </summary>
    Public ReadOnly Property dblTotalToleranceJIS(ByVal iClass As Short) As Double
        Get
            Dim dblTolForPd As Double
            Dim dblTolForTp As Double
            dblTolForPd = GetTolerancebyPDModule(dblPitchDiameter * 25.4 / Inch)
            dblTolForTp = GetTolerancebyToothThicknessModule(dblBasicToothThickness * 25.4 / Inch)
            Select Case iClass
                Case 4
                    Return 10 * dblTolForPd + 40 * dblTolForTp
                Case 5
                    Return 16 * dblTolForPd + 64 * dblTolForTp
                Case 6
                    Return 25 * dblTolForPd + 100 * dblTolForTp
                Case 7
                    Return 40 * dblTolForPd + 160 * dblTolForTp
            End Select
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' The ISO total tolerance, from dblISOid and dblISOiE weighted by the ISO class. Classes
    ''' without a case return 0.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblTotalToleranceISO() As Double
        Get
            Select Case Tolerance_Class_ISO_4156
                Case enumTolerance_Class_ISO.Class_4
                    ' Example for class 4: id 2.189 and iE 0.662 give 21.89 + 26.48 = 48.37.
                    Return (10 * dblISOid + 40 * dblISOiE)
                Case enumTolerance_Class_ISO.Class_5
                    Return (16 * dblISOid + 64 * dblISOiE)
                Case enumTolerance_Class_ISO.Class_6
                    Return (25 * dblISOid + 100 * dblISOiE)
                Case enumTolerance_Class_ISO.Class_7
                    Return (40 * dblISOid + 160 * dblISOiE)
            End Select
            Return (0)
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property dblISOid() As Double
        Get
            ' Up to 500 mm the value is 0.45 times the cube root of the diameter plus 0.001 times
            ' the diameter. For example, 100 mm gives 2.089 + 0.1 = 2.189. Above 500 mm it becomes
            ' linear, so 600 mm gives 2.4 + 2.1 = 4.5.
            If dblPitchDiameterMM <= 500 Then
                Return 0.45 * dblPitchDiameterMM ^ (1 / 3) + 0.001 * dblPitchDiameterMM
            Else
                Return 0.004 * dblPitchDiameterMM + 2.1
            End If
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property dblISOiE() As Double
        Get
            ' Uses the same cube-root form on the basic tooth thickness. For example, 3.1416 gives
            ' 0.659 + 0.003 = 0.662.
            Return 0.45 * dblBasicToothThickness ^ (1 / 3) + 0.001 * dblBasicToothThickness
        End Get
    End Property


    ''' <summary>
    ''' The addendum modification. Most standards take the coefficient times the module, or times 1
    ''' over DP scaled by Inch. DIN 5482 uses a fixed value per tooth count instead.
    ''' </summary>
    <Browsable(False)> _
     Public ReadOnly Property dblAddendumModification() As Double
        Get
            Dim dblT As Double
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' Example: a coefficient of 0.5 with DP 10 gives 0.05 times Inch.
                dblT = dblAddModCoef * 1 / dblDiametralPitch * Inch
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                dblT = dblAddModCoef * dblModule
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                dblT = dblAddModCoef * dblModule
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' DIN 5482 returns straight from this table. Tooth counts that are not listed,
                ' such as 11 or 45, return 0.
                Select Case intNumberOfTeeth
                    Case 8
                        Return 0.5
                    Case 9
                        Return 0.7
                    Case 10
                        Return 0.4
                    Case 12
                        Return -0.2
                    Case 13
                        Return 0.0
                    Case 14
                        Return 0.55
                    Case 15
                        Return 0.302
                    Case 16
                        Return 0.327
                    Case 17
                        Return 0.102
                    Case 18
                        Return 0.675
                    Case 19
                        Return 0.0
                    Case 20
                        Return 0.049
                    Case 21
                        Return 0.099
                    Case 22
                        Return -0.181
                    Case 23
                        Return 0.119
                    Case 24
                        Return -0.181
                    Case 25
                        Return -0.231
                    Case 26
                        Return 0.019
                    Case 27
                        Return 0.518
                    Case 28
                        Return 0.768
                    Case 29
                        Return -0.434
                    Case 30
                        Return 0.015
                    Case 31
                        Return -0.034
                    Case 32
                        Return -0.184
                    Case 33
                        Return -0.134
                    Case 34
                        Return 0.315
                    Case 35
                        Return 0.765
                    Case 36
                        Return 0.715
                    Case 37
                        Return -2.425
                    Case 38
                        Return -2.05
                    Case 39
                        Return -1.673
                    Case 40
                        Return -1.799
                    Case 41
                        Return -1.923
                    Case 42
                        Return -1.549
                    Case 43
                        Return -1.175
                    Case 44
                        Return -1.299
                    Case Else
                        Return 0

                End Select

            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                dblT = dblAddModCoef * dblModule
            End If
            ' For ISO and any other standard not listed, dblT keeps its default of 0.
            Return dblT
        End Get
    End Property

#End Region

End Class
