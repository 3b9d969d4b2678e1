' Exposes the worm gear set's geometry in the property grid, turning text entries into numbers and
' numbers back into formatted text, and derives the worm and wheel dimensions from a small set of
' stored inputs. The visible string properties parse input with the Extract helpers at four or
' five decimals and format output with strDecimals plus a unit suffix. The hidden Double
' properties either hold the inputs in backing fields or m_dblStream/m_intStream slots, or compute
' a result from diametral pitch, tooth and thread counts, worm pitch diameter, lead angle and the
' selected standard on every read. Most setters do nothing while blnLocked is set, and several
' getters also write text into strWarnings. The wheel tooth outline comes from a Spur object built
' with the same parameters.
Imports System.ComponentModel
Imports System.Math
Imports GearTrax.OrderedPropertyGrid

Partial Public Class WormGearSet : Inherits Materials



#Region "   Properties"

    ''' <summary>
    ''' Pressure_Angle shows and accepts the axial angle, but only the normal angle is stored, in
    ''' stream slot 1, using the lead angle at the time of entry. Changing the lead or the worm
    ''' pitch diameter later therefore changes the axial angle read back, while the stored normal
    ''' angle stays the same.
    ''' </summary>
    <Category("f Pressure Angles")>
    <Description("Pressure Angle is the angle of the tooth at the pitch diameter.")>
    Public Property Pressure_Angle As String
        Get
            Pressure_Angle = Format(dblPressureAngle, strDecimals & Angle_Units)
        End Get
        Set(Value As String)
            ' The ASA and DIN standards accept entries strictly between 14 and 35 degrees. Custom
            ' and ANSI/AGMA accept 0 up to, but not including, 35. An entry that is out of range
            ' or cannot be parsed is dropped without notice. Standards with no case here ignore
            ' the entry, because dblNormalPressureAngle fixes their angle.
            Dim dblTemp As Double
            Dim blnOk As Boolean
            If blnLocked Then Exit Property
            Select Case m_strGearStandard
                Case Standards.Coarse_Pitch_ASA_B6_9_1956, Standards.Fine_Pitch_ASA_B6_9_1956
                    Call ExtractDegreeValue(Value, dblTemp, 4, blnOk)
                    ' Example: 20.28 deg axial at a 10 deg lead angle stores 20 deg normal,
                    ' because tan 20.28 times cos 10 is about tan 20.
                    If blnOk Then If dblTemp > 14 And dblTemp < 35 Then m_dblStream(1) = Atan(Tan(dblTemp * DegreesToRadians) * Cos(dblWormHelixAngle * DegreesToRadians)) / DegreesToRadians
                Case Standards.Custom_Coefficients
                    Call ExtractDegreeValue(Value, dblTemp, 4, blnOk)
                    If blnOk Then If dblTemp >= 0 And dblTemp < 35 Then m_dblStream(1) = Atan(Tan(dblTemp * DegreesToRadians) * Cos(dblWormHelixAngle * DegreesToRadians)) / DegreesToRadians
                Case Standards.ANSI_AGMA_6022_C93
                    Call ExtractDegreeValue(Value, dblTemp, 4, blnOk)
                    If blnOk Then If dblTemp >= 0 And dblTemp < 35 Then m_dblStream(1) = Atan(Tan(dblTemp * DegreesToRadians) * Cos(dblWormHelixAngle * DegreesToRadians)) / DegreesToRadians
                Case Standards.DIN_867
                    Call ExtractDegreeValue(Value, dblTemp, 4, blnOk)
                    If blnOk Then If dblTemp > 14 And dblTemp < 35 Then m_dblStream(1) = Atan(Tan(dblTemp * DegreesToRadians) * Cos(dblWormHelixAngle * DegreesToRadians)) / DegreesToRadians
            End Select
        End Set
    End Property 'PRESSURE_ANGLE

    ''' <summary>
    ''' Reading Crowning_Drop also rewrites entry 24 of strWarnings, so that warning is current only
    ''' after this property has been read. For single enveloping, a drop below 0.0005 inch, scaled
    ''' by Inch, counts as not specified.
    ''' </summary>
    <Category("g Tooth Form")>
    <PropertyOrder(354)>
    <Description("Defines 1/2 of the increase of tooth space at 30 degrees from center of the worm.  Crowning is important to prevent abnormal tooth contact  do to incorrect assembly and to provide for the forming of an oil film.")>
    Public Property Crowning_Drop As String
        Get
            Dim intIndex As Short = 24
            Select Case Enveloping_System
                Case Enveloping.Double_Enveloping
                    strWarnings(intIndex) = "Wheel models should not be used for manufacturing."
                Case Enveloping.Duplex_Worm_Helical
                    strWarnings(intIndex) = ""
                Case Enveloping.Non_Enveloping
                    strWarnings(intIndex) = ""
                Case Enveloping.Single_Enveloping
                    If dblCrowningDrop < 0.0005 * Inch Then
                        strWarnings(intIndex) = "A crowning drop has not been specified. Models should not be used for manufacturing."
                    Else
                        strWarnings(intIndex) = "Models should not be used for manufacturing unless the cavity cut method is used."
                    End If
            End Select
            Return Format(dblCrowningDrop, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double, blnOk As Boolean
            ' The text is parsed to four decimals in the current length units and stored through
            ' dblCrowningDrop.
            Call ExtractLinearValue(Value, dblValue, 4, LengthUnits, blnOk)
            If blnOk Then dblCrowningDrop = dblValue
        End Set
    End Property

    ''' <summary>
    ''' The drop lives in stream slot 4. A non-enveloping set reads 0 whatever is stored, so a value
    ''' kept in the slot shows again when the enveloping system changes.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCrowningDrop As Double
        Get
            If Enveloping_System = Enveloping.Non_Enveloping Then Return 0 Else Return m_dblStream(4)
        End Get
        Set(value As Double)
            m_dblStream(4) = value
        End Set
    End Property

    ''' <summary>
    ''' The wheel coefficient multiplies dblNormalAddendum to give the wheel's addendum
    ''' modification. Entries with a magnitude of 2 or more, or that fail to parse, leave the
    ''' coefficient unchanged.
    ''' </summary>
    <Category("g Tooth Form")>
    <PropertyOrder(350)>
    <Description("Addendum Modification Coefficient is the ratio of change of the worm tooth. A positive value increases the addendum of the worm wheel.")>
    Public Property Addendum_Modification_Coefficient_Wheel As String
        Get
            Addendum_Modification_Coefficient_Wheel = Format(dblAddModCoef_Wheel, strDecimals)
        End Get
        Set(Value As String)
            Dim dblValue As Double, blnOk As Boolean
            If blnLocked Then Exit Property
            Call ExtractSimpleValue(Value, dblValue, 4, blnOk)
            If blnOk Then If Abs(dblValue) < 2 Then dblAddModCoef_Wheel = dblValue
        End Set
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(351)>
    <Description("Addendum Modification is the amount of addendum change of a worm tooth. A positive value increases the addendum of the worm wheel.")>
    Public Property Addendum_Modification_Wheel As String
        Get
            Addendum_Modification_Wheel = Format(dblAddendumModificationWheel, strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            Dim dblValue As Double, blnOk As Boolean
            If blnLocked Then Exit Property
            Call ExtractLinearValue(Value, dblValue, 4, LengthUnits, blnOk)
            ' The length is turned into a coefficient by dividing by the normal addendum, which the
            ' getter multiplies it by. For example, axial DP 10, addendum 1 and Inch 1 give 0.02 / 0.1
            ' = 0.2. A zero addendum leaves the value unchanged.
            If blnOk Then If dblNormalAddendum <> 0 Then dblAddModCoef_Wheel = dblValue / dblNormalAddendum
        End Set
    End Property

    ''' <summary>
    ''' The worm coefficient is independent of the wheel's and follows the same rule: only
    ''' magnitudes under 2 are kept. Both coefficients feed dblCenterDistance, so changing either
    ''' one moves the centre distance.
    ''' </summary>
    <Category("g Tooth Form")>
    <PropertyOrder(350)>
    <Description("Addendum Modification Coefficient is the ratio of change of the worm tooth. A positive value increases the addendum of the worm wheel.")>
    Public Property Addendum_Modification_Coefficient_Worm As String
        Get
            Addendum_Modification_Coefficient_Worm = Format(dblAddModCoef_Worm, strDecimals)
        End Get
        Set(Value As String)
            Dim dblValue As Double, blnOk As Boolean
            If blnLocked Then Exit Property
            Call ExtractSimpleValue(Value, dblValue, 4, blnOk)
            If blnOk Then If Abs(dblValue) < 2 Then dblAddModCoef_Worm = dblValue
        End Set
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(351)>
    <Description("Addendum Modification is the amount of addendum change of a worm tooth. A positive value increases the addendum of the worm wheel.")>
    Public Property Addendum_Modification_Worm As String
        Get
            Addendum_Modification_Worm = Format(dblAddendumModificationWorm, strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            Dim dblValue As Double, blnOk As Boolean
            If blnLocked Then Exit Property
            Call ExtractLinearValue(Value, dblValue, 4, LengthUnits, blnOk)
            ' This uses the same conversion as the wheel: the length divided by the normal
            ' addendum. A zero addendum leaves the coefficient unchanged.
            If blnOk Then If dblNormalAddendum <> 0 Then dblAddModCoef_Worm = dblValue / dblNormalAddendum
        End Set
    End Property

    ''' <summary>
    ''' For both ASA B6.9 standards the modification reads 0 whatever coefficient is stored, so
    ''' those sets keep the basic addendum. The setter turns a length back into a coefficient and
    ''' does nothing when the normal addendum is zero.
    ''' </summary>
    <Browsable(False)>
    Property dblAddendumModificationWorm As Double
        Get
            Select Case m_strGearStandard
                Case Standards.Coarse_Pitch_ASA_B6_9_1956, Standards.Fine_Pitch_ASA_B6_9_1956
                    Return 0
            End Select
            Return dblNormalAddendum * dblAddModCoef_Worm
        End Get
        Set(value As Double)
            If blnLocked Then Exit Property
            If dblNormalAddendum <> 0 Then dblAddModCoef_Worm = value / dblNormalAddendum
        End Set
    End Property
    ''' <summary>
    ''' Works like the worm version, for the wheel. The setter has no lock test of its own, but the
    ''' coefficient setter it writes through ignores the value while blnLocked is set.
    ''' </summary>
    <Browsable(False)>
    Property dblAddendumModificationWheel As Double
        Get
            Select Case m_strGearStandard
                Case Standards.Coarse_Pitch_ASA_B6_9_1956, Standards.Fine_Pitch_ASA_B6_9_1956
                    Return 0
            End Select
            Return dblNormalAddendum * dblAddModCoef_Wheel
        End Get
        Set(value As Double)
            If dblNormalAddendum <> 0 Then dblAddModCoef_Wheel = value / dblNormalAddendum
        End Set
    End Property
    ''' <summary>
    ''' Basic addendum in the current length units. The axial system divides the addendum
    ''' coefficient by the axial diametral pitch and the other system by the normal one. Example:
    ''' coefficient 1, axial DP 10 and Inch 1 give 0.1. At a 20 deg lead angle the normal DP is
    ''' 10.64, so the normal system gives 0.094.
    ''' </summary>
    <Browsable(False)>
    ReadOnly Property dblNormalAddendum As Double
        Get
            If Gear_System = GearSystem.Axial_System Then
                Return dblAddendumCoef / dblDiametralPitch * Inch
            Else
                Return dblAddendumCoef / dblDiametralPitchNormal * Inch
            End If
        End Get
    End Property

    ''' <summary>
    ''' The read-only rows from here to Fillet_Radius only format derived values with strDecimals
    ''' and the unit suffix.
    ''' </summary>
    <Category("g Tooth Form")>
    <PropertyOrder(355)>
    <Description("Addendum is the length of the tooth from the pitch diameter to the major diameter.")>
    Public ReadOnly Property Addendum_Gear As String
        Get
            Addendum_Gear = Format(dblAddendumGear, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(356)>
    <Description("Addendum is the length of the tooth from the pitch diameter to the major diameter.")>
    Public ReadOnly Property Addendum_Worm As String
        Get
            Addendum_Worm = Format(dblAddendumWorm, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(357)>
    <Description("Dedendum is the length of the tooth between the pitch diameter and the minor diameter.")>
    Public ReadOnly Property Dedendum_Gear As String
        Get
            Dedendum_Gear = Format(dblDedendumGear, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(358)>
    <Description("Dedendum is the length of the tooth between the pitch diameter and the minor diameter.")>
    Public ReadOnly Property Dedendum_Worm As String
        Get
            Dedendum_Worm = Format(dblDedendumWorm, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(362)>
    <Description("Whole Depth is the depth of the tooth (from the major diameter to the minor diameter).")>
    Public ReadOnly Property Whole_Depth As String
        Get
            Whole_Depth = Format(dblWholeDepth, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(361)>
    <Description("Fillet Radius defines the radius on the tip of the cutter, which forms a trochoidal curve tangent to the tooth root.")>
    Public ReadOnly Property Fillet_Radius As String
        Get
            Fillet_Radius = Format(dblFilletRadius, strDecimals & LengthUnits)
        End Get
    End Property

    ''' <summary>
    ''' The extra "0" added to strDecimals shows the thickness with one more decimal place than the
    ''' other lengths.
    ''' </summary>
    <Category("g Tooth Form")>
    <PropertyOrder(359)>
    <Description("Tooth Thickness is the arc thickness of the tooth at the pitch diameter.")>
    Public ReadOnly Property Tooth_Thickness_Gear As String
        Get
            Tooth_Thickness_Gear = Format(dblToothThicknessGear, strDecimals & "0" & LengthUnits)
        End Get
    End Property

    <Category("g Tooth Form")>
    <PropertyOrder(360)>
    <Description("Tooth Thickness is the arc thickness of the tooth at the pitch diameter.")>
    Public ReadOnly Property Tooth_Thickness_Worm As String
        Get
            Tooth_Thickness_Worm = Format(dblToothThicknessWorm, strDecimals & "0" & LengthUnits)
        End Get
    End Property

    ''' <summary>
    ''' IsDirty is raised only when the new value differs from the stored one, so re-entering the
    ''' same backlash leaves the document unchanged. The lock is tested here and again in
    ''' dblBacklashGear.
    ''' </summary>
    <Category("g Tooth Form")>
    <PropertyOrder(352)>
    <Description("Backlash (transverse) is the thinning (or thickening if a negative value) of the tooth profile after any modification to the tooth form.")>
    Public Property Backlash_Gear As String
        Get
            Backlash_Gear = Format(dblBacklashGear, strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            Dim dblValue As Double, blnOk As Boolean
            If blnLocked Then Exit Property
            Call ExtractLinearValue(Value, dblValue, 4, LengthUnits, blnOk)
            If blnOk Then
                If dblBacklashGear <> dblValue Then IsDirty = True
                dblBacklashGear = dblValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works like Backlash_Gear, for the worm. A nonzero worm backlash also thins
    ''' dblToothThicknessWorm and makes dblOver3Pins use its backlash formula.
    ''' </summary>
    <Category("g Tooth Form")>
    <PropertyOrder(353)>
    <Description("Backlash (transverse) is the thinning (or thickening if a negative value) of the tooth profile after any modification to the tooth form.")>
    Public Property Backlash_Worm As String
        Get
            Backlash_Worm = Format(dblBacklashWorm, strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            Dim dblValue As Double, blnOk As Boolean
            If blnLocked Then Exit Property
            Call ExtractLinearValue(Value, dblValue, 4, LengthUnits, blnOk)
            If blnOk Then
                If dblBacklashWorm <> dblValue Then IsDirty = True
                dblBacklashWorm = dblValue
            End If
        End Set
    End Property


#Region " +  Over Pins/Balls"
    ''' <summary>
    ''' The three-wire measurement is shown only for single-enveloping and non-enveloping worms.
    ''' Double enveloping and duplex show "n/a" without evaluating dblOver3Pins.
    ''' </summary>
    <Category("h Inspection")>
    <PropertyOrder(42)>
    <Description("Measures the tooth thickness minus the total tooth thickness tolerance.")>
    Public ReadOnly Property Worm_Measurement_Over_3_Pins As String
        Get
            If Enveloping_System = Enveloping.Double_Enveloping Or Enveloping_System = Enveloping.Duplex_Worm_Helical Then
                Worm_Measurement_Over_3_Pins = "n/a"
            Else
                Worm_Measurement_Over_3_Pins = Format(dblOver3Pins, strDecimals & "0" & LengthUnits)
            End If
        End Get
    End Property
    ''' <summary>
    ''' The calculation works in millimetres: set lengths are multiplied by 25.4 / Inch, and the
    ''' result is divided by 25.4 only when Units is Inches. Whether dblBacklashWorm is zero decides
    ''' which formula is used.
    ''' </summary>
    <Browsable(False)>
    ReadOnly Property dblOver3Pins As Double
        Get
            If dblBacklashWorm <> 0 Then
                ' The worm backlash is doubled and multiplied by the cosine of the lead angle. It
                ' is then added to pi times the normal module before dividing by twice the tangent
                ' of the normal pressure angle, and the pin terms that follow depend on the pin
                ' size and the lead angle.
                Dim dblAa As Double = dblBacklashWorm * (25.4 / Inch) * 2 * Cos(dblWormHelixAngle * DegreesToRadians)
                Dim dblC As Double = dblWormPitchDiameter * (25.4 / Inch) - (PI * dblModuleNormal + dblAa) / (2 * Tan(dblNormalPressureAngle * DegreesToRadians)) + (dblPinDiameterMM * (1 + 1 / Sin(dblNormalPressureAngle * DegreesToRadians)) - (dblPinDiameterMM * Cos(dblNormalPressureAngle * DegreesToRadians) * Sin(dblWormHelixAngle * DegreesToRadians)) ^ 2 / (2 * dblWormPitchDiameter * (25.4 / Inch)))
                If Units = ciUnits.Inches Then dblOver3Pins = dblC / 25.4 Else dblOver3Pins = dblC
            Else
                ' With no backlash, an angle is taken from tan(normal pressure angle) / sin(lead
                ' angle). INV of that angle plus the pin size relative to module, threads and both
                ' cosines gives dbls, and Involute of dbls gives dblAat for the final expression.
                Dim dblAas As Double = Atan(Tan(dblNormalPressureAngle * DegreesToRadians) / Sin(dblWormHelixAngle * DegreesToRadians)) / DegreesToRadians
                Dim dblInvalphas As Double = INV(dblAas * DegreesToRadians)
                Dim dbls As Double = dblPinDiameterMM / (dblModule * intThreads * Cos(dblWormHelixAngle * DegreesToRadians) * Cos(dblNormalPressureAngle * DegreesToRadians)) - PI / (2 * intThreads) + dblInvalphas
                Dim dblAat As Double = Involute(dbls) / DegreesToRadians
                ' The last term adds one pin diameter to the computed diameter, which is scaled by
                ' threads times module and divided by the tangent of the lead angle.
                Dim dblCs As Double = intThreads * dblModule * Cos(dblAas * DegreesToRadians) / (Tan(dblWormHelixAngle * DegreesToRadians) * Cos(dblAat * DegreesToRadians)) + dblPinDiameterMM
                If Units = ciUnits.Inches Then dblOver3Pins = dblCs / 25.4 Else dblOver3Pins = dblCs
            End If
        End Get
    End Property
    ''' <summary>
    ''' The result comes entirely from GetOverPinMeasurement. It passes the axial pressure angle,
    ''' teeth, pitch diameter, pin diameter and dblToothThickness, which already includes the wheel
    ''' modification and backlash, then the normal DP, normal pressure angle, lead angle and
    ''' circular pitch, with False, False and 0 as the last three arguments.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverBallsWheel(ByVal blnMinimumTooth As Boolean, ByVal blnGround As Boolean) As Double
        Get
            Dim dblMaxToothThickness As Double = dblToothThickness
            Return GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblMaxToothThickness, dblDiametralPitchNormal,
                                         dblNormalPressureAngle, dblWormHelixAngle, dblCirclePitch, False, False, 0)
        End Get
    End Property

    ''' <summary>
    ''' The getter passes 0 for both flags, which converts to False. The setter does not store the
    ''' entered value: it parses five decimals and hands the measurement, with this set, to
    ''' MsgOverPinMeasurement.
    ''' </summary>
    <Category("h Inspection")>
    <PropertyOrder(41)>
    <Description("Measurement Over Pins is the measurement over two pins diametrically apposed in a gear and is normally used for inspection.")>
    Public Property Measurement_Over_Balls_Wheel As String
        Get
            Measurement_Over_Balls_Wheel = Format(dblMeasurementOverBallsWheel(0, 0), strDecimals & "0" & LengthUnits)
        End Get
        Set(Value As String)
            Dim dblValue As Double, blnOk As Boolean
            Call ExtractLinearValue(Value, dblValue, 5, LengthUnits, blnOk)
            If blnOk Then MsgOverPinMeasurement(Me, dblValue, Nothing, False)
        End Set
    End Property

    ''' <summary>
    ''' Each read clears warning entry 39 and sets it again when automatic pin sizing is off. The
    ''' diameter always shows five decimals, whatever strDecimals is. Any parsable entry switches
    ''' automatic sizing off, so the entered value stays until blnUseAutoPin is set True again.
    ''' </summary>
    <Category("h Inspection")>
    <PropertyOrder(40)>
    <Description("Pin Diameter defines the diameter Of the pins Or wires used With Measurement over Pins.  Reset the pin diameter calculation In the Tools menu.")>
    Public Property Pin_Diameter As String
        Get
            Dim intIndex As Short = 39
            strWarnings(intIndex) = ""
            If Not blnUseAutoPin Then strWarnings(intIndex) = "The pin diameter Is Using a manually specified value."
            Return Format(dblPinDiameter, "0.00000" & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double
            Dim blnOk As Boolean
            Call ExtractLinearValue(Value, dblValue, 5, LengthUnits, blnOk)
            If blnOk Then
                blnUseAutoPin = False
                dblPinDiameter = dblValue
                If Math.Round(dblPinDiameter, 5) <> Math.Round(dblValue, 5) Then
                    blnUseAutoPin = False
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Example: 0.16716 with Inch 1 gives 4.2459 mm.
    ''' </summary>
    <Browsable(False)>
    ReadOnly Property dblPinDiameterMM As Double
        Get
            Return dblPinDiameter * (25.4 / Inch)
        End Get
    End Property
    ''' <summary>
    ''' While automatic, every read recomputes slot 6 as pi times the module over twice the cosine
    ''' of the axial pressure angle, overwriting what was stored, and converts to inches for Inches
    ''' units. Example: DP 10 (module 2.54) at 20 deg axial gives 4.2459 mm, or 0.16716 in.
    ''' </summary>
    <Browsable(False)>
    Public Property dblPinDiameter As Double
        Get
            If blnUseAutoPin Then
                m_dblStream(6) = (PI * dblModule) / (2 * Cos(dblPressureAngle * DegreesToRadians))
                If Units = ciUnits.Inches Then m_dblStream(6) /= 25.4
            End If
            Return m_dblStream(6)
        End Get
        Set(Value As Double)
            m_dblStream(6) = Value
        End Set
    End Property


    ''' <summary>
    ''' The flag is stored inverted in int stream slot 2, so zero, the value of a fresh array entry,
    ''' means automatic sizing. Any nonzero value reads as manual.
    ''' </summary>
    <Browsable(False)>
    Public Property blnUseAutoPin As Boolean
        Get
            If m_intStream(2) = 0 Then Return True Else Return False
        End Get
        Set(value As Boolean)
            If value Then m_intStream(2) = 0 Else m_intStream(2) = 1
        End Set
    End Property
    ''' <summary>
    ''' The visibility flags in int stream slots 14 and 15 use the same inverted coding, with zero
    ''' meaning visible. Reading first extends a shorter array to 16 entries with zeros, so a stream
    ''' without these slots reads as visible.
    ''' </summary>
    <Browsable(False)>
    Public Property blnWheelVisible As Boolean
        Get
            If m_intStream.Length < 16 Then ReDim Preserve m_intStream(15)
            If m_intStream(14) = 0 Then Return True Else Return False
        End Get
        Set(value As Boolean)
            If value Then m_intStream(14) = 0 Else m_intStream(14) = 1
        End Set
    End Property
    <Browsable(False)>
    Public Property blnWormVisible As Boolean
        Get
            If m_intStream.Length < 16 Then ReDim Preserve m_intStream(15)
            If m_intStream(15) = 0 Then Return True Else Return False
        End Get
        Set(value As Boolean)
            If value Then m_intStream(15) = 0 Else m_intStream(15) = 1
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The worm pitch diameter is the input for the lead angle, worm OD and centre distance, and is
    ''' ignored while locked. The setters of dblWormHelixAngle and dblWormOD write through here.
    ''' </summary>
    <Browsable(False)>
    Public Property dblWormPitchDiameter As Double
        Get
            Return m_dblWormPitchDiameter
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblWormPitchDiameter = value
        End Set
    End Property

#End Region

#Region " Hub Data"

    ''' <summary>
    ''' The bore is parsed to four decimals and written straight to m_dblWormBore, the field read by
    ''' dblWormBore and by the keyseat size lookups below.
    ''' </summary>
    <Category("z Hub Data")>
    <Description("Defines the diameter Of the bore For the worm.")>
    Public Property Bore_Worm As String
        Get
            Return Format(Me.m_dblWormBore, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double
            Dim blnOk As Boolean
            If blnLocked Then Exit Property
            Call ExtractLinearValue(Value, dblValue, 4, LengthUnits, blnOk)
            If blnOk Then Me.m_dblWormBore = dblValue
        End Set
    End Property

    ''' <summary>
    ''' Besides storing the keyway, the setter makes the worm keyseat depth and width fields
    ''' editable only for Non_Standard. This matches the getters below, which show the stored
    ''' entries only for that keyway.
    ''' </summary>
    <Category("z Hub Data")>
    <Description("Specifies the type Of keyway For the worm, If any.")>
    Public Property Keyway_Worm As HubBore.BoreKeyway
        Get
            Return m_WormKeyway
        End Get
        Set(value As HubBore.BoreKeyway)
            m_WormKeyway = value
            If value = HubBore.BoreKeyway.Non_Standard Then
                txtWGSKeyseatDepthp.IsReadOnly = False
                txtWGSKeyseatWidthp.IsReadOnly = False
            Else
                txtWGSKeyseatDepthp.IsReadOnly = True
                txtWGSKeyseatWidthp.IsReadOnly = True
            End If
        End Set
    End Property 'KEY

    ''' <summary>
    ''' Non_Standard shows the stored dblKeyWidthDworm. Any other keyway looks the width up from the
    ''' keyway type, worm bore and Inch. An entered width is always stored but appears only while
    ''' the keyway is Non_Standard.
    ''' </summary>
    <Category("z Hub Data")>
    <Description("Nominal width of the keyway cut into the hub.")>
    Public Property Keyseat_Width_Worm As String
        Get
            If Me.Keyway_Worm = HubBore.BoreKeyway.Non_Standard Then Return Format(dblKeyWidthDworm, strDecimals & LengthUnits)
            Return Format(dblKeyWidth(Me.Keyway_Worm, dblWormBore, Inch), strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblKeyWidth As Double
            Dim blnOk As Boolean
            Call ExtractLinearValue(Value, dblKeyWidth, 4, LengthUnits, blnOk)
            If blnOk Then dblKeyWidthDworm = dblKeyWidth
        End Set
    End Property 'KEYSEAT_WIDTH

    ''' <summary>
    ''' The British metric depth is half the key height plus the bore radius, less the distance from
    ''' the bore centre to the chord cut by the key width. Example: key height 6 and width 6 in a 20
    ''' bore give 13 - sqrt(100 - 9) = 3.461. Other standard keyways show half the key height.
    ''' </summary>
    <Category("z Hub Data")>
    <Description("Minimum depth of the keyway cut into the hub, measured along the side Of the keyway.")>
    Public Property Keyseat_Depth_Worm As String
        Get
            Dim dblKeyHt As Double, dblKeyWth As Double, dblKeyDep As Double
            Select Case Me.Keyway_Worm
                Case HubBore.BoreKeyway.Non_Standard
                    Return Format(dblKeyDepthEworm, strDecimals & LengthUnits)
                Case HubBore.BoreKeyway.British_Metric_Keyway
                    dblKeyHt = dblKeyHeight(Me.Keyway_Worm, dblWormBore, Inch)
                    dblKeyWth = dblKeyWidth(Me.Keyway_Worm, dblWormBore, Inch)
                    dblKeyDep = dblKeyHt / 2 + dblWormBore / 2
                    Return Format(dblKeyDep - Sqrt(((dblWormBore / 2) ^ 2 - (dblKeyWth / 2) ^ 2)), strDecimals & LengthUnits)
                Case Else
                    dblKeyHt = dblKeyHeight(Me.Keyway_Worm, dblWormBore, Inch)
                    Return Format(dblKeyHt / 2, strDecimals & LengthUnits)
            End Select
        End Get
        Set(ByVal Value As String)
            Dim dblKeyDepth As Double
            Dim blnOk As Boolean
            Call ExtractLinearValue(Value, dblKeyDepth, 4, LengthUnits, blnOk)
            If blnOk Then dblKeyDepthEworm = dblKeyDepth
        End Set
    End Property

    ''' <summary>
    ''' The wheel keyway lives in int stream slot 6. Reading a 0 writes 1 back, so the getter
    ''' changes stored state and an unset keyway reads as the member with value 1. The setter is
    ''' ignored while locked and switches the wheel keyseat fields the same way as Keyway_Worm.
    ''' </summary>
    <Category("z Hub Data")>
    <Description("Specifies the type Of keyway, If any.")>
    Public Overrides Property Keyway As HubBore.BoreKeyway
        Get
            If m_intStream(6) = 0 Then m_intStream(6) = 1
            Return CType(m_intStream(6), HubBore.BoreKeyway)
        End Get
        Set(ByVal Value As HubBore.BoreKeyway)
            If Not blnLocked Then
                m_intStream(6) = Value
                If Value = HubBore.BoreKeyway.Non_Standard Then
                    txtWGSKeyseatDepthg.IsReadOnly = False
                    txtWGSKeyseatWidthg.IsReadOnly = False
                Else
                    txtWGSKeyseatDepthg.IsReadOnly = True
                    txtWGSKeyseatWidthg.IsReadOnly = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The keyway position is ignored while locked.
    ''' </summary>
    <Category("z Hub Data")>
    <Description("Sets the angular position of the keyway relative to the Tooth Center or the Space Center.")>
    Public Property Keyway_Position As KeywayPos
        Get
            Return m_KeywayPosition
        End Get
        Set(value As KeywayPos)
            If blnLocked Then Exit Property
            m_KeywayPosition = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblWormBoreChamfer As Double
        Get
            Return m_dblWormBoreChamfer
        End Get
        Set(ByVal Value As Double)
            m_dblWormBoreChamfer = Value
        End Set
    End Property

    ''' <summary>
    ''' The index goes straight into m_dblInvoluteTrochoidRadius, so it must lie within that array's
    ''' bounds.
    ''' </summary>
    Public Property dblInvoluteTrochoidRadius(ByVal index As Integer) As Double
        Get
            Return m_dblInvoluteTrochoidRadius(index)
        End Get
        Set(ByVal Value As Double)
            m_dblInvoluteTrochoidRadius(index) = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The Non_Standard worm keyseat width and depth live in double stream slots 10 and 11. The
    ''' getters and setters first extend a shorter stream to 13 entries with zeros, so a stream
    ''' without these slots reads 0.
    ''' </summary>
    <Browsable(False)>
    Public Property dblKeyWidthDworm As Double
        Get
            If m_dblStream.Length < 13 Then ReDim Preserve m_dblStream(12)
            Return m_dblStream(10)
        End Get
        Set(value As Double)
            If m_dblStream.Length < 13 Then ReDim Preserve m_dblStream(12)
            m_dblStream(10) = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblKeyDepthEworm As Double
        Get
            If m_dblStream.Length < 13 Then ReDim Preserve m_dblStream(12)
            Return m_dblStream(11)
        End Get
        Set(value As Double)
            If m_dblStream.Length < 13 Then ReDim Preserve m_dblStream(12)
            m_dblStream(11) = value
        End Set
    End Property

    ''' <summary>
    ''' First_10 caps the count at 10, All uses every tooth, and any other choice gives 0. The tooth
    ''' count is a Single, so returning it as Short rounds a fraction to even, for example 40.5 to
    ''' 40.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property intTeethToPattern As Short
        Get
            If Teeth_To_Pattern = TeethToPattern.First_10 Then
                If intNumberOfTeeth > 10 Then Return 10 Else Return intNumberOfTeeth
            ElseIf Teeth_To_Pattern = TeethToPattern.All Then
                Return intNumberOfTeeth
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' The lead of one thread equals the circular pitch: DP 10 gives 0.31416 inch. The setter
    ''' inverts this by changing dblDiametralPitch, so every pitch-derived value moves with it.
    ''' </summary>
    <Browsable(False)>
    Public Property dblGearLead As Double
        Get
            Return PI / dblDiametralPitch * Inch
        End Get
        Set(value As Double)
            If blnLocked Then Exit Property
            dblDiametralPitch = PI / value * Inch
        End Set
    End Property
    ''' <summary>
    ''' Example: 2 threads at DP 10 give a worm lead of 0.62832. The setter divides by the current
    ''' thread count to get the pitch, so the threads must be set before the lead.
    ''' </summary>
    <Browsable(False)>
    Public Property dblWormLead As Double
        Get
            Return dblGearLead * intThreads
        End Get
        Set(value As Double)
            If blnLocked Then Exit Property
            dblDiametralPitch = PI / (value / intThreads) * Inch
        End Set
    End Property
    ''' <summary>
    ''' The lead angle is measured from the plane of rotation: atan(lead / (pi x worm pitch
    ''' diameter)). Example: a lead of 0.62832 on a 2 pitch diameter gives 0.1, or 5.71 deg. It
    ''' returns 0 when either value is zero. The setter keeps the lead and solves for the worm pitch
    ''' diameter, so 5.71 deg gives back 2.
    ''' </summary>
    <Browsable(False)>
    Public Property dblWormHelixAngle As Double
        Get
            If dblWormPitchDiameter = 0 Or dblWormLead = 0 Then Return 0
            Dim dblWh As Double = dblWormLead / (PI * dblWormPitchDiameter)
            Return Atan(dblWh) / DegreesToRadians
        End Get
        Set(value As Double)
            If blnLocked Then Exit Property
            dblWormPitchDiameter = dblWormLead / (PI * Tan(value * DegreesToRadians))
        End Set
    End Property

    ''' <summary>
    ''' Example: 40 teeth at DP 10 and Inch 1 give 4. The setter keeps the tooth count and changes
    ''' the diametral pitch, so lead, module and circular pitch follow.
    ''' </summary>
    <Browsable(False)>
    Public Property dblPitchDiameter As Double
        Get
            Return intNumberOfTeeth / dblDiametralPitch * Inch
        End Get
        Set(value As Double)
            If blnLocked Then Exit Property
            dblDiametralPitch = intNumberOfTeeth / value * Inch
        End Set
    End Property
    ''' <summary>
    ''' The setter subtracts the current worm addendum. Under the normal system that addendum
    ''' depends on the lead angle, which changes with the new pitch diameter, so the OD read back
    ''' there can differ slightly from the entered value.
    ''' </summary>
    <Browsable(False)>
    Public Property dblWormOD As Double
        Get
            Return (dblAddendumWorm * 2) + dblWormPitchDiameter
        End Get
        Set(value As Double)
            If blnLocked Then Exit Property
            dblWormPitchDiameter = value - (dblAddendumWorm * 2)
        End Set
    End Property

    ''' <summary>
    ''' For double-enveloping and duplex sets, this gives the worm diameter at half the worm length
    ''' less the chamfer, following an arc of radius Rt = wheel pitch radius - addendum. Example:
    ''' wheel pitch diameter 4, addendum 0.1, length 2 and chamfer 0.05 give Rt 1.9 and x 0.95. The
    ''' rise is 0.2545, so the result is the OD plus 0.509.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblWormODatChamfer As Double
        Get
            Dim dblInvAddRadius As Double, dblInvTip As Double, dblInvXX As Double, dblInvEdge As Double
            If Enveloping_System = Enveloping.Single_Enveloping Or Enveloping_System = Enveloping.Non_Enveloping Then Return dblWormOD
            dblInvAddRadius = dblPitchDiameter / 2 - dblAddendum
            dblInvTip = dblWormLength / 2 - dblWormChamferDoubleEnveloping
            dblInvXX = dblInvAddRadius - Sqrt(dblInvAddRadius ^ 2 - dblInvTip ^ 2) 'Rt - Sqrt(Rt ^ 2 - Db ^ 2)
            dblInvEdge = dblInvXX * 2 + dblWormOD
            Return dblInvEdge
        End Get
    End Property
    ''' <summary>
    ''' Uses the same arc as dblWormODatChamfer, at a quarter of the worm length less the chamfer.
    ''' With the same numbers, x is 0.45 and the rise is 1.9 - 1.8459 = 0.0541, so the OD grows by
    ''' 0.108.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblWormODHalfWayToChamfer As Double
        Get
            Dim dblInvAddRadius As Double, dblInvTip As Double, dblInvXX As Double, dblInvEdge As Double
            If Enveloping_System = Enveloping.Single_Enveloping Or Enveloping_System = Enveloping.Non_Enveloping Then Return dblWormOD
            dblInvAddRadius = dblPitchDiameter / 2 - dblAddendum
            dblInvTip = dblWormLength / 4 - dblWormChamferDoubleEnveloping
            dblInvXX = dblInvAddRadius - Sqrt(dblInvAddRadius ^ 2 - dblInvTip ^ 2) 'Rt - Sqrt(Rt ^ 2 - Db ^ 2)
            dblInvEdge = dblInvXX * 2 + dblWormOD
            Return dblInvEdge
        End Get
    End Property

    ''' <summary>
    ''' Example: worm pitch diameter 2 and wheel 4 give 3. A wheel modification of 0.02 makes it
    ''' 3.02. Under the ASA standards both modifications read 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblCenterDistance As Double
        Get
            Return (dblWormPitchDiameter + dblPitchDiameter) / 2 + dblAddendumModificationWheel + dblAddendumModificationWorm
        End Get
    End Property
    ''' <summary>
    ''' Only Coarse_Pitch_ASA_B6_9_1956 gives a value; every other standard returns 0. Up to 20 deg
    ''' lead the result is the pitch diameter plus 0.9549 circular pitches; above that, the added
    ''' term is scaled by the cosine of the lead angle.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGearODbyLeadAngles As Double
        Get
            Select Case m_strGearStandard
                Case Standards.Coarse_Pitch_ASA_B6_9_1956
                    If dblWormHelixAngle <= 20 Then Return dblPitchDiameter + 0.9549000000000001 * dblCirclePitch
                    Return dblPitchDiameter + 0.9549000000000001 * dblCirclePitch * Cos(dblWormHelixAngle * DegreesToRadians)
            End Select
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Example: pitch diameter 4 with a wheel addendum of 0.1 gives 4.2.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGearThroatDiameter As Double
        Get
            Return dblPitchDiameter + 2 * dblAddendum
        End Get
    End Property

#Region " Gear Data"

    ''' <summary>
    ''' The lead, pitch diameter and module setters all write through here, so they share its lock
    ''' test and its rejection of zero or negative values.
    ''' </summary>
    <Browsable(False)>
    Public Property dblDiametralPitch As Double
        Get
            ' The axial pitch of the worm, equal to the transverse pitch of the wheel, in teeth
            ' per inch whatever the units.
            Return m_dblDiametralPitch
        End Get
        Set(value As Double)
            If blnLocked Or value <= 0 Then Exit Property
            m_dblDiametralPitch = value
        End Set
    End Property
    ''' <summary>
    ''' The module is in millimetres whatever Units is: DP 10 gives 2.54. Zero or negative entries
    ''' are ignored.
    ''' </summary>
    <Browsable(False)>
    Public Property dblModule As Double
        Get
            Return 25.4 / dblDiametralPitch
        End Get
        Set(value As Double)
            If value > 0 Then dblDiametralPitch = 25.4 / value
        End Set
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblDiametralPitchNormal As Double
        Get
            ' The inverse of the Diametral_Pitch_Normal setter: 9.397 transverse at 20 deg gives
            ' 10 normal.
            Return dblDiametralPitch / Cos(dblWormHelixAngle * DegreesToRadians)
        End Get
    End Property
    ''' <summary>
    ''' Example: module 2.54 at a 20 deg lead angle gives 2.387.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblModuleNormal As Double
        Get
            Return dblModule * Cos(dblWormHelixAngle * DegreesToRadians)
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblCirclePitch As Double
        Get
            ' Axial pitch of the worm and circular pitch of the wheel: DP 10 gives 0.31416 inch.
            Return PI / dblDiametralPitch * Inch
        End Get
    End Property
    ''' <summary>
    ''' The thread count is ignored while locked or when below 1.
    ''' </summary>
    <Browsable(False)>
    Public Property intThreads As Integer
        Get
            Return m_intThreads
        End Get
        Set(value As Integer)
            If Not blnLocked And value > 0 Then m_intThreads = value
        End Set
    End Property
    ''' <summary>
    ''' Math.Round rounds halves to even, so 40.5 becomes 40 and 41.5 becomes 42.
    ''' </summary>
    <Browsable(False)>
    Public Property intNumberOfTeeth As Single
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(value As Single)
            If blnLocked Or value <= 0 Then Exit Property
            ' Fractions are kept only when non-integer tooth counts are allowed.
            If Not Allow_non_interger_number_of_teeth Then value = CSng(Round(value))
            m_intNumberOfTeeth = value
        End Set
    End Property
    <Browsable(False)>
    Public Property dblWormLength As Double
        Get
            Return m_dblWormLength
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblWormLength = value
        End Set
    End Property
    <Browsable(False)>
    Public Property dblGearFaceWidth As Double
        Get
            Return m_dblGearFaceWidth
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblGearFaceWidth = value
        End Set
    End Property
    ''' <summary>
    ''' dblFaceWidth is another name for dblGearFaceWidth and shares its lock test.
    ''' </summary>
    <Browsable(False)>
    Public Property dblFaceWidth As Double
        Get
            Return dblGearFaceWidth
        End Get
        Set(value As Double)
            dblGearFaceWidth = value
        End Set
    End Property
    ''' <summary>
    ''' Example: a face width of 1 puts the mid plane at 0.5.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMidPlane As Double
        Get
            Return dblGearFaceWidth / 2
        End Get
    End Property
    <Browsable(False)>
    Public Property dblWormBore As Double
        Get
            Return m_dblWormBore
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblWormBore = value
        End Set
    End Property
    <Browsable(False)>
    Public ReadOnly Property blnCCW As Boolean
        Get
            ' True for a right hand set. The preview helices are drawn with this flag.
            Return Direction_Gear = Direction.Right_Hand
        End Get
    End Property
    ''' <summary>
    ''' Every value of the set is worked out when it is read, so this only records the request.
    ''' </summary>
    <Browsable(False)>
    Public Property Recalculate As Boolean
        Get
            Return m_blnRecalculate
        End Get
        Set(value As Boolean)
            m_blnRecalculate = value
        End Set
    End Property

#End Region

#Region " Tooth Form"

    <Browsable(False)>
    Public ReadOnly Property dblNormalPressureAngle As Double
        Get
            ' The involute standards fix the angle. The others use the angle entered through
            ' Pressure_Angle or Pressure_Angle_Normal, kept in stream slot 1.
            Select Case m_strGearStandard
                Case Standards.Stub_Involute_20deg, Standards.Coarse_Pitch_Involute_20deg, Standards.Fine_Pitch_Involute_20deg
                    Return 20
                Case Standards.Coarse_Pitch_Involute_25deg, Standards.Fine_Pitch_Involute_25deg
                    Return 25
                Case Standards.Fine_Pitch_Involute_14deg
                    Return 14.5
            End Select
            Return m_dblStream(1)
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblPressureAngle As Double
        Get
            ' Axial pressure angle, the inverse of the Pressure_Angle setter: tan(axial) =
            ' tan(normal) / cos(lead angle). 20 deg normal at a 10 deg lead gives 20.28 deg.
            Return Atan(Tan(dblNormalPressureAngle * DegreesToRadians) / Cos(dblWormHelixAngle * DegreesToRadians)) / DegreesToRadians
        End Get
    End Property
    ''' <summary>
    ''' Example: pitch diameter 4 at 20 deg axial gives 3.7588.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblBaseDiameter As Double
        Get
            Return dblPitchDiameter * Cos(dblPressureAngle * DegreesToRadians)
        End Get
    End Property
    ''' <summary>
    ''' The setter stores the value under any standard, but the value takes effect only while
    ''' Custom_Coefficients is selected. The same holds for the clearance and fillet coefficients.
    ''' </summary>
    <Browsable(False)>
    Public Property dblAddendumCoef As Double
        Get
            ' Custom_Coefficients reads the stored value, stub teeth are 0.8 and all others 1.
            Select Case m_strGearStandard
                Case Standards.Custom_Coefficients
                    Return m_dblAddendumCoef
                Case Standards.Stub_Involute_20deg
                    Return 0.8
            End Select
            Return 1
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblAddendumCoef = value
        End Set
    End Property
    <Browsable(False)>
    Public Property dblClearanceCoef As Double
        Get
            ' Coarse pitch ASA worms are 0.6866 axial pitch deep (0.157 clearance), the coarse
            ' involute and DIN forms take 0.25 and the fine ones 0.2.
            Select Case m_strGearStandard
                Case Standards.Custom_Coefficients
                    Return m_dblClearanceCoef
                Case Standards.Coarse_Pitch_ASA_B6_9_1956
                    Return 0.157
                Case Standards.Coarse_Pitch_Involute_20deg, Standards.Coarse_Pitch_Involute_25deg, Standards.DIN_867
                    Return 0.25
            End Select
            Return 0.2
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblClearanceCoef = value
        End Set
    End Property
    ''' <summary>
    ''' DIN 867 uses a fillet coefficient of 0.38, Custom reads the stored value, and every other
    ''' standard uses 0.3.
    ''' </summary>
    <Browsable(False)>
    Public Property dblFilletCoef As Double
        Get
            Select Case m_strGearStandard
                Case Standards.Custom_Coefficients
                    Return m_dblFilletCoef
                Case Standards.DIN_867
                    Return 0.38
            End Select
            Return 0.3
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblFilletCoef = value
        End Set
    End Property
    ''' <summary>
    ''' The modification coefficients have no range test here; the limit of 2 applies only through
    ''' the property grid setters.
    ''' </summary>
    <Browsable(False)>
    Public Property dblAddModCoef_Wheel As Double
        Get
            Return m_dblAddModCoef
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblAddModCoef = value
        End Set
    End Property
    <Browsable(False)>
    Public Property dblAddModCoef_Worm As Double
        Get
            Return m_dblAddModCoefWorm
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblAddModCoefWorm = value
        End Set
    End Property
    <Browsable(False)>
    Public Property dblBacklashGear As Double
        Get
            Return m_dblBacklash
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblBacklash = value
        End Set
    End Property
    <Browsable(False)>
    Public Property dblBacklashWorm As Double
        Get
            Return m_dblBacklashWorm
        End Get
        Set(value As Double)
            If Not blnLocked Then m_dblBacklashWorm = value
        End Set
    End Property
    <Browsable(False)>
    ReadOnly Property dblNormalDedendum As Double
        Get
            ' Same pitch as dblNormalAddendum, addendum plus clearance coefficient. The fine pitch
            ' involute standards add the 0.002in shown with their clearance coefficient.
            Dim dblPitch As Double = dblDiametralPitchNormal
            If Gear_System = GearSystem.Axial_System Then dblPitch = dblDiametralPitch
            Dim dblValue As Double = (dblAddendumCoef + dblClearanceCoef) / dblPitch * Inch
            Select Case m_strGearStandard
                Case Standards.Fine_Pitch_Involute_14deg, Standards.Fine_Pitch_Involute_20deg, Standards.Fine_Pitch_Involute_25deg
                    dblValue += 0.002 * Inch
            End Select
            Return dblValue
        End Get
    End Property
    ''' <summary>
    ''' Each addendum modification lengthens the addendum of its member and shortens its dedendum
    ''' by the same amount, so the whole depth stays the same.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblAddendumGear As Double
        Get
            Return dblNormalAddendum + dblAddendumModificationWheel
        End Get
    End Property
    ''' <summary>
    ''' Example: DP 10 with clearance 0.2 and a wheel modification of 0.02 gives a dedendum of 0.12
    ''' - 0.02 = 0.10.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDedendumGear As Double
        Get
            Return dblNormalDedendum - dblAddendumModificationWheel
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblAddendumWorm As Double
        Get
            Return dblNormalAddendum + dblAddendumModificationWorm
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblDedendumWorm As Double
        Get
            Return dblNormalDedendum - dblAddendumModificationWorm
        End Get
    End Property
    ''' <summary>
    ''' Without a suffix the addendum and dedendum are the wheel's.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblAddendum As Double
        Get
            Return dblAddendumGear
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblDedendum As Double
        Get
            Return dblDedendumGear
        End Get
    End Property
    ''' <summary>
    ''' The whole depth is the wheel's, and the modification cancels out. Example:
    ''' Fine_Pitch_Involute_20deg at DP 10 gives 0.1 + 0.122 = 0.222 inch.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblWholeDepth As Double
        Get
            Return dblAddendum + dblDedendum
        End Get
    End Property
    ''' <summary>
    ''' The pitch is chosen the same way as for the addendum. Example: coefficient 0.3 at DP 10
    ''' gives 0.03.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblFilletRadius As Double
        Get
            Dim dblPitch As Double = dblDiametralPitchNormal
            If Gear_System = GearSystem.Axial_System Then dblPitch = dblDiametralPitch
            Return dblFilletCoef / dblPitch * Inch
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessGear As Double
        Get
            ' Half the circular pitch, thickened by the addendum modification on both flanks and
            ' thinned by the backlash. DP 10 with no modification or backlash gives 0.15708.
            Return dblCirclePitch / 2 + 2 * dblAddendumModificationWheel * Tan(dblPressureAngle * DegreesToRadians) - dblBacklashGear
        End Get
    End Property
    ''' <summary>
    ''' Uses the wheel rule with the worm's modification and backlash. With neither, DP 10 gives
    ''' half of 0.31416.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessWorm As Double
        Get
            Return dblCirclePitch / 2 + 2 * dblAddendumModificationWorm * Tan(dblPressureAngle * DegreesToRadians) - dblBacklashWorm
        End Get
    End Property
    ''' <summary>
    ''' The thickness without a suffix is the wheel's, and dblMeasurementOverBallsWheel uses it.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThickness As Double
        Get
            Return dblToothThicknessGear
        End Get
    End Property

#End Region

#Region " Blank Dimensions"

    <Browsable(False)>
    Public ReadOnly Property dblGearOD As Double
        Get
            ' Helical wheels (non-enveloping and duplex) are turned to the throat diameter.
            ' Enveloping wheels add 0.4775 axial pitch for one or two threads and 0.3183 for more.
            Select Case Enveloping_System
                Case Enveloping.Non_Enveloping, Enveloping.Duplex_Worm_Helical
                    Return dblGearThroatDiameter
            End Select
            ' Example: one thread at DP 10 with a 4.2 throat gives 4.2 + 0.4775 x 0.31416 = 4.35.
            If intThreads <= 2 Then Return dblGearThroatDiameter + 0.4775 * dblCirclePitch
            Return dblGearThroatDiameter + 0.3183 * dblCirclePitch
        End Get
    End Property
    ''' <summary>
    ''' Example: centre distance 3 and throat 4.2 give 0.9.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblAddendumRadius As Double
        Get
            ' Radius of the throat arc, centred on the worm axis, that passes through the throat
            ' diameter at the mid plane.
            Return dblCenterDistance - dblGearThroatDiameter / 2
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblStartOfReliefRadius As Double
        Get
            ' Axial distance from the mid plane where the throat arc reaches the outside
            ' diameter, at most the face edge less its chamfer. It is 0 when the OD is the throat.
            Dim dblRise As Double = dblCenterDistance - dblGearOD / 2
            ' Example: an OD of 4.35 gives a rise of 0.825 and sqrt(0.81 - 0.6806) = 0.3597, which
            ' is below 0.45 for a face of 1 less a 0.05 chamfer.
            Return Min(Sqrt(dblAddendumRadius ^ 2 - dblRise ^ 2), dblGearFaceWidth / 2 - dblChamfer)
        End Get
    End Property
    ''' <summary>
    ''' Example: DP 10 gives 0.05, and dblWormChamferDoubleEnveloping returns the same value.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblChamfer As Double
        Get
            ' 45 deg chamfer of half the basic addendum on the worm ends and the wheel faces.
            Return dblNormalAddendum * 0.5
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblWormChamferDoubleEnveloping As Double
        Get
            Return dblChamfer
        End Get
    End Property
    ''' <summary>
    ''' Each read builds a new one-circle collection at the wheel or worm pitch diameter.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property colAuxiliarySketchGear As Collection
        Get
            Return colPitchCircle(dblPitchDiameter)
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property colAuxiliarySketchWorm As Collection
        Get
            Return colPitchCircle(dblWormPitchDiameter)
        End Get
    End Property
    ''' <summary>
    ''' A construction pitch circle at the sketch origin, dimensioned as PitchDiameter.
    ''' </summary>
    Private Function colPitchCircle(ByVal dblDiameter As Double) As Collection
        ' Builds a collection holding one construction circle. Its first dimension is oriented as
        ' a diameter, named PitchDiameter and placed with X and Y equal to the diameter.
        Dim Circle As New CircleCI
        Dim Collect As New Collection
        Collect.Add(Circle)
        Circle.Diameter = dblDiameter
        Circle.Construction = True
        Circle(0) = EntitiesCI.DimensionOrient.Diameter
        Circle.DimensionName(0) = "PitchDiameter"
        Circle.DimX(0) = dblDiameter
        Circle.DimY(0) = dblDiameter
        Return Collect
    End Function
    <Browsable(False)>
    Public ReadOnly Property myDB As Double()
        Get
            ' The wheel tooth is the transverse profile of a spur gear with the wheel's pitch,
            ' teeth, coefficients, modification and backlash, as X, Y pairs.
            Dim mySpurGear As New Spur("Wheel")
            mySpurGear.Units = Units
            mySpurGear.Gear_Standard = Spur.Standards.Custom_Coefficients
            mySpurGear.dblPressureAngle = dblPressureAngle
            mySpurGear.dblAddendumCoef = dblAddendumCoef
            mySpurGear.dblClearanceCoef = dblClearanceCoef
            mySpurGear.dblDiametralPitch = dblDiametralPitch
            ' Each read builds a new Spur. CInt rounds a fractional tooth count to even at halves,
            ' so the wheel is profiled with a whole number of teeth.
            mySpurGear.intNumberOfTeeth = CInt(intNumberOfTeeth)
            mySpurGear.dblAddModCoef = dblAddModCoef_Wheel
            mySpurGear.dblBacklash = dblBacklashGear
            Return mySpurGear.myDB(MaterialCondition.Maximum_Material_Condition, False, False)
        End Get
    End Property

#End Region

#Region " Options"
#End Region

End Class
