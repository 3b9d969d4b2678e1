' Backs the inspection and tolerance rows of a Spur gear's property grid. The composite-test
' properties compute the test radius against a perfect master gear, and can also run the other
' way: a typed radius is turned into a new addendum modification coefficient. The AGMA and DIN
' properties show tolerance values, or "n/a" when the gear's standard, class or rack type doesn't
' apply. The editable rows parse the typed text with ExtractLinearValue and store the results in
' the shared m_intStream, m_dblStream and m_strStream slots. Several setters refuse the edit with
' a message box until a series or class is set to none.
Option Strict On
Imports System.ComponentModel
Imports System.Math
Imports GearTrax.Default1
Imports GearTrax.Formulas
Imports GearTrax.My


Partial Public Class Spur
    Inherits Materials


#Region " DECLARATIONS "

#End Region

#Region " NEW DECLARATIONS - HOLDERS "


#End Region


#Region " NEW PROPERTIES - INSPECTION CATEGORY "

    ''' <summary>
    ''' For an internal gear the getter shows dblTestRadiusMin, not dblTestRadiusMax. A face gear
    ''' shows "n/a". Every other type shows dblTestRadiusMax.
    ''' </summary>
    <Category("h Inspection")>
    <OrderedPropertyGrid.PropertyOrder(51)>
    <Description("Test Radius is used to determine the proper test distance between the master gear and this gear for a composite action test.  It can be used to change the addendum modification coefficient.")>
    Public Property Test_Radius_Max As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            ElseIf External_Internal_Rack = ExternalInternalRack.Internal Then
                Return Format(dblTestRadiusMin, "0.00000" & LengthUnits)
            Else
                Return Format(dblTestRadiusMax, "0.00000" & LengthUnits)
            End If
        End Get
        Set(value As String)
            ' Internal gears can't be edited here, and a master pitch diameter of zero or less
            ' leaves nothing to solve against.
            If External_Internal_Rack = ExternalInternalRack.Internal Then Exit Property
            If dblTestMasterGearPitchDiameter <= 0 Then Exit Property
            Dim dblValue As Double
            Dim blnConverted As Boolean
            ExtractLinearValue(value, dblValue, 5, LengthUnits, blnConverted)
            If blnConverted = False Then Exit Property
            ' The getters return test center distance minus the master's pitch radius, so adding
            ' that radius back gives the center distance that TestCenterDistance solves for.
            Dim dblTestRadius As Double = dblTestMasterGearPitchDiameter / 2 + dblValue
            ' The master starts as a copy of this gear. It then gets the master's tooth count,
            ' pitch diameter, zero shift and zero backlash, so only the master's size differs from
            ' this gear.
            Dim sprMaster As New Spur("master")
            frmCadEditModels.DuplicateSpur(Me, sprMaster)
            sprMaster.Units = Units
            ' CInt rounds to the nearest whole number, with halves going to the even neighbour.
            ' The check below compares that count with the unrounded value at three decimals. With
            ' Pd = 10 and a 3.05 in master, 30.5 becomes 30, the values differ, and the edit is
            ' rejected.
            sprMaster.intNumberOfTeeth = CInt(dblDiametralPitch * dblTestMasterGearPitchDiameter / Inch)
            sprMaster.dblPitchDiameter = dblTestMasterGearPitchDiameter
            sprMaster.dblAddModCoef = 0
            sprMaster.dblBacklash = 0
            'intNumberOfTeeth is whole number so pitch diameter is calculated to be exact
            If sprMaster.intNumberOfTeeth <> Round(dblDiametralPitch * dblTestMasterGearPitchDiameter / Inch, 3) Then
                MessageBox.Show("The Test Master Gear Pitch Diameter doesn't create a correct number of teeth. " & Format(Round(dblDiametralPitch * dblTestMasterGearPitchDiameter / Inch, 3), "0.000"), "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Property
            End If
            ' Snapping the stored master diameter to teeth / Pd removes the float residue of under
            ' 0.0005 tooth that the check above lets through.
            dblTestMasterGearPitchDiameter = sprMaster.intNumberOfTeeth / dblDiametralPitch * Inch
            Dim dblNewAddModCoef As Double = TestCenterDistance(Me, sprMaster, dblTestRadius)
            ' A shift outside −2 to 2 is refused, and nothing has been written to this gear at
            ' that point.
            If dblNewAddModCoef < -2 Or dblNewAddModCoef > 2 Then
                MessageBox.Show("Value is too large or too small for current settings. " & Format(dblNewAddModCoef, "0.00"), "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Property
            End If
            Dim result As DialogResult
            result = MessageBox.Show("Changing the test radius will change the addendum modification coefficient to " & Format(dblNewAddModCoef, "0.0000") & " Do you want to use this value?", "GearTrax", MessageBoxButtons.YesNo)
            ' The coefficient changes only when the user answers Yes. The snapped master diameter
            ' from above stays stored even if the user answers No.
            If result = DialogResult.Yes Then dblAddModCoef = dblNewAddModCoef
        End Set
    End Property

    ''' <summary>
    ''' The getter shows "n/a" only for face gears. Internal and rack gears still show the stored
    ''' diameter.
    ''' </summary>
    <Category("h Inspection")>
    <OrderedPropertyGrid.PropertyOrder(50)>
    <Description("Test Master Gear Pitch Diameter is the pitch diameter of a perfect master gear.")>
    Public Property Test_Master_Gear_Pitch_Diameter As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            Else
                Return Format(dblTestMasterGearPitchDiameter, "0.00000" & LengthUnits)
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnConverted As Boolean
            ExtractLinearValue(value, dblValue, 5, LengthUnits, blnConverted)
            If blnConverted = True Then
                ' CShort rounds the typed diameter to a whole number of master teeth, so the
                ' stored diameter is always an exact tooth count divided by the pitch. With Pd =
                ' 12, typing 2.04 in gives 24.48, which rounds to 24 teeth and stores 2.0 in. A
                ' tooth count beyond the Short range makes CShort throw OverflowException.
                Dim intTeeth As Short = CShort(dblDiametralPitch * dblValue / Inch)
                dblTestMasterGearPitchDiameter = intTeeth / dblDiametralPitch * Inch
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the minimum transverse tooth thickness. A thinner tooth gives a smaller operating
    ''' pressure angle and so a shorter test center distance than dblTestRadiusMax.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblTestRadiusMin As Double
        Get
            ' An unset master diameter gives 0, which also stops the Test_Radius_Max setter.
            If dblTestMasterGearPitchDiameter = 0 Then Return 0
            '  iO = (tan a - a) + (pi/2 + x) / (z + (dM - M)) - (tan aM - aM)
            Dim dblPressureAngleRadians As Double = dblPressureAngle * (PI / 180)
            Dim dblIO As Double = Tan(dblPressureAngleRadians) - dblPressureAngleRadians
            ' This is half the circular pitch in inches, the tooth thickness of a zero-shift,
            ' zero-backlash master. Because Pd·(p/2) equals π/2, the numerator below reduces to
            ' Pd·t − π/2.
            Dim dblxPlushalfC As Double = dblCirclePitch / 2 / Inch
            Dim dblt As Double = dblToothThicknessMinimumTransverse / Inch
            Dim dblPressureAngleRadiansAddModCoef As Double
            If External_Internal_Rack = ExternalInternalRack.External Then
                ' The involute of the operating angle is the standard involute plus the
                ' backlash-free thickness excess spread over the summed tooth counts (z + zM).
                dblPressureAngleRadiansAddModCoef = dblIO + (dblDiametralPitch * (dblxPlushalfC + dblt) - PI) / (intNumberOfTeeth + (dblTestMasterGearPitchDiameter * dblDiametralPitch / Inch))
                'm = (z + (dM + M)) / 2  ' z: no of teeth, dM: master gear pitch dia, m:module = 1/Pd
                Dim dblModule As Double = (intNumberOfTeeth + (dblTestMasterGearPitchDiameter * dblDiametralPitch / Inch)) / (2 * dblDiametralPitch)
                ' The result of Involute is used as the operating pressure angle in the cosine
                ' below.
                Dim dblPressureAngleRadiansCenter As Double = Involute(dblPressureAngleRadiansAddModCoef)
                ' The standard center distance, scaled by cos α over cos αw, gives the tight-mesh
                ' center distance in inches. For example, take z = 20, Pd = 10, 20° and a 3.0 in
                ' master (zM = 30). The standard distance is 50/20 = 2.5 in. When t equals p/2 the
                ' correction term is 0, so αw = α. The distance stays 2.5 in, and the returned
                ' value is 2.5 − 1.5 = 1.0 in, this gear's pitch radius.
                Dim dblBaseCircle As Double = Cos(dblPressureAngle * (PI / 180)) / Cos(dblPressureAngleRadiansCenter) * dblModule
                Return dblBaseCircle * Inch - (dblTestMasterGearPitchDiameter / 2)
            ElseIf External_Internal_Rack = ExternalInternalRack.Internal Then
                ' An internal gear meshes only with a master that has fewer teeth. Otherwise the
                ' denominator z − zM would be zero or negative, and 0 is returned instead.
                If intNumberOfTeeth > (dblTestMasterGearPitchDiameter * dblDiametralPitch / Inch) Then
                    ' For an internal gear the sign of the thickness term flips and tooth counts
                    ' subtract. The center distance is then added to the master radius, because
                    ' the master sits inside this gear.
                    dblPressureAngleRadiansAddModCoef = dblIO - (dblDiametralPitch * (dblxPlushalfC + dblt) - PI) / (intNumberOfTeeth - (dblTestMasterGearPitchDiameter * dblDiametralPitch / Inch))
                    'm = (z + (dM + M)) / 2  ' z: no of teeth, dM: master gear pitch dia, m:module = 1/Pd
                    Dim dblModule As Double = (intNumberOfTeeth + -(dblTestMasterGearPitchDiameter * dblDiametralPitch / Inch)) / (2 * dblDiametralPitch)
                    Dim dblPressureAngleRadiansCenter As Double = Involute(dblPressureAngleRadiansAddModCoef)
                    Dim dblBaseCircle As Double = Cos(dblPressureAngle * (PI / 180)) / Cos(dblPressureAngleRadiansCenter) * dblModule
                    Return dblBaseCircle * Inch + (dblTestMasterGearPitchDiameter / 2)
                Else
                    Return 0
                End If
            Else
                ' Racks, and face gears (whose display shows "n/a"), get 0.
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same computation as dblTestRadiusMin but with the nominal tooth thickness dblToothThickness,
    ''' giving the larger test radius.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblTestRadiusMax As Double
        '  iO = (tan a - a) + (pi/2 + x) / (z + (dM - M)) - (tan aM - aM)
        Get
            If dblTestMasterGearPitchDiameter = 0 Then Return 0
            Dim dblPressureAngleRadians As Double = dblPressureAngle * (PI / 180)
            Dim dblIO As Double = Tan(dblPressureAngleRadians) - dblPressureAngleRadians
            Dim dblxPlushalfC As Double = dblCirclePitch / 2 / Inch
            Dim dblt As Double = dblToothThickness / Inch
            Dim dblPressureAngleRadiansAddModCoef As Double
            If External_Internal_Rack = ExternalInternalRack.External Then
                dblPressureAngleRadiansAddModCoef = dblIO + (dblDiametralPitch * (dblxPlushalfC + dblt) - PI) / (intNumberOfTeeth + (dblTestMasterGearPitchDiameter * dblDiametralPitch / Inch))
                'm = (z + (dM + M)) / 2  ' z: number of teeth, dM: master gear pitch diameter, m:module = 1/Pd
                Dim dblModule As Double = (intNumberOfTeeth + (dblTestMasterGearPitchDiameter * dblDiametralPitch / Inch)) / (2 * dblDiametralPitch)
                Dim dblPressureAngleRadiansCenter As Double = Involute(dblPressureAngleRadiansAddModCoef)
                Dim dblBaseCircle As Double = Cos(dblPressureAngle * (PI / 180)) / Cos(dblPressureAngleRadiansCenter) * dblModule
                Return dblBaseCircle * Inch - (dblTestMasterGearPitchDiameter / 2)
            ElseIf External_Internal_Rack = ExternalInternalRack.Internal Then
                If intNumberOfTeeth > (dblTestMasterGearPitchDiameter * dblDiametralPitch / Inch) Then
                    dblPressureAngleRadiansAddModCoef = dblIO - (dblDiametralPitch * (dblxPlushalfC + dblt) - PI) / (intNumberOfTeeth - (dblTestMasterGearPitchDiameter * dblDiametralPitch / Inch))
                    'm = (z + (dM + M)) / 2  ' z: number of teeth, dM: master gear pitch diameter, m:module = 1/Pd
                    Dim dblModule As Double = (intNumberOfTeeth - (dblTestMasterGearPitchDiameter * dblDiametralPitch / Inch)) / (2 * dblDiametralPitch)
                    Dim dblPressureAngleRadiansCenter As Double = Involute(dblPressureAngleRadiansAddModCoef)
                    Dim dblBaseCircle As Double = Cos(dblPressureAngle * (PI / 180)) / Cos(dblPressureAngleRadiansCenter) * dblModule
                    Return dblBaseCircle * Inch + (dblTestMasterGearPitchDiameter / 2)
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Lives in m_dblStream(9). While blnLocked is True every write is silently ignored, including
    ''' the snapping done by the two setters above.
    ''' </summary>
    <Browsable(False)>
    Public Property dblTestMasterGearPitchDiameter As Double
        Get
            Return m_dblStream(9)
        End Get
        Set(value As Double)
            If blnLocked = False Then m_dblStream(9) = value
        End Set
    End Property

#End Region

#Region " NEW PROPERTIES - ANSI/AGMA 2000-A88 "

    <Category("j Tolerances ANSI/AGMA")>
    <Description("Sets the AGMA class for this component.")>
    Public Property AGMA_Class As AGMA

        Get
            ' Stored values above 200 are reduced by 200. The getter also writes the reduced value
            ' back to the field.
            If m_strAGMA_Class > 200 Then m_strAGMA_Class = CType(m_strAGMA_Class - 200, AGMA)
            Return m_strAGMA_Class
        End Get
        Set(value As AGMA)
            ' This reads as (old = new) = False, that is, "if the value changed". The comparison
            ' happens before the 200 offset is removed, so setting 205 over a stored 5 still marks
            ' the gear dirty.
            If m_strAGMA_Class = value = False Then IsDirty = True
            If value > 200 Then value = CType(value - 200, AGMA)
            m_strAGMA_Class = value
        End Set

    End Property

    <Category("j Tolerances ANSI/AGMA 2000-A88")>
    <OrderedPropertyGrid.PropertyOrder(100)>
    <Description("Sets the Tooth Thickness code class for this component.")>
    Public Property Code_Tooth_Thickness As ToothThicknessCode

        Get
            ' A slot value of 0 counts as unset and is replaced, persistently, with code A.
            If m_intStream(0) = 0 Then m_intStream(0) = CInt(ToothThicknessCode.A)
            Return CType(m_intStream(0), ToothThicknessCode)
        End Get

        Set(value As ToothThicknessCode)
            If m_intStream(0) = CInt(value) = False Then IsDirty = True
            m_intStream(0) = CInt(value)
        End Set

    End Property

    <Category("j Tolerances ANSI/AGMA 2000-A88")>
    <OrderedPropertyGrid.PropertyOrder(101)>
    <Description("")>
    Public ReadOnly Property Radial_Runout As String

        Get

            ' All six AGMA read-only rows share this gate: a value is shown only while
            ' intAGMA_Class is below 100, otherwise "n/a".
            If intAGMA_Class < 100 Then
                Return Format(dblMaxRunout, strDecimals & "0" & LengthUnits)
            Else
                Return "n/a"
            End If

        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2000-A88")>
    <OrderedPropertyGrid.PropertyOrder(102)>
    <Description("")>
    Public ReadOnly Property Pitch_Variation As String

        Get

            If intAGMA_Class < 100 Then
                Return Format(dblPitchVariation, strDecimals & "0" & LengthUnits)
            Else
                Return "n/a"
            End If

        End Get

    End Property


    <Category("j Tolerances ANSI/AGMA 2000-A88")>
    <OrderedPropertyGrid.PropertyOrder(103)>
    <Description("")>
    Public ReadOnly Property Profile As String

        Get

            If intAGMA_Class < 100 Then
                Return Format(dblProfileTolerance, strDecimals & "0" & LengthUnits)
            Else
                Return "n/a"
            End If

        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2000-A88")>
    <OrderedPropertyGrid.PropertyOrder(104)>
    <Description("")>
    Public ReadOnly Property Tooth_Alignment As String

        Get

            If intAGMA_Class < 100 Then
                Return Format(dblToothAlignmentTolerance, strDecimals & "0" & LengthUnits)
            Else
                Return "n/a"
            End If

        End Get

    End Property

    <Category("j Tolerances ANSI/AGMA 2000-A88")>
    <OrderedPropertyGrid.PropertyOrder(105)>
    <Description("")>
    Public ReadOnly Property Total_Composite As String

        Get

            If intAGMA_Class < 100 Then
                Return Format(dblTotalCompositeTolerance, strDecimals & "0" & LengthUnits)
            Else
                Return "n/a"
            End If

        End Get

    End Property


    <Category("j Tolerances ANSI/AGMA 2000-A88")>
    <OrderedPropertyGrid.PropertyOrder(106)>
    <Description("")>
    Public ReadOnly Property Tooth_to_Tooth_Composite As String

        Get

            If intAGMA_Class < 100 Then
                ' This row shows dblTotalIndexTolerance.
                Return Format(dblTotalIndexTolerance, strDecimals & "0" & LengthUnits)
            Else
                Return "n/a"
            End If

        End Get

    End Property


    <Category("j Tolerances ANSI/AGMA 2000-A88")>
    <OrderedPropertyGrid.PropertyOrder(107)>
    <Description("If the tolerance = 0.000 then the gear may be outside of the AGMA range for it's quality class and tolerance code.")>
    Public ReadOnly Property Tolerance_Tooth_Thickness As String

        Get

            If intAGMA_Class < 100 Then
                ' The format string here has no "0" between strDecimals and the units, unlike the
                ' other AGMA rows.
                Return Format(dblToothThicknessTolerance, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If

        End Get

    End Property

#End Region

#Region " NEW PROPERTIES - DIN "

    <Category("j Tolerances DIN")>
    <Description("Sets the DIN Allowance series for this component.")>
    Public Property Series_Allowance As DINAllowanceSeries
        Get
            ' Outside DIN_867 the getter reports none. The setter still stores whatever it is
            ' given, so the stored series comes back if the standard is switched to DIN_867.
            If Gear_Standard = Standards.DIN_867 Then Return intDINAllowanceSeries Else Return DINAllowanceSeries.none
        End Get
        Set(value As DINAllowanceSeries)
            If intDINAllowanceSeries = value = False Then IsDirty = True
            intDINAllowanceSeries = value
        End Set
    End Property


    <Category("j Tolerances DIN")>
    <Description("Sets the DIN Tolerance series for this component.")>
    <TypeConverter(GetType(DINToleranceSeriesClass))>
    Public Property Series_Tolerance As String

        Get
            ' Outside DIN_867 this returns the string "0", not "none".
            If Gear_Standard = Standards.DIN_867 Then Return strDINToleranceSeries Else Return CStr(0)
        End Get

        Set(value As String)
            If strDINToleranceSeries = value = False Then IsDirty = True
            strDINToleranceSeries = value
        End Set

    End Property


    ''' <summary>
    ''' Raw backing in m_intStream(5), with no dirty tracking. The public Series_Allowance setter
    ''' does that.
    ''' </summary>
    <Browsable(False)>
    Public Property intDINAllowanceSeries As DINAllowanceSeries
        Get
            Return CType(m_intStream(5), DINAllowanceSeries)
        End Get
        Set(value As DINAllowanceSeries)
            m_intStream(5) = CInt(value)
        End Set
    End Property


    <Browsable(False)>
    Public Property strDINToleranceSeries As String
        Get
            ' VB string equality treats Nothing and "" alike, so both become "none" and that text
            ' is stored back.
            If m_strStream0 = vbNullString Then m_strStream0 = "none"
            Return m_strStream0
        End Get
        Set(value As String)
            m_strStream0 = value
        End Set
    End Property


    <Browsable(False)>
    Public Property strNotes As String
        Get
            ' An unset notes slot is filled with this prompt text, which then counts as the stored
            ' note.
            If m_strStream2 = vbNullString Then m_strStream2 = "Shift-Enter for next line"
            Return m_strStream2
        End Get
        Set(value As String)
            m_strStream2 = value
        End Set
    End Property


    <Browsable(False)>
    Public Property strInternalSplineBoreFilename As String
        Get
            ' An unset slot gets this default file name, stored back like the other string slots.
            If m_strStream3 = vbNullString Then m_strStream3 = "SplineAssembly01.gtx"
            Return m_strStream3
        End Get
        Set(value As String)
            m_strStream3 = value
        End Set
    End Property


    <Browsable(False)>
    Public Property intDINGearToothQuality As DIN
        Get
            Return CType(m_intStream(1), DIN)
        End Get
        Set(value As DIN)
            ' Values outside 0 to 12 are dropped without notice, and the previous quality stays.
            If value >= 0 And value <= 12 Then
                If m_intStream(1) = CInt(value) = False Then IsDirty = True
                m_intStream(1) = CInt(value)
            End If
        End Set
    End Property


    <Browsable(False)>
    Public ReadOnly Property dblDINUpperToothThicknessAllowance As Double

        Get

            ' The allowance is held as whole micrometres. Integer division by 1000 in VB gives a
            ' Double, so −125 becomes −0.125.
            Return intDINUpperToothThicknessAllowance / 1000

        End Get

    End Property


    <Browsable(False)>
    Public Property intDINUpperToothThicknessAllowance As Integer

        Get

            ' The series none returns the user-entered value from m_intStream(2). Every other
            ' series looks up a fixed table by pitch diameter in millimetres, and those tables
            ' never read the stored value.
            Select Case intDINAllowanceSeries

                Case DINAllowanceSeries.none

                    Return m_intStream(2)

                Case DINAllowanceSeries.a

                    ' Each Case Is tests an upper bound in order, so the first bound at or above
                    ' the diameter wins. Exactly 50 mm falls in the ≤50 band, and zero or negative
                    ' diameters land in the first band. For example, series b at 100 mm returns
                    ' −125. In every band the magnitude shrinks steadily from series a through g.
                    Select Case dblPitchDiameterMM
                        Case Is <= 10
                            Return -100
                        Case Is <= 50
                            Return -135
                        Case Is <= 125
                            Return -180
                        Case Is <= 280
                            Return -250
                        Case Is <= 560
                            Return -330
                        Case Is <= 1000
                            Return -450
                        Case Is <= 1600
                            Return -600
                        Case Is <= 2500
                            Return -820
                        Case Is <= 4000
                            Return -1100
                        Case Is <= 6300
                            Return -1500
                        Case Is <= 10000
                            Return -2000
                    End Select

                Case DINAllowanceSeries.ab

                    Select Case dblPitchDiameterMM
                        Case Is <= 10
                            Return -85
                        Case Is <= 50
                            Return -110
                        Case Is <= 125
                            Return -150
                        Case Is <= 280
                            Return -200
                        Case Is <= 560
                            Return -280
                        Case Is <= 1000
                            Return -370
                        Case Is <= 1600
                            Return -500
                        Case Is <= 2500
                            Return -680
                        Case Is <= 4000
                            Return -920
                        Case Is <= 6300
                            Return -1250
                        Case Is <= 10000
                            Return -1650
                    End Select

                Case DINAllowanceSeries.b

                    Select Case dblPitchDiameterMM
                        Case Is <= 10
                            Return -70
                        Case Is <= 50
                            Return -95
                        Case Is <= 125
                            Return -125
                        Case Is <= 280
                            Return -170
                        Case Is <= 560
                            Return -230
                        Case Is <= 1000
                            Return -310
                        Case Is <= 1600
                            Return -420
                        Case Is <= 2500
                            Return -560
                        Case Is <= 4000
                            Return -760
                        Case Is <= 6300
                            Return -1020
                        Case Is <= 10000
                            Return -1350
                    End Select

                Case DINAllowanceSeries.bc

                    Select Case dblPitchDiameterMM
                        Case Is <= 10
                            Return -58
                        Case Is <= 50
                            Return -75
                        Case Is <= 125
                            Return -105
                        Case Is <= 280
                            Return -140
                        Case Is <= 560
                            Return -190
                        Case Is <= 1000
                            Return -260
                        Case Is <= 1600
                            Return -340
                        Case Is <= 2500
                            Return -460
                        Case Is <= 4000
                            Return -620
                        Case Is <= 6300
                            Return -840
                        Case Is <= 10000
                            Return -1150
                    End Select

                Case DINAllowanceSeries.c

                    Select Case dblPitchDiameterMM
                        Case Is <= 10
                            Return -48
                        Case Is <= 50
                            Return -65
                        Case Is <= 125
                            Return -85
                        Case Is <= 280
                            Return -115
                        Case Is <= 560
                            Return -155
                        Case Is <= 1000
                            Return -210
                        Case Is <= 1600
                            Return -290
                        Case Is <= 2500
                            Return -390
                        Case Is <= 4000
                            Return -520
                        Case Is <= 6300
                            Return -700
                        Case Is <= 10000
                            Return -940
                    End Select

                Case DINAllowanceSeries.cd

                    Select Case dblPitchDiameterMM
                        Case Is <= 10
                            Return -40
                        Case Is <= 50
                            Return -54
                        Case Is <= 125
                            Return -70
                        Case Is <= 280
                            Return -95
                        Case Is <= 560
                            Return -130
                        Case Is <= 1000
                            Return -175
                        Case Is <= 1600
                            Return -240
                        Case Is <= 2500
                            Return -320
                        Case Is <= 4000
                            Return -430
                        Case Is <= 6300
                            Return -580
                        Case Is <= 10000
                            Return -780
                    End Select

                Case DINAllowanceSeries.d

                    Select Case dblPitchDiameterMM
                        Case Is <= 10
                            Return -33
                        Case Is <= 50
                            Return -44
                        Case Is <= 125
                            Return -60
                        Case Is <= 280
                            Return -80
                        Case Is <= 560
                            Return -110
                        Case Is <= 1000
                            Return -145
                        Case Is <= 1600
                            Return -200
                        Case Is <= 2500
                            Return -270
                        Case Is <= 4000
                            Return -360
                        Case Is <= 6300
                            Return -480
                        Case Is <= 10000
                            Return -640
                    End Select

                Case DINAllowanceSeries.e

                    Select Case dblPitchDiameterMM
                        Case Is <= 10
                            Return -22
                        Case Is <= 50
                            Return -30
                        Case Is <= 125
                            Return -40
                        Case Is <= 280
                            Return -56
                        Case Is <= 560
                            Return -75
                        Case Is <= 1000
                            Return -100
                        Case Is <= 1600
                            Return -135
                        Case Is <= 2500
                            Return -180
                        Case Is <= 4000
                            Return -250
                        Case Is <= 6300
                            Return -330
                        Case Is <= 10000
                            Return -450
                    End Select

                Case DINAllowanceSeries.f

                    Select Case dblPitchDiameterMM
                        Case Is <= 10
                            Return -10
                        Case Is <= 50
                            Return -14
                        Case Is <= 125
                            Return -19
                        Case Is <= 280
                            Return -26
                        Case Is <= 560
                            Return -35
                        Case Is <= 1000
                            Return -48
                        Case Is <= 1600
                            Return -64
                        Case Is <= 2500
                            Return -85
                        Case Is <= 4000
                            Return -115
                        Case Is <= 6300
                            Return -155
                        Case Is <= 10000
                            Return -210
                    End Select

                Case DINAllowanceSeries.g

                    Select Case dblPitchDiameterMM
                        Case Is <= 10
                            Return -5
                        Case Is <= 50
                            Return -7
                        Case Is <= 125
                            Return -9
                        Case Is <= 280
                            Return -12
                        Case Is <= 560
                            Return -17
                        Case Is <= 1000
                            Return -22
                        Case Is <= 1600
                            Return -30
                        Case Is <= 2500
                            Return -41
                        Case Is <= 4000
                            Return -56
                        Case Is <= 6300
                            Return -75
                        Case Is <= 10000
                            Return -100
                    End Select

                Case DINAllowanceSeries.h

                    ' Series h always has zero allowance, whatever the diameter.
                    Return 0

            End Select

            ' This is reached for pitch diameters above 10000 mm, where no band matches, and for
            ' any series value not listed.
            Return 0

        End Get

        Set(value As Integer)

            ' Only −10000 to 10000 is stored; other values are dropped without notice. The series
            ' tables never read the stored value.
            If value >= -10000 And value <= 10000 Then
                If m_intStream(2) = value = False Then IsDirty = True
                m_intStream(2) = value
            End If

        End Set

    End Property

    <Category("j Tolerances DIN")>
    <Description("Sets the gear tooth quality according to DIN 3960 for this component.")>
    Public Property Gear_Tooth_Quality As DIN

        Get
            ' Outside DIN_867 this reports none but keeps the stored quality. The setter passes
            ' through the 0 to 12 range check in intDINGearToothQuality.
            If Gear_Standard = Standards.DIN_867 Then Return intDINGearToothQuality Else Return DIN.none
        End Get

        Set(value As DIN)
            If intDINGearToothQuality = value = False Then IsDirty = True
            intDINGearToothQuality = value
        End Set


    End Property

    <Category("j Tolerances DIN")>
    <Description("Sets the upper tooth thickness allowance according to DIN 3967 for this component.")>
    Public Property Upper_Tooth_Thickness_Allowance As String

        Get

            ' Shows whole micrometres with the um suffix, taken from the table or the stored
            ' custom value.
            If Gear_Standard = Standards.DIN_867 Then Return intDINUpperToothThicknessAllowance.ToString & um Else Return "n/a"

        End Get

        Set(value As String)

            ' Series_Allowance reads none whenever the standard isn't DIN_867, so outside DIN the
            ' edit is also allowed. The parsed number is truncated by CInt into the −10000 to
            ' 10000 range check of the backing setter.
            If Series_Allowance = DINAllowanceSeries.none Then
                Dim dblValue As Double
                Dim blnReturn As Boolean
                ExtractLinearValue(value, dblValue, 5, LengthUnits, blnReturn)
                If blnReturn = True Then
                    If intDINUpperToothThicknessAllowance = dblValue = False Then IsDirty = True
                    intDINUpperToothThicknessAllowance = CInt(dblValue)
                End If
            Else
                MessageBox.Show("To change this value the Allowance Series must be set to 'none'.", "GearTrax", MessageBoxButtons.OK)
            End If

        End Set

    End Property


    <Category("j Tolerances DIN")>
    <Description("Sets the tooth thickness tolerance according to DIN 3967 for this component.")>
    Public Property Tooth_Thickness_Tolerance As String

        Get

            ' The displayed value comes from intDINToothThicknessTolerance as whole micrometres.
            If Gear_Standard = Standards.DIN_867 Then Return intDINToothThicknessTolerance.ToString & um Else Return "n/a"

        End Get

        Set(value As String)

            If Gear_Standard = Standards.DIN_867 Then

                If Series_Tolerance = "none" Then

                    Dim dblValue As Double
                    ' The um suffix is stripped before parsing, so "40um" and "40" both read as
                    ' 40.
                    value = Replace(value, um, "")
                    Dim blnReturn As Boolean
                    ExtractLinearValue(value, dblValue, 5, um, blnReturn)
                    If blnReturn = True Then
                        intDINToothThicknessTolerance = CInt(dblValue)
                        ' The minimum thickness is derived from the nominal one, so
                        ' dblToothThickness must already be correct. Dividing by 1000 turns
                        ' micrometres into the thickness unit: entering 40 lowers the minimum by
                        ' 0.040.
                        dblToothThicknessMinimum = dblToothThickness - (dblValue / 1000)
                    End If

                Else

                    MessageBox.Show("To change this value the Tolerance Series must be set to 'none'.", "GearTrax", MessageBoxButtons.OK)

                End If

            Else

                ' For non-DIN gears the tolerance is typed in the current length units and
                ' subtracted directly, but only while the AGMA class is none. Otherwise the class
                ' tables own the value.
                If AGMA_Class = AGMA.none Then
                    Dim dblValue As Double
                    Dim blnReturn As Boolean
                    ExtractLinearValue(value, dblValue, 5, LengthUnits, blnReturn)
                    If blnReturn = True Then dblToothThicknessMinimum = dblToothThickness - dblValue
                Else
                    MessageBox.Show("To change this value the AGMA Class must be set to 'none'.", "GearTrax", MessageBoxButtons.OK)
                End If

            End If

        End Set

    End Property

#End Region


End Class
