Imports System.ComponentModel
Imports System.Math
Imports GearTrax.OrderedPropertyGrid

<Serializable(), TypeConverter(GetType(PropertySorter))>
Partial Public Class SplineExternal
    Inherits SplineInherit

    ''' <summary>
    ''' Private minor diameter written only by the DIN 5480 branch of the Dedendum setter, as pitch
    ''' diameter minus twice the dedendum. Example: pitch 50 and dedendum 1.25 store 47.5.
    ''' </summary>
    Private m_dblMinorDiameterMaxExternal As Double
#Region " 00.   All Properties "

#Region " a) Specifications "

#Region " i.  Tolerance Class "

#End Region

#End Region

#Region " b) Part Modeling "

#Region " i.  Units "
    ''' <summary>
    ''' SwitchUnits compares its argument against this getter, and the getter can rewrite
    ''' m_intUnits. So even a plain read under SAE or a listed metric standard changes the stored
    ''' unit without converting any length.
    ''' </summary>
    <Category("b Part Modeling"),
    Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units As ciUnits
        Get
            ' The getter writes the standard's fixed unit back into m_intUnits: inches for SAE,
            ' metric for the listed metric standards. A stored choice therefore survives only for
            ' standards not named here.
            If Standard = InternationalStandard.SAE Then
                ' Example: with Standard SAE and m_intUnits Metric, a read stores and returns
                ' Inches, while the face width keeps the number it had.
                m_intUnits = ciUnits.Inches
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                m_intUnits = ciUnits.Metric
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                m_intUnits = ciUnits.Metric
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                m_intUnits = ciUnits.Metric
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                m_intUnits = ciUnits.Metric
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                m_intUnits = ciUnits.Metric
            End If
            ' For ANSI_Diametral_B92_1_1996, or any standard not tested above, the stored choice
            ' is returned as the user set it.
            Return m_intUnits
        End Get
        Set(value As ciUnits)
            ' Every setter in this class returns without change while blnLocked is set.
            If blnLocked Then Return
            ' DIN 5480 and DIN 5482 stay metric; a request for inches is ignored silently.
            If (Standard <> InternationalStandard.DIN_5480 And Standard <> InternationalStandard.DIN_5482) Or value = ciUnits.Metric Then
                ' SwitchUnits runs only on a real change, so choosing the current unit again does
                ' no conversion.
                If value <> m_intUnits Then
                    ' The field is written before SwitchUnits runs because SwitchUnits exits
                    ' unless its argument matches the Units getter. For standards without a fixed
                    ' unit, that getter returns m_intUnits.
                    m_intUnits = value
                    ' Example: under SAE with m_intUnits Inches, setting Metric stores Metric.
                    ' SwitchUnits then reads Units, whose getter puts Inches back, so Metric no
                    ' longer matches, nothing is converted and the unit stays Inches.
                    SwitchUnits(m_intUnits)
                End If
            End If
        End Set
    End Property
#End Region

#End Region

#Region " c) Tool Geometry "

#Region "  i.  Pitch Diameter "

#End Region

#End Region

#Region " d) Gear Data "

#Region "  i.  Standard "

    ''' <summary>
    ''' Integer backing fields for the DIN tolerance position and grade. In this class they are read
    ''' and written through the Short properties intDINTolerancePosition and intDINToleranceGrade
    ''' further down, which narrow and widen the value.
    ''' </summary>
    Dim m_intDINTolerancePosition As Integer = 7
    Dim m_intDINToleranceGrade As Integer = 8
    ''' <summary>
    ''' Public field created with each instance. Because it is a field rather than a property, the
    ''' property grid does not list it, and callers reach the same object for the life of this
    ''' spline.
    ''' </summary>
    Public Annotation As New AnnotationSplineExternal

    ''' <summary>
    ''' Starts at tolerance class 5 like the internal spline. Slot 0 of m_dblStream is the SAE
    ''' nominal diameter, which starts at 1.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        ' The implicit base constructor runs first, so the arrays created below replace whatever
        ' it put in m_intStream and m_dblStream.
        strName = Name
        ' VB array bounds give the upper index: 12 integer slots (0 to 11) and 10 double slots (0
        ' to 9). Slot 7 of the integer array backs Recalculate.
        m_intStream = New Integer(11) {}
        m_dblStream = New Double(9) {}
        m_dblStream(0) = 1
        ' The enum and its integer twin are set together so that code reading either one sees
        ' class 5.
        m_strClass = enumTolerance_Class.Class_5 : m_intClass = 5
    End Sub

    ''' <summary>
    ''' Browsable(False) hides this from the grid. Any nonzero value in m_intStream(7) reads as
    ''' True, while the setter only ever writes 0 or 1.
    ''' </summary>
    <Browsable(False)>
    Public Property Recalculate() As Boolean
        Get
            Return m_intStream(7) <> 0
        End Get
        Set(ByVal Value As Boolean)
            If Value Then m_intStream(7) = 1 Else m_intStream(7) = 0
        End Set
    End Property

    ''' <summary>
    ''' Conversion runs only when Value equals the current Units, that is after the Units setter has
    ''' stored it. Standards with tolerance tables rebuild their limits, so only the face width and,
    ''' for the others, the stored limits are scaled.
    ''' </summary>
    Public Sub SwitchUnits(ByVal Value As ciUnits)
        ' Example: under DIN 5480 a call with Inches exits here because the getter reports Metric.
        ' The Units setter calls this after storing the new unit, which is why the check passes
        ' for standards without a fixed unit.
        If Value <> Units Then Exit Sub
        Dim ConvFactor As Double = 25.4
        ' Example: a face width of 1 becomes 25.4 after the multiply, and with Inch equal to 1 a
        ' face width of 25.4 becomes 1. The factor is applied once per call, so a second call in
        ' the same unit would scale again.
        If Inch = 1 Then ConvFactor = 1 / 25.4
        ' Face width is scaled outside the Select, so the standards in the empty Case below still
        ' have it converted.
        dblFaceWidth *= ConvFactor
        Select Case Standard
            ' Because this Case has no statements, DIN 5480, JIS B 1603, ANSI B92.2M and SAE
            ' convert only the face width. DIN 5482, ISO 4156, ANSI B92.1 and any other standard
            ' reach Case Else.
            Case InternationalStandard.DIN_5480, InternationalStandard.JIS_B_1603, InternationalStandard.ANSI_Module_B92_2M_1980_R1989, InternationalStandard.SAE
            Case Else
                ' All ten limits are multiplied by the same factor. Example: with Inch equal to 1,
                ' a major diameter of 30 becomes 30 / 25.4 ≈ 1.1811.
                dblMaxActualToothThickness *= ConvFactor
                dblMaxEffectiveToothThickness *= ConvFactor
                dblMinActualToothThickness *= ConvFactor
                dblMinEffectiveToothThickness *= ConvFactor
                dblMinorDiameterMax *= ConvFactor
                dblMinorDiameterMin *= ConvFactor
                dblMajorDiameterMax *= ConvFactor
                dblMajorDiameterMin *= ConvFactor
                dblAddendum *= ConvFactor
                dblDedendum *= ConvFactor
        End Select
    End Sub

    ''' <summary>
    ''' Assigning this property has side effects: the setter can change units, fit and addendum
    ''' modification coefficient, and the getter rewrites a warning slot.
    ''' </summary>
    <Category("a Standard"), OrderedPropertyGrid.PropertyOrder(500),
    Description("Defines the international standard for the component.")>
    Public Property Standard() As SplineInherit.InternationalStandard
        Get
            ' Each read writes warning 60: the replacement-only note for DIN 5482, else empty.
            Dim intPropOrder As Short = 60
            ' The warning text is rewritten on every read, so any code that reads Standard,
            ' including the Units setter, refreshes slot 60.
            If m_strStandard = InternationalStandard.DIN_5482 Then
                strWarnings(intPropOrder) = "Internal and external spline profiles according to DIN 5482 apply only to orders for replacements. For new designs, spline systems DIN 5480 should be used."
            Else
                strWarnings(intPropOrder) = ""
            End If
            Return m_strStandard
        End Get
        Set(ByVal Value As SplineInherit.InternationalStandard)
            ' Same transitions as the internal spline. Entering DIN 5480 resets an invalid
            ' module/teeth pair to module 2 with 16 teeth, and a shaft takes +0.45.
            If m_strStandard <> InternationalStandard.DIN_5480 And Value = InternationalStandard.DIN_5480 Then
                ' The check sees the current module and tooth count, before m_strStandard changes.
                ' If the pair fails, a diametral pitch of 12.7 gives module 25.4 / 12.7 = 2.
                If Formulas.blnDINTeethCheck(dblModule, intNumberOfTeeth) = False Then
                    dblDiametralPitch = 12.7
                    intNumberOfTeeth = 16
                End If
                ' The 0.45 coefficient is written whether or not the module and tooth pair was
                ' replaced.
                m_dblAddModCoef = 0.45
            ElseIf m_strStandard <> InternationalStandard.SAE And Value = InternationalStandard.SAE Then
                ' Entering SAE sets fit code 11 and stores the name of SAE_To_Slide_No_Load in
                ' m_strFit. This branch leaves m_dblAddModCoef as it was.
                m_intFit = 11
                m_strFit = RootAndFit.SAE_To_Slide_No_Load.ToString
            Else
                ' The Else also catches re-selecting the current standard. So choosing DIN 5480
                ' again clears its 0.45 coefficient, and choosing SAE again clears the coefficient
                ' as well.
                m_dblAddModCoef = 0
            End If
            ' The standard is stored before the unit switch so that the Units setter and
            ' SwitchUnits see the new one. Example: moving from SAE in inches to DIN 5480 sets
            ' Metric, and SwitchUnits converts the face width but, for DIN 5480, not the limits.
            m_strStandard = Value
            If Value = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Or Value = InternationalStandard.ISO_4156_1_2021 Or Value = InternationalStandard.DIN_5480 Or Value = InternationalStandard.DIN_5482 Or Value = InternationalStandard.JIS_B_1603 Then
                ' The raw field is tested, not Units, because reading Units under a metric
                ' standard would already write Metric into m_intUnits. The Units setter would then
                ' see no change and skip the conversion.
                If m_intUnits = ciUnits.Inches Then Units = ciUnits.Metric
            ElseIf Value = InternationalStandard.SAE Then
                ' This mirrors the metric case: a metric model moving to SAE has its face width
                ' converted once. ANSI B92.1 is in neither list, so moving to it changes no unit.
                If m_intUnits = ciUnits.Metric Then Units = ciUnits.Inches
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter can rewrite m_intFit under SAE, ISO 4156 and the remaining standards, so merely
    ''' displaying the grid may change the stored fit. The DIN branches return a corrected value
    ''' without storing it.
    ''' </summary>
    <Category("a Standard"), OrderedPropertyGrid.PropertyOrder(501),
    Description("Defines the root and fit for the component.")>
    Public Property Root_and_Fit() As SplineInherit.RootAndFit
        Get
            ' The same corrections as the internal spline: DIN 5482 is always flat root side
            ' fit, SAE only takes its own fits, and ISO 4156 has no major diameter fit.
            If Standard = InternationalStandard.DIN_5480 Then
                ' Under DIN 5480 only code 2 survives. Any other stored code reads as
                ' Flat_Root_Side_Fit while m_intFit keeps its old number.
                If m_intFit = 2 Then Return m_intFit
                Return RootAndFit.Flat_Root_Side_Fit
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                Return RootAndFit.Flat_Root_Side_Fit
            ElseIf Standard = InternationalStandard.SAE Then
                ' Codes 0, 1 and 2 become 11 and are stored, so later reads under SAE find 11
                ' directly.
                If m_intFit = 0 Or m_intFit = 2 Or m_intFit = 1 Then m_intFit = 11
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                If m_intFit = 2 Then
                    m_intFit = 0
                    m_strFit = 0
                End If
            Else
                ' This Else serves JIS B 1603, ANSI B92.1, ANSI B92.2M and any other unlisted
                ' standard: codes 10, 11 and 12 become 1 and are stored. Example: a model moved
                ' from SAE with code 11 reads as code 1 here.
                If m_intFit = 10 Or m_intFit = 11 Or m_intFit = 12 Then m_intFit = 1
            End If
            ' The integer is returned through the RootAndFit type, so a code with no enum member
            ' comes back as a bare number.
            Return m_intFit
        End Get
        Set(ByVal Value As SplineInherit.RootAndFit)
            ' Any value is stored in both fields as given, with no lock check and no per-standard
            ' check. The corrections happen only when the getter is next read.
            m_strFit = Value
            m_intFit = Value
        End Set
    End Property

    <Category("a Standard"), OrderedPropertyGrid.PropertyOrder(502),
    Description("Sets the manufacturing method for the component.")>
    Public Property Manufacturing_Method_DIN() As ManufacturingMethod
        Get
            Return m_strManufacturingMethod
        End Get
        Set(ByVal Value As ManufacturingMethod)
            ' Only the lock guards the write, and the method is accepted for every standard, not
            ' only the DIN ones.
            If Not blnLocked Then m_strManufacturingMethod = Value
        End Set
    End Property

    ''' <summary>
    ''' The designation is built fresh on each read from the current fields and the corrected
    ''' Root_and_Fit and class getters. It has no backing store and needs no update when its inputs
    ''' change.
    ''' </summary>
    <Category("a Standard"), OrderedPropertyGrid.PropertyOrder(503), Description("")>
    Public ReadOnly Property Designation() As String
        Get
            ' The shaft counterparts of the internal designations: W instead of N for DIN 5480,
            ' profile B for DIN 5482 and EXT with the fit letter for ANSI.
            Dim s As String
            If Standard = InternationalStandard.DIN_5480 Then
                ' Example: reference diameter 25, module 1.25, pressure angle 30 and 18 teeth give
                ' "DIN 5480-W25x1.25x30x18x", followed by the Tolerance_Grade and Deviation texts.
                ' The "#.###" format drops trailing zeros and prints 0.8 as ".8".
                s = "DIN 5480-W"
                ' Root_and_Fit is read through its getter, so the DIN 5480 correction has already
                ' run. With a major diameter fit the letter follows W, as in "DIN 5480-WA25x…".
                If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then s &= "A"
                Return s & Format$(dblDINReferenceDiameter, "#.###") & "x" & Format$(dblModule, "#.###") & "x" & Format$(dblPressureAngle, "#.###") & "x" &
                    intNumberOfTeeth.ToString & "x" & Tolerance_Grade.ToString & Deviation.ToString
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' The diameters use plain ToString, not Format, so they print at full precision.
                ' Example: 30 and 27 give "B 30x27 DIN 5482".
                Return "B " & dblMajorDiameterMax.ToString & "x" & dblMinorDiameterMax.ToString & " DIN 5482"
            ElseIf Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' Example: 24 teeth, pitch 12/24, 30 degrees, a fillet root side fit and Class_5
                ' give "EXT 24Z x 12/24 x 30R x 5 ANSI B92.1-1996". Any other fit prints P instead
                ' of R.
                s = "EXT " & intNumberOfTeeth.ToString & "Z x " & Format$(dblNormalPitch, "##.###") & "/" & Format$(dblStubPitch, "##.###") & " x " & Format$(dblPressureAngle, "##.###")
                If Root_and_Fit = RootAndFit.Fillet_Root_Side_Fit Then s &= "R x " Else s &= "P x "
                ' Right with a length of 1 keeps the last character of the enum name, so Class_5
                ' contributes "5".
                Return s & Right(Tolerance_Class.ToString, 1) & " ANSI B92.1-1996"
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                s = "EXT " & intNumberOfTeeth.ToString & "Z x " & Format$(dblModule, "##.###") & "m x " & Format$(dblPressureAngle, "##.###")
                If Root_and_Fit = RootAndFit.Fillet_Root_Side_Fit Then s &= "R x " Else s &= "P x "
                ' The metric form appends the last character of both the tolerance class name and
                ' the fit class name. Example with module 2: "EXT 24Z x 2m x 30R x 5", then the
                ' fit class character and the standard's name.
                Return s & Right(Tolerance_Class.ToString, 1) & Right(Spline_Fit_Class.ToString, 1) & " ANSI B92.2M-1980"
            End If
            ' SAE, ISO 4156, JIS B 1603 and any other standard not matched above show "N/A".
            Return "N/A"
        End Get
    End Property

    <Category("c Pitch"), OrderedPropertyGrid.PropertyOrder(510),
    Description("Diametral Pitch is used in imperial system gears.")>
    Public Property Pitch_Diametral() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format$(m_dblDiametralPitch, strDecimals & "00")
        End Get
        Set(ByVal Value As String)
            If blnLocked Then Exit Property
            Dim value2 As Double
            Dim blnFound As Boolean
            ' Nothing changes unless ExtractSimpleValue reports a parsed number in blnFound.
            ExtractSimpleValue(Value, value2, 4, blnFound)
            If blnFound Then
                dblDiametralPitch = value2
                ' SetAllMateDPs runs only on a successful parse, after the new pitch is stored.
                ' The Modular setter also writes dblDiametralPitch but does not call it.
                SetAllMateDPs()
            End If
        End Set
    End Property

    <Category("c Pitch"), OrderedPropertyGrid.PropertyOrder(511),
    Description("Stub Diametral Pitch is used with Old American Standard.  Always twice the diametral pitch for an external spline.")>
    Public ReadOnly Property Pitch_Diametral_Stub() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            ' This property is read-only. It is shown for every standard except SAE, with a fixed
            ' four-decimal format rather than strDecimals.
            Return Format$(dblStubPitch, "0.0000")
        End Get
    End Property

    <Category("c Pitch"), OrderedPropertyGrid.PropertyOrder(512),
    Description("Module is used in metric system gears.  Module = 25.4 / diametral pitch.")>
    Public Property Modular() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            ' The module is shown with five decimals, the same precision the setter parses.
            Return Format$(dblModule, "0.00000")
        End Get
        Set(ByVal Value As String)
            If blnLocked Then Exit Property
            Dim value2 As Double
            Dim blnFound As Boolean
            ExtractSimpleValue(Value, value2, 5, blnFound)
            If Not blnFound Then Exit Property
            ' Only DIN 5480 checks the preferred series and recomputes the coefficient. Every
            ' standard then gets a diametral pitch of 25.4 / module further down.
            If Standard = InternationalStandard.DIN_5480 Then
                ' A module outside the preferred series only warns. The shaft takes the
                ' coefficient for its reference diameter with the formula's own sign.
                Select Case Round(value2, 4)
                    ' Rounding to four places lets a typed 1.25004 match 1.25. The empty Case
                    ' means a listed module passes without a message.
                    Case 0.5, 0.6, 0.75, 0.8, 1, 1.25, 1.5, 1.75, 2, 2.5, 3, 4, 5, 6, 8, 10
                    Case Else
                        ' The message only warns: the setter continues and the module is still
                        ' applied.
                        MessageBox.Show("The value is not in the preferred series for DIN splines.", "GearTrax")
                End Select
                ' Example: module 2.5 gives a diametral pitch of 25.4 / 2.5 = 10.16.
                dblDiametralPitch = 25.4 / value2
                ' CShort rounds to the nearest whole number, with halves going to even. So 24.6
                ' becomes 25 and 24.5 becomes 24 before the coefficient lookup.
                Dim intRefDia As Short = CShort(dblDINReferenceDiameter)
                ' The lookup receives the typed module value2 directly, together with the tooth
                ' count narrowed to Short.
                dblAddModCoef = Formulas.dblDINShaftAddModCoef(value2, intRefDia, CShort(intNumberOfTeeth))
            End If
            ' Every standard reaches this line, and for DIN 5480 it writes the same value again. A
            ' parsed 0 gives Infinity, since Double division in VB does not throw.
            dblDiametralPitch = 25.4 / value2
        End Set
    End Property

    <Category("c Pitch"), OrderedPropertyGrid.PropertyOrder(513),
    Description("Circular Pitch is the arc length of a single pitch at the pitch diameter.")>
    Public Property Pitch_Circular As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblCirclePitch, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ' The parser is passed the same LengthUnits string that the getter appends in its
            ' format. Only the circular pitch changes here, not the diametral pitch or the module.
            ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK Then dblCirclePitch = dblTemp
        End Set
    End Property

    <Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(420),
    Description("Defines the number of teeth for this component.")>
    Public Property Number_of_teeth As Double
        Get
            ' The Integer tooth count is exposed as Double, so the grid accepts fractional input,
            ' which the setter then validates.
            Return intNumberOfTeeth
        End Get
        Set(ByVal value As Double)
            If blnLocked Then Exit Property
            If Standard = InternationalStandard.SAE Then
                ' SAE takes only 4, 6, 10 or 16 teeth.
                If value = 4 Or value = 6 Or value = 10 Or value = 16 Then
                    ' The backing field is written directly here, while the generic branch below
                    ' goes through intNumberOfTeeth.
                    m_intNumberofTeeth = CInt(value)
                Else
                    ' A rejected SAE count leaves the tooth count unchanged after the message.
                    MessageBox.Show("The number of teeth for a SAE is limited to 4, 6, 10 or 16", "GearTrax", MessageBoxButtons.OK)
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' Set with the DIN series check by the spline screen.
            Else
                ' Counts must be above 0 and at most intMaxNumTeeth from the global options. CInt
                ' rounds halves to even, so 12.5 stores 12. Out-of-range input is dropped without
                ' a message.
                If value <= Default1.objOptions.intMaxNumTeeth And value > 0 Then intNumberOfTeeth = CInt(value)
            End If
        End Set
    End Property

    <Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(421),
    Description("Pressure Angle is the angle of the tooth at the pitch diameter.")>
    Public Property Pressure_Angle As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            ' Angle_Units is appended to the format string in the same way LengthUnits is for
            ' lengths.
            Return Format(dblPressureAngle, strDecimals & Angle_Units)
        End Get
        Set(value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractDegreeValue(value, dblTemp, 4, blnOK)
            ' The parsed angle goes straight to m_dblPressureAngle. This setter does not recompute
            ' the base or form diameter.
            If blnOK Then m_dblPressureAngle = dblTemp
        End Set
    End Property

    <Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(523),
    Description("Pitch Diameter is a theoretical diameter of the spline.")>
    Public Property Diameter_Pitch As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            ' Only the pitch diameter changes here. The addendum, the dedendum and the major and
            ' minor diameters keep their stored values in this setter.
            If blnOK Then dblPitchDiameter = dblTemp
        End Set
    End Property

    <Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(525),
    Description("Defines the Maximum Major Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Major_Maximum As String
        Get
            ' The maximum major diameter is shown for every standard, SAE included, unlike the
            ' pitch fields, which show "n/a" under SAE.
            Return Format(dblMajorDiameterMax, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ' blnNoClass shows its own message when it returns False, so this setter adds none.
            If blnNoClass() Then
                ' In a single-line If, the statements joined by a colon all belong to the Then
                ' part. So the addendum is updated only when a diameter was parsed.
                ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                ' The addendum follows the maximum major diameter: (42.5 - 40) / 2 = 1.25.
                If blnOK Then dblMajorDiameterMax = dblTemp : dblAddendum = (dblTemp - dblPitchDiameter) / 2
            End If
        End Set
    End Property

    <Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(526),
    Description("Defines the Minimum Major Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Major_Minimum As String
        Get
            Return Format(dblMajorDiameterMin, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            If blnNoClass() Then
                ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                ' Unlike the maximum, the minimum major diameter updates no other field.
                If blnOK Then dblMajorDiameterMin = dblTemp
            End If
        End Set
    End Property

    ''' <summary>
    ''' True when the standard's class (the tolerance position for DIN 5480) is No_Class, so a
    ''' derived diameter may be typed in. Otherwise it says why not and returns False.
    ''' </summary>
    Private Function blnNoClass() As Boolean
        ' DIN 5482 falls through to the Else branch and is judged by Tolerance_Class, whereas the
        ' tooth thickness setters judge DIN 5482 by Deviation.
        If Standard = InternationalStandard.DIN_5480 Then
            If Deviation = enmTolerance_Position.No_Class Then Return True
            MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
        ElseIf Standard = InternationalStandard.JIS_B_1603 Then
            If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then Return True
            ' JIS uses its own class enum, so No_Class in Tolerance_Class does not unlock JIS
            ' fields.
            MessageBox.Show("This is normally read only unless 'No Class' is specified.", "GearTrax")
        Else
            If Tolerance_Class = enumTolerance_Class.No_Class Then Return True
            MessageBox.Show("This is normally read only unless 'No Class' is specified.", "GearTrax")
        End If
        ' False is returned only after a message has been shown, so callers treat it as already
        ' explained to the user.
        Return False
    End Function

    ''' <summary>
    ''' Hidden wrapper for slot 0 of m_dblStream, with no lock check and no size-list check.
    ''' Diameter_Nominal_SAE validates a value before writing it through here.
    ''' </summary>
    <Browsable(False)> Public Property dblDiameterNominalSAE As Double
        Get
            Return m_dblStream(0)
        End Get
        Set(ByVal value As Double)
            m_dblStream(0) = value
        End Set
    End Property

    <Browsable(False)>
    Private Property intDINTolerancePosition() As Short
        Get
            ' This property is private and hidden from the grid. The Integer field is narrowed to
            ' Short on read and widened on write.
            Return CType(m_intDINTolerancePosition, Short)
        End Get
        Set(ByVal Value As Short)
            m_intDINTolerancePosition = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property intDINToleranceGrade() As Short
        Get
            ' Public counterpart for the tolerance grade, hidden from the grid by
            ' Browsable(False).
            Return CType(m_intDINToleranceGrade, Short)
        End Get
        Set(ByVal Value As Short)
            m_intDINToleranceGrade = Value
        End Set
    End Property
#End Region

#Region " ii.  Number of Teeth "

#End Region

#Region " iii.  Pressure Angle "

#End Region

#Region " iv.  Pitch Diameter "

#End Region

#Region " v.  Base Diameter "

#End Region

#Region " vi.  Addendum "

#End Region

#Region " vii.  Number of Teeth to Gage Over "

#End Region

#End Region

#Region " e) Spline Geometry Data "

#Region "  i.  Minor Diameter Maximum "
    ''' <summary>
    ''' The three setter branches repeat the same parse-and-store steps, and only the gate and the
    ''' message differ. A change to the dedendum rule therefore has to be made in all three.
    ''' </summary>
    <Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(427),
Description("Defines the Maximum Minor Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Minor_Maximum As String
        Get
            Return Format(dblMinorDiameterMax, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked Then Return
            ' DIN 5480 is gated by the tolerance position (Deviation), JIS B 1603 by its own class
            ' enum, and every other standard by Tolerance_Class.
            If Standard = InternationalStandard.DIN_5480 Then
                ' DIN 5480 consults Deviation rather than Tolerance_Class.
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    ' Unparseable input leaves every field unchanged.
                    If Valid Then
                        dblMinorDiameterMax = Measure
                        ' The dedendum is kept consistent with the new minor diameter. Example:
                        ' pitch 50, minor 47 gives a dedendum of (50 - 47) / 2 = 1.5.
                        dblDedendum = (dblPitchDiameter - Measure) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                ' The JIS unlock depends on Tolerance_Class_JIS alone.
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then
                        dblMinorDiameterMax = Measure
                        ' This is the same dedendum rule as the DIN branch: dedendum = (pitch −
                        ' minor) / 2.
                        dblDedendum = (dblPitchDiameter - Measure) / 2
                    End If
                Else
                    MessageBox.Show("This is normally read only unless 'No Class' is specified.", "GearTrax")
                End If
            Else
                ' ISO 4156, both ANSI standards, DIN 5482 and SAE land here and are judged by
                ' Tolerance_Class.
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then
                        dblMinorDiameterMax = Measure
                        dblDedendum = (dblPitchDiameter - Measure) / 2
                    End If
                Else
                    MessageBox.Show("This is normally read only unless 'No Class' is specified.", "GearTrax")
                End If
            End If
        End Set
    End Property
#End Region

#Region " ii.  Minor Diameter Minimum "
    ''' <summary>
    ''' No dedendum follows the minimum minor diameter; only the maximum drives it.
    ''' </summary>
    <Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(428),
Description("Defines the Minimum Minor Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Minor_Minimum As String
        Get
            Return Format(dblMinorDiameterMin, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked Then Return
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    ' Only a parsed value is stored, and the message branch stores nothing.
                    If Valid Then dblMinorDiameterMin = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMinorDiameterMin = Measure
                Else
                    MessageBox.Show("This is normally read only unless 'No Class' is specified. ", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMinorDiameterMin = Measure
                Else
                    MessageBox.Show("This is normally read only unless 'No Class' is specified. ", "GearTrax")
                End If
            End If
        End Set
    End Property
#End Region

#Region " iii.  Nominal SAE Diameter "
    <Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(429),
Description("Defines the SAE Nominal Diameter.")>
    Public Property Diameter_Nominal_SAE As String
        Get
            ' Non-SAE standards show "n/a", and the setter ignores them.
            If Standard = InternationalStandard.SAE Then
                Return Format(dblDiameterNominalSAE, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
        Set(value As String)
            If blnLocked Then Return
            ' Input under a non-SAE standard is dropped without a message.
            If Standard = InternationalStandard.SAE Then
                Dim Measure As Double
                Dim Valid As Boolean
                ' Valid is not consulted. If the parse leaves Measure at its initial 0, no list
                ' contains 0, so nothing is stored.
                ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)
                ' A nominal SAE diameter is accepted only if, rounded to four places, it is in the
                ' size list for this tooth count. The unrounded value is what gets stored. Other
                ' tooth counts and unlisted sizes are ignored without a message.
                Select Case intNumberOfTeeth
                    ' The 4- and 6-tooth splines share one list, from 0.75 through 3. Example:
                    ' 1.625 is accepted, 3.5 is not.
                    Case 4, 6
                        ' Rounding to four places lets a typed 1.50001 match the 1.5 entry.
                        Select Case Math.Round(Measure, 4)
                            Case 3, 2.5, 2.25, 2, 1.75, 1.625, 1.5, 1.375, 1.25, 1.125, 1,
                                    0.875, 0.75
                                dblDiameterNominalSAE = Measure
                        End Select
                    Case 10
                        ' The 10-tooth spline accepts the widest range, 0.75 through 6. Example:
                        ' 5.5 is accepted here but not for 4 or 6 teeth.
                        Select Case Math.Round(Measure, 4)
                            Case 6, 5.5, 5, 4.5, 4, 3.5, 3, 2.5, 2.25, 2, 1.75, 1.625, 1.5,
                                    1.375, 1.25, 1.125, 1, 0.875, 0.75
                                dblDiameterNominalSAE = Measure
                        End Select
                    Case 16
                        ' The 16-tooth list starts at 2. Example: 1.5 is ignored for 16 teeth
                        ' although it is listed for 10.
                        Select Case Math.Round(Measure, 4)
                            Case 6, 5.5, 5, 4.5, 4, 3.5, 3, 2.5, 2
                                dblDiameterNominalSAE = Measure
                        End Select
                End Select
            End If
        End Set
    End Property
#End Region

#Region " iv.  Base Diameter "
    <Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(430),
Description("Base Diameter is tangent to the pressure angle.  The involute curve cannot be within this diameter.")>
    Public ReadOnly Property Diameter_Base As String
        Get
            ' This property is read-only. Under SAE it shows "n/a" even if dblBaseDiameter holds a
            ' number.
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format(dblBaseDiameter, strDecimals & LengthUnits)
            End If
        End Get
    End Property
#End Region

#Region " v.  Involute Form Diameter "
    <Category("e Spline Geometry Data"), OrderedPropertyGrid.PropertyOrder(431),
     Description("Involute Form Diameter is the smallest diameter of the involute curve.")>
    Public ReadOnly Property Diameter_True_Involute_Form As String
        Get
            ' The same SAE rule applies to the form diameter.
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format(dblFormDiameter, strDecimals & LengthUnits)
            End If
        End Get
    End Property
#End Region

#End Region

#Region " f) Detailing "

#Region " g) Tooth Form "

#Region "  i.  Addendum "
    <Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(440),
    Description("Addendum is the length of the tooth from the pitch diameter to the major diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Addendum As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format(dblAddendum, strDecimals & LengthUnits)
            End If
        End Get
        Set(value As String)
            If blnLocked Then Return
            ' There is no JIS branch here, so JIS B 1603 is gated by Tolerance_Class like the
            ' other non-DIN standards.
            If Standard = InternationalStandard.DIN_5480 Then
                ' The addendum drives only the maximum major diameter; the minimum keeps its
                ' value.
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then
                        dblAddendum = Measure
                        ' The major diameter follows the addendum. Example: pitch 50 and addendum
                        ' 0.9 give 50 + 2 × 0.9 = 51.8.
                        dblMajorDiameterMax = dblPitchDiameter + (Measure * 2)
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'. ", "GearTrax")
                End If
            Else
                ' The message names the Tolerance Class, which matches the gate used in this
                ' branch.
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then
                        dblAddendum = Measure
                        ' This is the same rule as the DIN branch: major maximum = pitch + 2 ×
                        ' addendum.
                        dblMajorDiameterMax = dblPitchDiameter + (Measure * 2)
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            End If
        End Set
    End Property
#End Region

#Region " ii.  Dedendum "
    <Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(441),
    Description("Defines the Dedendum.  This is normally read only unless 'No Class' is specified.")>
    Public Property Dedendum As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format(dblDedendum, strDecimals & LengthUnits)
            End If
        End Get
        Set(value As String)
            If blnLocked Then Return
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then
                        ' The dedendum is stored first, and the minor diameter is then computed
                        ' from the stored field rather than from Measure; both give the same
                        ' number.
                        dblDedendum = Measure
                        ' The DIN 5480 branch writes the minor diameter to
                        ' m_dblMinorDiameterMaxExternal; the other standards write
                        ' dblMinorDiameterMax.
                        m_dblMinorDiameterMaxExternal = dblPitchDiameter - (2 * dblDedendum)
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'. ", "GearTrax")
                End If
            Else
                ' JIS falls in here too and is judged by Tolerance_Class, unlike
                ' Diameter_Minor_Maximum, which has a JIS branch.
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then
                        dblDedendum = Measure
                        ' The minor diameter follows the dedendum. Example: pitch 50 and dedendum
                        ' 1.5 give 50 - 2 × 1.5 = 47.
                        dblMinorDiameterMax = dblPitchDiameter - (Measure * 2)
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            End If
        End Set
    End Property
#End Region

#Region " iii. Addendum Modification Coefficient "
    <Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(442),
    Description("Addendum Modification Coefficient is the ratio of change of a modified tooth.  This value can be positive or negative.")>
    Public Property Addendum_Modification_Coefficient As String
        Get
            ' SAE shows "n/a", while the setter stores zero for it.
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            ElseIf Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' For DIN with 'No Class' the coefficient is shown as "n/a". Otherwise DIN shows
                ' five decimals and the remaining non-SAE standards show three.
                If Deviation = enmTolerance_Position.No_Class Then
                    Return "n/a"
                Else
                    Return Format(dblAddModCoef, "0.00000")
                End If
            Else
                Return Format(dblAddModCoef, "0.000")
            End If
        End Get
        Set(value As String)
            If blnLocked Then Return
            Dim Measure As Double
            Dim Valid As Boolean
            ' The coefficient has no unit, so it is parsed with ExtractSimpleValue rather than
            ' ExtractLinearValue.
            ExtractSimpleValue(value, Measure, 4, Valid)

            If Valid Then
                ' SAE always stores zero whatever was entered.
                If Standard = InternationalStandard.SAE Then
                    dblAddModCoef = 0
                ElseIf Standard = InternationalStandard.DIN_5480 Then
                    ' DIN 5480 and the remaining standards store the value the same way; only SAE
                    ' differs. DIN 5482 accepts a typed coefficient here, although
                    ' Addendum_Modification forces zero for it.
                    dblAddModCoef = Measure
                Else
                    dblAddModCoef = Measure
                End If
            End If
        End Set
    End Property
#End Region

#Region " iv. Addendum Modification "
    <Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(443),
    Description("Addendum Modification is the amount of addendum change of a modified tooth.  This value can be positive or negative.")>
    Public Property Addendum_Modification As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            ElseIf Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Return "n/a"
                Else
                    ' Under DIN with a tolerance position set, the length is shown; other non-SAE
                    ' standards always show it.
                    Return Format(dblAddendumModification, strDecimals & LengthUnits)
                End If
            Else
                Return Format(dblAddendumModification, strDecimals & LengthUnits)
            End If
        End Get
        Set(value As String)
            If blnLocked Then Return
            Dim Measure As Double
            Dim Valid As Boolean
            ' The entered modification is a length. Only the coefficient is stored, so the
            ' displayed modification comes from dblAddendumModification and not from this value.
            ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

            If Valid Then
                ' SAE and DIN 5482 always store a coefficient of zero.
                If Standard = InternationalStandard.SAE Then
                    dblAddModCoef = 0
                ElseIf Standard = InternationalStandard.DIN_5482 Then
                    ' DIN 5482 discards the entered length, so a valid entry resets the
                    ' coefficient to zero.
                    dblAddModCoef = 0
                ElseIf Standard = InternationalStandard.DIN_5480 Then
                    ' The length is converted to a coefficient by dividing by the module. Example:
                    ' 0.5 mm at module 2 gives 0.25.
                    dblAddModCoef = Measure / dblModule
                Else
                    ' Example for the other standards: 0.3 at module 1.5 gives 0.2. A module of 0
                    ' gives an infinite or undefined coefficient rather than an exception.
                    dblAddModCoef = Measure / dblModule
                End If
            End If
        End Set
    End Property
#End Region

#Region " v. Fillet Radius "
    <Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(444),
    Description("Fillet Radius defines the radius on the tip of the cutter, which forms a trochoidal curve tangent to the tooth root.  This is normally read only unless 'No Class' is specified.")>
    Public Property Fillet_Radius As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                ' The fillet radius is shown even with a class set; only the setter is gated.
                Return Format(dblFilletRadius, strDecimals & LengthUnits)
            End If
        End Get
        Set(value As String)
            If blnLocked Then Return
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    ' Only a parsed value is stored, and no other field is derived from the fillet
                    ' radius here.
                    If Valid Then dblFilletRadius = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'. ", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblFilletRadius = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblFilletRadius = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            End If
        End Set
    End Property
#End Region

#End Region

#Region " h) Inspection "

#Region "  i.  Tooth Thickness Maximum "
    ''' <summary>
    ''' This property sits in category "g Tooth Form" although its region is Inspection. The grid
    ''' groups it by the attribute, not the region.
    ''' </summary>
    <Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(445),
    Description("Defines the Maximum Actual Tooth Thickness.  This is normally read only unless 'No Class' is specified.")>
    Public Property Tooth_Thickness_Actual_Maximum As String
        Get
            ' The maximum actual thickness is shown for every standard, SAE included.
            Return Format(dblMaxActualToothThickness, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked Then Return
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Dim Measure As Double
                Dim Valid As Boolean
                ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                ' For DIN, parsing happens before the tolerance check, because both branches use
                ' the parsed value. With 'No Class' the thickness is stored directly; otherwise
                ' the user is offered a new coefficient.
                If Deviation = enmTolerance_Position.No_Class Then
                    If Valid Then dblMaxActualToothThickness = Measure
                Else
                    If Valid Then
                        Dim Difference, New_AddMod As Double
                        Dim Reply As DialogResult
                        Dim Message As String
                        ' The difference is measured against the stored maximum. So typing the
                        ' displayed value back gives 0, and the proposed coefficient equals the
                        ' current one.
                        Difference = Measure - dblMaxActualToothThickness
                        ' The entered thickness is not stored here. The change in thickness is
                        ' turned into a change in the addendum modification coefficient, because
                        ' each unit of profile shift moves both flanks by tan of the pressure
                        ' angle. The constant converts degrees to radians. Example: +0.1 mm
                        ' thickness, 30°, module 2 gives 0.1 / 2 / 0.57735 / 2 = +0.0433 added to
                        ' the current coefficient.
                        New_AddMod = Difference / 2 / Math.Tan(dblPressureAngle * DegToRad)
                        ' With a pressure angle of 0 the tangent is 0, and the division gives
                        ' infinity or NaN instead of throwing.
                        New_AddMod = New_AddMod / dblModule
                        ' The shift is added to the current coefficient, so repeated edits build
                        ' on whatever was accepted last.
                        New_AddMod = New_AddMod + dblAddModCoef
                        ' The message is built before the assignment, so it shows the old
                        ' coefficient next to the new one.
                        Message = "The addendum modification coefficient will be changed from " _
                        & Format(dblAddModCoef, "##0.0000") & " to " & Format(New_AddMod, "##0.0000") & Chr(13) _
                        & "Click YES to accept this new value."
                        ' The box offers Yes, No and Cancel, and no choice stores the typed
                        ' thickness itself.
                        Reply = MessageBox.Show(Message, "GearTrax", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                        ' Only Yes applies the new coefficient. No, Cancel and closing the box all
                        ' leave it unchanged.
                        If Reply = DialogResult.Yes Then dblAddModCoef = New_AddMod
                    End If
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                ' Once unlocked, JIS stores the typed thickness directly, with no coefficient
                ' proposal.
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMaxActualToothThickness = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            Else
                ' The other standards behave like JIS but are judged by Tolerance_Class.
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMaxActualToothThickness = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            End If
        End Set
    End Property
#End Region

#Region " ii.  Tooth Thickness Minimum "
    <Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(446),
    Description("Defines the Minimum Actual Tooth Thickness.  This is normally read only unless 'No Class' is specified.")>
    Public Property Tooth_Thickness_Actual_Minimum As String
        Get
            Return Format(dblMinActualToothThickness, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked Then Return
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Dim Measure As Double
                Dim Valid As Boolean
                ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                If Deviation = enmTolerance_Position.No_Class Then
                    If Valid Then dblMinActualToothThickness = Measure
                Else
                    If Valid Then
                        Dim Difference, New_AddMod As Double
                        Dim Reply As DialogResult
                        Dim Message As String
                        ' Example: a stored minimum of 1.50, a typed 1.45, 30 degrees and module
                        ' 1.25 give −0.05 / 2 / 0.57735 / 1.25 ≈ −0.0346 added to the coefficient.
                        Difference = Measure - dblMinActualToothThickness
                        ' This is the same profile-shift conversion as the maximum actual
                        ' thickness, measured against the current minimum actual thickness.
                        New_AddMod = Difference / 2 / Math.Tan(dblPressureAngle * DegToRad)
                        New_AddMod = New_AddMod / dblModule
                        New_AddMod = New_AddMod + dblAddModCoef
                        Message = "The addendum modification coefficient will be changed from " _
                        & Format(dblAddModCoef, "##0.0000") & " to " & Format(New_AddMod, "##0.0000") & Chr(13) _
                        & "Click YES to accept this new value."
                        Reply = MessageBox.Show(Message, "GearTrax", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                        ' Only Yes changes the coefficient; the stored minimum thickness is left
                        ' as it was.
                        If Reply = DialogResult.Yes Then dblAddModCoef = New_AddMod
                    End If
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMinActualToothThickness = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMinActualToothThickness = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            End If
        End Set
    End Property
#End Region

#Region " iii.  Tooth Thickness Effective Maximum "
    <Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(447),
    Description("Defines the Maximum Effective Tooth Thickness.  This is normally read only unless 'No Class' is specified.")>
    Public Property Tooth_Thickness_Effective_Maximum As String
        Get
            Return Format(dblMaxEffectiveToothThickness, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked Then Return
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Dim Measure As Double
                Dim Valid As Boolean
                ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)
                If Deviation = enmTolerance_Position.No_Class Then
                    If Valid Then dblMaxEffectiveToothThickness = Measure
                Else
                    If Valid Then
                        Dim Difference, New_AddMod As Double
                        Dim Reply As DialogResult
                        Dim Message As String
                        ' Example: a typed effective maximum 0.2 above the stored one, at 20
                        ' degrees and module 2, gives 0.2 / 2 / 0.36397 / 2 ≈ +0.1374.
                        Difference = Measure - dblMaxEffectiveToothThickness
                        ' This is the same profile-shift conversion, measured against the current
                        ' maximum effective thickness.
                        New_AddMod = Difference / 2 / Math.Tan(dblPressureAngle * DegToRad)
                        New_AddMod = New_AddMod / dblModule
                        New_AddMod = New_AddMod + dblAddModCoef
                        Message = "The addendum modification coefficient will be changed from " _
                        & Format(dblAddModCoef, "##0.0000") & " to " & Format(New_AddMod, "##0.0000") & Chr(13) _
                        & "Click YES to accept this new value."
                        Reply = MessageBox.Show(Message, "GearTrax", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                        ' As with the actual thicknesses, only Yes applies the proposed
                        ' coefficient.
                        If Reply = DialogResult.Yes Then dblAddModCoef = New_AddMod
                    End If
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMaxEffectiveToothThickness = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMaxEffectiveToothThickness = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            End If
        End Set
    End Property
#End Region

#Region " iv.  Tooth Thickness Effective Minimum "
    <Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(448),
    Description("Defines the Minimum Effective Tooth Thickness.  This is normally read only unless 'No Class' is specified.")>
    Public Property Tooth_Thickness_Effective_Minimum As String
        Get
            Return Format(dblMinEffectiveToothThickness, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked Then Return
            ' Unlike the other three thickness fields, the effective minimum offers no
            ' profile-shift change under DIN. Without 'No Class' it is only read only.
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMinEffectiveToothThickness = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'. ", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMinEffectiveToothThickness = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim Measure As Double
                    Dim Valid As Boolean
                    ExtractLinearValue(value, Measure, 4, LengthUnits, Valid)

                    If Valid Then dblMinEffectiveToothThickness = Measure
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'. ", "GearTrax")
                End If
            End If
        End Set
    End Property
#End Region

#Region " v.  Tooth Thickness Basic "
    <Category("g Tooth Form"), OrderedPropertyGrid.PropertyOrder(449),
    Description("Defines the Basic Tooth Thickness.  This value is read only.")>
    Public ReadOnly Property Tooth_Thickness_Basic As String
        Get
            ' DIN 5480 shows its own basic thickness field; every other non-SAE standard shows
            ' dblBasicToothThickness.
            If Standard = InternationalStandard.DIN_5480 Then
                Return Format(dblDinBasicToothThickness, strDecimals & LengthUnits)
            ElseIf Standard = InternationalStandard.SAE Then
                Return "n/a"
            Else
                Return Format(dblBasicToothThickness, strDecimals & LengthUnits)
            End If
        End Get
    End Property
#End Region

#Region " vi.  Pin Diameter "
    <Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(460),
    Description("Defines the Pin Diameter for measurement over pins.")>
    Public Property Pin_Diameter As String
        Get
            ' The pin diameter uses a fixed five-decimal format instead of strDecimals, matching
            ' the five-place parse in the setter.
            Return Format(dblPinDiameter, "0.00000" & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked Then Return
            Dim Measure As Double
            Dim Valid As Boolean
            ' The value is parsed to five places, matching the getter. A failed parse leaves both
            ' the diameter and blnUseAutoPin unchanged.
            ExtractLinearValue(value, Measure, 5, LengthUnits, Valid)

            If Valid Then
                ' A typed pin diameter clears blnUseAutoPin, marking the value as user-entered.
                m_dblPinDiameter = Measure
                blnUseAutoPin = False
            End If
        End Set
    End Property
#End Region

#Region " vii.  Measurement Over Pins Actual Maximum "
    <Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(461),
    Description("Defines the Actial Maximum Measurement Over Pins.  Enter a value to calculate the tooth thickness.")>
    Public Property Measurement_Over_Pins_Act_Max As String
        Get
            ' The setter below does not write dblMeasurementOverPinsActMax, so the shown value
            ' changes only if MsgOverPinMeasurement or other code updates it.
            Return Format(dblMeasurementOverPinsActMax, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked Then Return
            Dim Measure As Double
            Dim Valid As Boolean
            ' The value is parsed to five places, and an unparseable entry never reaches
            ' MsgOverPinMeasurement.
            ExtractLinearValue(value, Measure, 5, LengthUnits, Valid)

            ' The typed measurement is not stored here. It is passed to
            ' Tolerance.MsgOverPinMeasurement with a selector and flag that differ per field
            ' (2/False, 1/True, 3/False), so keep each pair with its field.
            If Valid Then Tolerance.MsgOverPinMeasurement(Me, Measure, 2, False)
        End Set
    End Property
#End Region

#Region " viii.  Measurement Over Pins Actual Minimum "
    <Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(462),
    Description("Defines the Minimum Measurement Over Pins.  Enter a value to calculate the tooth thickness.")>
    Public Property Measurement_Over_Pins_Act_Min As String
        Get
            Return Format(dblMeasurementOverPinsActMin, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked Then Return
            Dim Measure As Double
            Dim Valid As Boolean
            ExtractLinearValue(value, Measure, 5, LengthUnits, Valid)

            ' The actual minimum passes selector 1 with the flag True.
            If Valid Then Tolerance.MsgOverPinMeasurement(Me, Measure, 1, True)
        End Set
    End Property
#End Region

#Region " ix.  Measurement Over Pins Effective Maximum "
    <Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(463),
    Description("Defines the Effective Maximum Measurement Over Pins.  Enter a value to calculate the tooth thickness.")>
    Public Property Measurement_Over_Pins_Eff_Max As String
        Get
            Return Format(dblMeasurementOverPinsEffMax, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked Then Return
            Dim Measure As Double
            Dim Valid As Boolean
            ExtractLinearValue(value, Measure, 5, LengthUnits, Valid)

            ' The effective maximum passes selector 3 with the flag False; no effective-minimum
            ' entry exists in this group.
            If Valid Then Tolerance.MsgOverPinMeasurement(Me, Measure, 3, False)
        End Set
    End Property
#End Region

#Region " x.  Number of Chordal Teeth to Gage Over "
    <Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(464),
    Description("Number of Teeth to Gage Over defines the number of teeth that are used in conjunction with Chordal Measurement.  Reset the pin diameter calculation in the Tools menu.")>
    Public Property Chordal_Measurement_Teeth_to_Gage_Over As String
        Get
            ' Str adds a leading space for non-negative numbers.
            Return Str(intNumberOfTeethtoGageOver)
        End Get
        Set(value As String)
            If blnLocked Then Return
            ' IsNumeric rejects blank and non-numeric text, so CDbl cannot throw here.
            If IsNumeric(value) Then
                ' The count must be above zero and below a third of the tooth count. Example: 24
                ' teeth accepts 1 through 7. The check uses the double value before CInt rounds
                ' it.
                If CDbl(value) > 0 And CDbl(value) < intNumberOfTeeth / 3 Then
                    ' The range check runs before rounding. So with 3 teeth, a typed 0.4 passes (0
                    ' < 0.4 < 1) and CInt stores 0, while 0.6 stores 1.
                    intNumberOfTeethtoGageOver = CInt(value)
                End If
            End If
        End Set
    End Property
#End Region

#End Region

#End Region

#End Region

#Region " 01.   Member Variables "

#End Region

#Region " 02.   Constructors "

#End Region

#Region " 03.   Methods "

#Region " 01. Pin Measurement"

#End Region

#End Region

#Region " 04.   Events "

#End Region

#Region " 05.   Functions "

#Region " a) Specifications "

#Region " i.  Tolerance Class "

#End Region

#End Region

#Region " b) Part Modeling "

#Region " i.  Units "

#End Region

#End Region

#Region " c) Tool Geometry "

#Region "  i.  Pitch Diameter "

#End Region

#End Region

#Region " d) Gear Data "

#Region "  i.  Standard "

#End Region

#Region " ii.  Number of Teeth "

#End Region

#Region " iii.  Pressure Angle "

#End Region

#Region " iv.  Pitch Diameter "

#End Region

#Region " v.  Base Diameter "

#End Region

#Region " vi.  Addendum "

#End Region

#End Region

#Region " e) Spline Geometry Data "

#Region "  i.  Minor Diameter Maximum "

#End Region

#Region " ii.  Minor Diameter Minimum "

#End Region

#Region " iii.  Nominal SAE Diameter "

#End Region

#Region " iv.  Base Diameter "

#End Region

#End Region

#Region " f) Detailing "

#Region " g) Tooth Form "

#Region "  i.  Addendum "

#End Region

#Region " ii.  Dedendum "

#End Region

#Region " iii. Addendum Modification Coefficient "

#End Region

#Region " iv. Addendum Modification "

#End Region

#Region " v. Fillet Radius "

#End Region

#End Region

#Region " h) Inspection "

#Region "  i.  Tooth Thickness Maximum "

#End Region

#Region " ii.  Tooth Thickness Minimum "

#End Region

#Region " iii.  Tooth Thickness Effective Maximum "

#End Region

#Region " iv.  Tooth Thickness Effective Minimum "

#End Region

#Region " v.  Tooth Thickness Basic "

#End Region

#End Region

#End Region

#Region " 02. Form Calculations"

#End Region

#End Region

#Region " 06.   Properties "

#Region " a) Specifications "

#Region " i.  Tolerance Class "

#End Region

#Region " ii.  Tooth Tolerance Deviations "

#End Region

#Region " iii.  Automatic Pin Diameter "

#End Region

#End Region

#Region " b) Part Modeling "

#Region " i.  Units "

#End Region

#End Region

#Region " d) Gear Data "

#Region "  i.  Standard "

#End Region

#Region " ii.  Number of Teeth "

#End Region

#Region " iii.  Pressure Angle "

#End Region

#Region " iv.  Pitch Diameter "

#End Region

#Region " v.  Base Diameter "

#End Region

#Region " vi.  Addendum "

#End Region

#Region " vii.  Number of Teeth to Gage Over "

#End Region

#End Region

#Region " e) Spline Geometry Data "

#Region "  i.  Minor Diameter Maximum "

#End Region

#Region " ii.  Minor Diameter Minimum "

#End Region

#Region " iii.  Nominal SAE Diameter "

#End Region

#End Region

#Region " f) Detailing "

#Region " g) Tooth Form "

#Region "  i.  Addendum "

#End Region

#Region " ii.  Dedendum "

#End Region

#Region " iii. Addendum Modification Coefficient "

#End Region

#Region " v. Fillet Radius "

#End Region

#End Region

#Region " h) Inspection "

#Region " ii.  Pin Diameter "

#End Region

#Region "  iii.  Measurement Over Pins Actual Maximum "

#End Region

#Region " iv.  Measurement Over Pins Actual Minimum "

#End Region

#Region " v.  Measurement Over Pins Effective Maximum "

#End Region

#Region " vi.  Number of Chordal Teeth to Incude in the Inspection Calculation "

#End Region

#End Region

#End Region

#End Region
End Class
