' Exposes the internal spline's gear geometry to a property grid. String-typed browsable
' properties format stored doubles with the current unit suffix for display, and parse user text
' back through the Extract helpers. Hidden Double properties hold or derive the numbers. Branches
' depend on Standard: SAE mostly shows "n/a", while DIN 5480, DIN 5482 and JIS each follow their
' own rules. Circular pitch and module are recomputed from dblDiametralPitch on every read, and
' some getters write or clear notes in indexed slots of the object as a side effect of being read.
' Diameter, addendum and dedendum setters accept edits only under a "No Class" tolerance, and each
' keeps its paired value in step.
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

Partial Public Class SplineInternal
    Inherits SplineInherit

    ''' <summary>
    ''' Writes go through dblCirclePitch, which converts them into a diametral pitch, so the value
    ''' shown afterwards is recomputed from that pitch rather than echoed from the typed text.
    ''' </summary>
    <Category("c Pitch")> <PropertyOrder(513)> <Description("Circular Pitch is the arc length of a single pitch at the pitch diameter.")>
    Public Property Pitch_Circular As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a" Else Return Format(dblCirclePitch, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            ' Locked components ignore edits without any message; the same guard opens every
            ' grid-facing setter in this file.
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ' When parsing fails, blnOK stays False and the stored value is left unchanged, so bad
            ' text is dropped without a message.
            Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK = True Then dblCirclePitch = dblTemp
        End Set
    End Property

    ''' <summary>
    ''' This hidden flag has its own field, unlike the neighbouring flags that are packed into
    ''' m_intStream.
    ''' </summary>
    <Browsable(False)> Public Property blnUseAutoChordal As Boolean
        Get
            Return m_blnUseAutoChordal
        End Get
        Set(value As Boolean)
            m_blnUseAutoChordal = value
        End Set
    End Property

    <Browsable(False)> Public Property blnUseAutoPin As Boolean
        Get
            ' The flag is stored inverted: 0 means on, so a zeroed stream reads True, and any
            ' nonzero value reads False.
            If m_intStream(5) = 0 Then Return True Else Return False
        End Get
        Set(value As Boolean)
            If value = True Then m_intStream(5) = 0 Else m_intStream(5) = 1
        End Set
    End Property

    <Browsable(False)>
    Public Property blnVisible As Boolean
        Get
            ' The array is grown to ten entries before index 9 is read; ReDim Preserve keeps the
            ' existing entries and the new ones start at 0, which reads as visible.
            If m_intStream.Length < 10 Then ReDim Preserve m_intStream(9)
            If m_intStream(9) = 0 Then Return True Else Return False
        End Get
        Set(ByVal value As Boolean)
            If value = True Then m_intStream(9) = 0 Else m_intStream(9) = 1
        End Set
    End Property

    ' INPUT and CALCULATED
    <Browsable(False)> Public Property dblAddendumModification As Double
        Get
            Dim dblTemp As Double

            ' Gives the addendum shift as a length. ANSI module and JIS use coefficient times
            ' module, e.g. 0.5 at module 2 gives 1. The ANSI diametral form multiplies by
            ' Inch/25.4, which with module = 25.4/DP equals coefficient*Inch/DP. Standards not
            ' listed here, such as SAE, leave dblTemp at 0.
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                dblTemp = dblAddModCoef * dblModule * Inch / 25.4
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                dblTemp = dblAddModCoef * dblModule
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then dblTemp = 0 Else dblTemp = dblAddModCoef * dblModule
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' DIN 5482 returns a fixed table value per tooth count, not scaled by module; 11
                ' and counts outside 8 to 44 give 0. This branch must not read dblAddModCoef,
                ' because for DIN 5482 that getter calls back into this one.
                Select Case intNumberOfTeeth
                    Case 8 : Return 0.5
                    Case 9 : Return 0.7
                    Case 10 : Return 0.4
                    Case 12 : Return -0.2
                    Case 13 : Return 0
                    Case 14 : Return 0.55
                    Case 15 : Return 0.302
                    Case 16 : Return 0.327
                    Case 17 : Return 0.102
                    Case 18 : Return 0.675
                    Case 19 : Return 0
                    Case 20 : Return 0.049
                    Case 21 : Return 0.099
                    Case 22 : Return -0.181
                    Case 23 : Return 0.119
                    Case 24 : Return -0.181
                    Case 25 : Return -0.231
                    Case 26 : Return 0.019
                    Case 27 : Return 0.518
                    Case 28 : Return 0.768
                    Case 29 : Return -0.434
                    Case 30 : Return 0.015
                    Case 31 : Return -0.034
                    Case 32 : Return -0.184
                    Case 33 : Return -0.134
                    Case 34 : Return 0.315
                    Case 35 : Return 0.765
                    Case 36 : Return 0.715
                    Case 37 : Return -2.425
                    Case 38 : Return -2.05
                    Case 39 : Return -1.673
                    Case 40 : Return -1.799
                    Case 41 : Return -1.923
                    Case 42 : Return -1.549
                    Case 43 : Return -1.175
                    Case 44 : Return -1.299
                    Case Else : Return 0
                End Select
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                dblTemp = dblAddModCoef * dblModule
            End If
            Return dblTemp
        End Get
        Set(value As Double)
            ' Only DIN 5480 acts on a write: the length is divided by module to store a
            ' coefficient, e.g. 0.6 at module 2 stores 0.3. Other standards, or a zero module,
            ' ignore the write.
            If Standard = InternationalStandard.DIN_5480 Then
                If dblModule <> 0 Then dblAddModCoef = value / dblModule
            End If
        End Set
    End Property

    <Browsable(False)> Public Property dblAddModCoef As Double
        Get
            ' For DIN 5482 the coefficient is derived from the table on every read, e.g. 24 teeth
            ' gives -0.181 with DP 12.7 (module 2), so -0.0905. m_dblAddModCoef is still written
            ' by the setter but is not read for this standard.
            If Standard = InternationalStandard.DIN_5482 Then
                Return dblAddendumModification / dblModule
            Else
                Return m_dblAddModCoef
            End If
        End Get
        Set(value As Double)
            m_dblAddModCoef = value
        End Set
    End Property

    <Browsable(False)> Public Property dblDiametralPitch As Double
        Get
            ' For DIN 5482, the number of teeth determines the Basis
            If Standard = InternationalStandard.DIN_5482 Then
                ' For DIN 5482 each read overwrites the stored field from tooth-count bands, so
                ' any value written through the setter is replaced. Counts above 44 fall to a
                ' fixed fallback value.
                Select Case intNumberOfTeeth
                    Case Is <= 14 : m_dblDiametralPitch = 15.874999999999998
                    Case Is <= 18 : m_dblDiametralPitch = 14.514285714285714
                    Case Is <= 21 : m_dblDiametralPitch = 13.368421052631579
                    Case Is <= 28 : m_dblDiametralPitch = 12.7
                    Case Is <= 36 : m_dblDiametralPitch = 12.095238095238095
                    Case Is <= 44 : m_dblDiametralPitch = 11.288888888888888
                    Case Else : m_dblDiametralPitch = 99
                End Select
            End If
            Return m_dblDiametralPitch
        End Get
        Set(ByVal value As Double)
            ' Zero and negative values are ignored, so module and circular pitch never divide by
            ' zero. Each accepted value also recomputes m_dblStubPitch from m_dblAddendumCoef.
            If value > 0 Then
                m_dblDiametralPitch = value
                ' Stub Pitch is a fraction of the Diametral Pitch so choose to sync it.
                m_dblStubPitch = m_dblDiametralPitch / m_dblAddendumCoef
            End If
        End Set
    End Property

    <Browsable(False)> Public Property dblCirclePitch As Double
        Get
            ' The getter and setter use the same inverse formula, so writing a circular pitch and
            ' reading it back returns the same number, up to rounding.
            Return Math.PI / dblDiametralPitch * Inch
        End Get
        Set(ByVal value As Double)
            dblDiametralPitch = Math.PI / value * Inch
        End Set
    End Property

    <Browsable(False)> Public ReadOnly Property dblModule As Double
        Get
            ' Module is 25.4 divided by diametral pitch, e.g. DP 12.7 gives 2. For DIN 5480 the
            ' module, rounded to four places, is matched against the listed increments, and slot
            ' 30 gets a note when it misses. Any read of dblModule elsewhere therefore refreshes
            ' that note.
            Dim intIndex As Short = 30
            If Standard = InternationalStandard.DIN_5480 Then
                Select Case Math.Round(25.4 / dblDiametralPitch, 4)
                    Case 0.5, 0.6, 0.75, 0.8, 1, 1.25, 1.5, 1.75, 2, 2.5, 3, 4, 5, 6, 8, 10
                        Me(intIndex) = ""
                    Case Else
                        Me(intIndex) = "The Module is not a standard increment."
                End Select
            Else
                Me(intIndex) = ""
            End If
            Return 25.4 / dblDiametralPitch
        End Get
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(420)> <Description("Defines the number of teeth for this component.")>
    Public Property Number_of_teeth As Double
        Get
            ' Returns the integer count as Double for the grid.
            Return intNumberOfTeeth
        End Get
        Set(ByVal value As Double)
            If blnLocked Then Exit Property
            ' SAE accepts only 4, 6, 10 or 16, written straight to the backing field; any other
            ' value shows a message and changes nothing.
            If Standard = InternationalStandard.SAE Then
                If (value = 4) Or (value = 6) Or (value = 10) Or (value = 16) Then
                    m_intNumberofTeeth = CInt(value)
                Else
                    MessageBox.Show("The number of teeth for a SAE is limited to 4, 6, 10 or 16", "GearTrax", MessageBoxButtons.OK)
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' Do nothing.  Handled in separate property
            Else
                ' For other standards the count must be above zero and no more than the option
                ' limit; CInt rounds fractional input. DIN 5480 counts are set by the
                ' Diameter_Reference_DIN setter instead.
                If (value <= Default1.objOptions.intMaxNumTeeth) And (value > 0) Then intNumberOfTeeth = CInt(value)
            End If
        End Set
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(421)> <Description("Pressure Angle is the angle of the tooth at the pitch diameter.")>
    Public Property Pressure_Angle As String
        Get
            ' The getter reads dblPressureAngle, while the setter writes m_dblPressureAngle
            ' directly.
            If Standard = InternationalStandard.SAE Then Return "n/a" Else Return Format(dblPressureAngle, strDecimals & Angle_Units)
        End Get
        Set(value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            Call ExtractDegreeValue(value, dblTemp, 4, blnOK)
            If blnOK = True Then m_dblPressureAngle = dblTemp
        End Set
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(423)> <Description("Defines the diameter of the blank for creating an internal spline as a separate component.")>
    Public Property Blank_Diameter As String
        Get
            ' The blank diameter is shown for every standard, including SAE.
            Return Format(dblBlankDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK = True Then dblBlankDiameter = dblTemp
        End Set
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(523)> <Description("Pitch Diameter is a theoretical diameter of the spline.")>
    Public Property Diameter_Pitch As String
        Get
            ' SAE shows "n/a", but the setter still accepts a value.
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK = True Then dblPitchDiameter = dblTemp
        End Set
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(524)> <Description("Defines the Reference Diameter for the DIN standard.")>
    Public Property Diameter_Reference_DIN As String
        Get
            ' For DIN 5480 a zero coefficient is taken to mean no reference diameter was given,
            ' and a note is placed in slot 6; every other case clears that slot on each read.
            Dim intIndex As Short = 6
            If Standard = InternationalStandard.DIN_5480 Then
                If dblAddModCoef = 0 Then
                    Me(intIndex) = "A DIN 5480 Reference diameter has not been specified."
                Else
                    Me(intIndex) = ""
                End If
            Else
                Me(intIndex) = ""
            End If
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' The reference diameter is formatted with no decimal places.
                Return Format(dblDINReferenceDiameter, "0" & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            If Standard = InternationalStandard.DIN_5480 Then
                Dim dblTemp As Double
                Dim blnOK As Boolean
                ' The number is parsed without unit conversion, and CShort later rounds it to a
                ' whole value before the DIN formulas receive it.
                Call ExtractSimpleValue(value, dblTemp, 4, blnOK)
                If blnOK = True Then
                    ' A half-integer tooth count means two counts fit this diameter, so the user
                    ' chooses; e.g. 20.5 offers 20 for Yes and 21 for No.
                    Dim sngTeeth As Single = Formulas.dblDINTeethByRefDia(dblModule, CShort(dblTemp))
                    If sngTeeth <> Math.Round(sngTeeth, 0) Then
                        Dim dlgResult As DialogResult = MessageBox.Show("This reference diameter has two options for the number of teeth.  Select YES for " & (sngTeeth - 0.5).ToString() & " or NO for " & (sngTeeth + 0.5).ToString(), "GearTrax", MessageBoxButtons.YesNo)
                        If dlgResult = DialogResult.Yes Then
                            sngTeeth = CSng(sngTeeth - 0.5)
                        Else
                            sngTeeth = CSng(sngTeeth + 0.5)
                        End If
                    End If
                    ' A new nonzero count triggers the formula for the coefficient. A zero result
                    ' is rejected with a message; otherwise both the count and the negated
                    ' coefficient are stored.
                    If (sngTeeth <> 0) And (sngTeeth <> intNumberOfTeeth) Then
                        Dim dblNewCoef As Double = Formulas.dblDINShaftAddModCoef(dblModule, CShort(dblTemp), CShort(sngTeeth))
                        If dblNewCoef <> 0 Then
                            intNumberOfTeeth = CInt(sngTeeth)
                            dblAddModCoef = -dblNewCoef
                        Else
                            MessageBox.Show("Invalid reference diameter for module " & dblModule.ToString() & " and " & sngTeeth.ToString() & " number of teeth.", "GearTrax")
                        End If
                    Else
                        ' When the count is unchanged or zero, the coefficient is solved directly.
                        ' E.g. module 2, 20 teeth and 45 entered give difference 45 - (40 + 2.2) =
                        ' 2.8 and coefficient -0.7, which is accepted because its size is under 2.
                        Dim dblDifference As Double = dblTemp - (dblModule * intNumberOfTeeth + 1.1 * dblModule)
                        Dim dblCoef As Double = -dblDifference / (2 * dblModule)
                        If Math.Abs(dblCoef) < 2 Then
                            dblAddModCoef = dblCoef
                        Else
                            MessageBox.Show("Invalid reference diameter of " & value & "mm for module " & dblModule.ToString(), "GearTrax")
                        End If
                    End If
                End If
            Else
                ' Every other standard gets this message, including DIN 5482, although the getter
                ' displays its value.
                MessageBox.Show("This is for DIN Standard only.", "GearTrax")
            End If
        End Set
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(525)> <Description("Defines the Minimum Major Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Major_Maximum As String
        Get
            ' Editable only under "No Class": DIN 5480 tests Deviation, JIS tests
            ' Tolerance_Class_JIS, and the rest test Tolerance_Class.
            Return Format(dblMajorDiameterMax, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMajorDiameterMax = dblTemp
                        ' Dedendum is re-derived from the new diameter, e.g. pitch 40 and major
                        ' 42.4 give 1.2.
                        dblDedendum = (dblMajorDiameterMax - dblPitchDiameter) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMajorDiameterMax = dblTemp
                        dblDedendum = (dblMajorDiameterMax - dblPitchDiameter) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMajorDiameterMax = dblTemp
                        dblDedendum = (dblMajorDiameterMax - dblPitchDiameter) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            End If
        End Set
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(526)> <Description("Defines the Minimum Major Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Major_Minimum As String
        Get
            Return Format(dblMajorDiameterMin, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            ' Same gating as the maximum. Dedendum is derived here too, so whichever major
            ' diameter was set last determines dedendum.
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMajorDiameterMin = dblTemp
                        dblDedendum = (dblTemp - dblPitchDiameter) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMajorDiameterMin = dblTemp
                        dblDedendum = (dblTemp - dblPitchDiameter) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMajorDiameterMin = dblTemp
                        dblDedendum = (dblTemp - dblPitchDiameter) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            End If
        End Set
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(527)> <Description("Defines the Maximum Minor Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public ReadOnly Property Diameter_Minor_Maximum_GoNoGo As String
        Get
            ' Shows "n/a" unless go/no-go gages are being created.
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then Return "n/a"
            Return Format(dblGageMinorDiameterMax, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(527)> <Description("Defines the Maximum Minor Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Minor_Maximum As String
        Get
            Return Format(dblMinorDiameterMax, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            ' Only the DIN 5480 branch re-derives addendum from this diameter; the JIS and other
            ' branches store the diameter alone.
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMinorDiameterMax = dblTemp
                        dblAddendum = (dblPitchDiameter - dblMinorDiameterMax) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMinorDiameterMax = dblTemp
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMinorDiameterMax = dblTemp
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            End If
        End Set
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(528)> <Description("Defines the Minimum Minor Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Minor_Minimum As String
        Get
            ' Slot 45 is cleared on each read and then set again for DIN 5482.
            Dim intIndex As Short = 45
            Me(intIndex) = ""
            If Standard = InternationalStandard.DIN_5482 Then
                ' 15971 Wish List - 18. e	I want a warning added to the notes on the file that the k chamfer will need
                ' to be manually added to the cad part file.
                Me(intIndex) = "The k chamfer will need to be manually added to the CAD part file."
            End If
            Return Format(dblMinorDiameterMin, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            ' All three branches re-derive addendum, e.g. pitch 40 and minor 37.6 give 1.2.
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMinorDiameterMin = dblTemp
                        dblAddendum = (dblPitchDiameter - dblTemp) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMinorDiameterMin = dblTemp
                        dblAddendum = (dblPitchDiameter - dblTemp) / 2
                    End If
                Else
                    MessageBox.Show("This is normally read only unless 'No Class' is specified.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblMinorDiameterMin = dblTemp
                        dblAddendum = (dblPitchDiameter - dblTemp) / 2
                    End If
                Else
                    MessageBox.Show("This is normally read only unless 'No Class' is specified.", "GearTrax")
                End If
            End If
        End Set
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(529)> <Description("Defines the SAE Nominal Diameter.")>
    Public Property Diameter_Nominal_SAE As String
        Get
            Return Format(dblDiameterNominalSAE, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            ' Only SAE acts on a write; other standards ignore it without a message.
            If Standard = InternationalStandard.SAE Then
                Dim dblTemp As Double
                Dim blnOK As Boolean
                Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK = False Then Exit Property
                ' The diameter, rounded to four places, is snapped to the list allowed for the
                ' current tooth count, and an unlisted value resets to the smallest entry, 0.75 or
                ' 2. Counts other than 4, 6, 10 and 16 leave the value unchanged.
                Select Case intNumberOfTeeth
                    Case 4, 6
                        Select Case Math.Round(dblTemp, 4)
                            Case 0.75, 0.875, 1, 1.125, 1.25, 1.375, 1.5, 1.625, 1.75, 2, 2.25, 2.5, 3
                                dblDiameterNominalSAE = dblTemp
                            Case Else
                                dblDiameterNominalSAE = 0.75
                        End Select
                    Case 10
                        Select Case Math.Round(dblTemp, 4)
                            Case 0.75, 0.875, 1, 1.125, 1.25, 1.375, 1.5, 1.625, 1.75, 2, 2.25, 2.5, 3, 3.5, 4, 4.5, 5, 5.5, 6
                                dblDiameterNominalSAE = dblTemp
                            Case Else
                                dblDiameterNominalSAE = 0.75
                        End Select
                    Case 16
                        Select Case Math.Round(dblTemp, 4)
                            Case 2, 2.5, 3, 3.5, 4, 4.5, 5, 5.5, 6
                                dblDiameterNominalSAE = dblTemp
                            Case Else
                                dblDiameterNominalSAE = 2
                        End Select
                End Select
            End If
        End Set
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(530)> <Description("Base Diameter is tangent to the pressure angle.  The involute curve cannot be within this diameter.")>
    Public ReadOnly Property Diameter_Base As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a" Else Return Format(dblBaseDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("e Spline Geometry Data")> <PropertyOrder(531)> <Description("Involute Form Diameter is the smallest diameter of the involute curve.")>
    Public ReadOnly Property Diameter_True_Involute_Form As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a" Else Return Format(dblFormDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Browsable(False)> Public Property dblDiameterNominalSAE As Double
        Get
            ' The SAE nominal diameter is persisted in slot 0 of m_dblStream.
            Return m_dblStream(0)
        End Get
        Set(ByVal value As Double)
            m_dblStream(0) = value
        End Set
    End Property

    <Category("g Tooth Form")> <PropertyOrder(440)> <Description("Addendum is the length of the tooth from the pitch diameter to the major diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Addendum As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a" Else Return Format(dblAddendum, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            ' This is the inverse of the Diameter_Minor_Minimum setter: addendum 1.2 at pitch 40
            ' sets minor minimum 37.6. JIS falls to the Else branch, which tests Tolerance_Class,
            ' not Tolerance_Class_JIS.
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblAddendum = dblTemp
                        dblMinorDiameterMin = dblPitchDiameter - (dblTemp * 2)
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblAddendum = dblTemp
                        dblMinorDiameterMin = dblPitchDiameter - (dblTemp * 2)
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            End If
        End Set
    End Property

    <Category("g Tooth Form")> <PropertyOrder(441)> <Description("Dedendum is the length of the tooth between the pitch diameter and the minor diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Dedendum As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a" Else Return Format(dblDedendum, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            ' This is the inverse of the Diameter_Major_Minimum setter: dedendum 1.2 at pitch 40
            ' sets major minimum 42.4. JIS is again gated by Tolerance_Class.
            If Standard = InternationalStandard.DIN_5480 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblDedendum = dblTemp
                        dblMajorDiameterMin = dblPitchDiameter + (dblTemp * 2)
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "GearTrax")
                End If
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblTemp As Double
                    Dim blnOK As Boolean
                    Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                    If blnOK = True Then
                        dblDedendum = dblTemp
                        dblMajorDiameterMin = dblPitchDiameter + (dblTemp * 2)
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "GearTrax")
                End If
            End If
        End Set
    End Property

    <Category("g Tooth Form")> <PropertyOrder(442)> <Description("Addendum Modification Coefficient is the ratio of change of a modified tooth.  This value can be positive or negative.")>
    Public Property Addendum_Modification_Coefficient As String
        Get
            ' DIN standards under "No Class" show "n/a"; DIN values use five decimals and the
            ' others three, with no unit suffix because this is a ratio.
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            ElseIf Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Return "n/a"
                Else
                    Return Format(dblAddModCoef, "0.00000")
                End If
            Else
                Return Format(dblAddModCoef, "0.000")
            End If
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            Call ExtractSimpleValue(value, dblTemp, 4, blnOK)
            If blnOK = True Then
                ' SAE always forces 0, and every other standard stores the typed number. For DIN
                ' 5482 that stored value is not what the getter shows, since the getter derives it
                ' from the table.
                If Standard = InternationalStandard.SAE Then
                    dblAddModCoef = 0
                ElseIf Standard = InternationalStandard.DIN_5480 Then
                    dblAddModCoef = dblTemp
                Else
                    dblAddModCoef = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("g Tooth Form")> <PropertyOrder(443)> <Description("Addendum Modification is the amount of addendum change of a modified tooth.  This value can be positive or negative.")>
    Public Property Addendum_Modification As String
        Get
            ' The display follows the same "n/a" rules as the coefficient but formats a length,
            ' taken from dblAddendumModification.
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            ElseIf Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    Return "n/a"
                Else
                    Return Format(dblAddendumModification, strDecimals & LengthUnits)
                End If
            Else
                Return Format(dblAddendumModification, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double
            Dim blnOK As Boolean
            Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            ' The length is converted to a coefficient by dividing by module, e.g. 0.6 at module 2
            ' stores 0.3; SAE and DIN 5482 reset it to 0. Reading dblModule here also refreshes
            ' the DIN 5480 module note.
            If blnOK = True Then
                If Standard = InternationalStandard.SAE Then
                    dblAddModCoef = 0
                ElseIf Standard = InternationalStandard.DIN_5482 Then
                    dblAddModCoef = 0
                ElseIf Standard = InternationalStandard.DIN_5480 Then
                    dblAddModCoef = dblTemp / dblModule
                Else
                    dblAddModCoef = dblTemp / dblModule
                End If
            End If
        End Set
    End Property
End Class
