' Partial Spur class that derives tooth sizes (addendum, dedendum, whole depth, fillet, major,
' minor and form diameters, pitch, module, backlash and measurement-pin diameter) from the
' selected Gear_Standard, the pitch, the coefficients and dblHelicalFactor. Free_Form gears return
' their stored sizes, while the other standards compute them from coefficients. Many setters store
' nothing while blnLocked is set and raise IsDirty when a value changes. Several getters have side
' effects: they write strWarnings entries, cache into m_dblStream, grow m_dblStream or
' m_intStream, or clamp the tooth count. Pitch setters pass the change on through SetAllMateDPs,
' and the addendum-modification setter reads both DefaultGTX gears to move the balance slider.
Imports System.Xml.Serialization
Imports GearTrax.OrderedPropertyGrid
Imports GearTrax.Hardware
Imports System.ComponentModel


Partial Public Class Spur
    Inherits Materials

#Region " Variables "

#End Region

#Region " Methods "


    ''' <summary>
    ''' Finds the tooth thickness at the HPSTC diameter supplied by DefaultGTX.objAPSpurGear2. The
    ''' tooth's half-angle is placed on the involute through that diameter, and the result is twice
    ''' the point's sideways offset. Angles are handled in degrees and converted with
    ''' Default1.Radian before Sin and Cos.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessAtHPSTC As Double
        Get
            ' Guards the division by dblPitchDiameter in dblBasePitchAngle. A zero or near-zero
            ' pitch diameter yields a thickness of 0.
            If dblPitchDiameter < 0.0001 Then Return 0

            Dim oSpurGear1 As Spur = DefaultGTX.objSpurGear1

            Dim dblHPSTC As Double
            ' Matching both the tooth count and the tooth thickness of objSpurGear1 is how this
            ' gear recognises itself as gear 1. The flag passed to dblHPSTC then selects that
            ' gear's HPSTC, and False selects the other gear's.
            If Me.intNumberOfTeeth = oSpurGear1.intNumberOfTeeth And
                Me.dblToothThickness = oSpurGear1.dblToothThickness Then
                dblHPSTC = DefaultGTX.objAPSpurGear2.dblHPSTC(True)
            Else
                dblHPSTC = DefaultGTX.objAPSpurGear2.dblHPSTC(False)
            End If

            ' Roll angle out to the HPSTC radius on this gear's base circle.
            Dim dblBaseTipRollAngle As Double = Formulas.dblRollAngle(dblHPSTC / 2,
                                                                          dblBaseDiameter)
            ' Subtracting the pressure angle from the roll angle at the pitch radius gives the
            ' angle between the base-circle start of the involute and the pitch point.
            Dim dblBasePitchRollAngle As Double = Formulas.dblRollAngle(dblPitchDiameter / 2,
                                                                            dblBaseDiameter) - dblPressureAngle
            ' Half the tooth thickness as a share of the pitch circumference, in degrees. For
            ' example, thickness 0.1571 on a pitch diameter of 1 gives 0.07855 / 3.14159 × 360 ≈
            ' 9.0°.
            Dim dblBasePitchAngle As Double = dblToothThickness / 2 / (dblPitchDiameter * Math.PI) * 360
            ' Angle of the base-circle tangent point for the flank point at the HPSTC diameter,
            ' measured from the tooth centreline.
            Dim dblBaseTipAngle As Double = dblBaseTipRollAngle - dblBasePitchRollAngle - dblBasePitchAngle

            ' Length of the tangent from the base circle out to the HPSTC circle. If the HPSTC
            ' diameter is smaller than the base diameter, the argument is negative and Math.Sqrt
            ' returns NaN.
            Dim BX As Double = Math.Sqrt((dblHPSTC / 2) ^ 2 - (dblBaseDiameter / 2) ^ 2)
            'coordinates of point on the base circle
            Dim TX1 As Double = Math.Sin(dblBaseTipAngle * Default1.Radian) * (dblBaseDiameter / 2) - BX * Math.Cos(dblBaseTipAngle * Default1.Radian)

            ' TX1 is the offset of one flank from the centreline, so doubling it gives the full
            ' thickness. Abs removes the sign that comes from the angle direction.
            Return Math.Abs(TX1 * 2)
        End Get
    End Property

    ''' <summary>
    ''' Thickness measured normal to the helix, obtained by scaling the transverse thickness by
    ''' dblHelicalFactor.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessNormal As Double
        Get
            Return dblToothThickness * dblHelicalFactor
        End Get
    End Property

    ''' <summary>
    ''' Second name for dblToothThicknessNormal, returning the same value.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblNormalToothThickness As Double
        Get
            Return dblToothThicknessNormal
        End Get
    End Property

    ''' <summary>
    ''' Free_Form returns the stored m_dblAddendum. The other standards build the addendum from the
    ''' coefficient, add the modification and take off the topping, so a stored value is ignored for
    ''' them.
    ''' </summary>
    <Browsable(False)>
    Public Property dblAddendum As Double
        Get
            If Gear_Standard = Standards.Free_Form Then
                Return m_dblAddendum
            Else
                ' Worked example with normal pitch 10, addendum coefficient 1, addendum
                ' modification coefficient 0.2, no topping and Inch = 1: 0.1 + 0.02 − 0 = 0.12.
                Return dblNormalAddendum + dblAddendumModification -
            dblToppingAdjustment
            End If

        End Get
        Set(Value As Double)
            ' Writes the stored value even for non-Free_Form gears, but the getter reads it back
            ' only under Free_Form.
            If Not blnLocked Then m_dblAddendum = Value
        End Set
    End Property

    ''' <summary>
    ''' Addendum coefficient over the normal pitch, scaled by Inch. For example, coefficient 1 at
    ''' normal pitch 10 gives 0.1 × Inch.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblNormalAddendum As Double
        Get
            Return (dblAddendumCoef) / dblNormalPitch * Inch
        End Get
    End Property

    ''' <summary>
    ''' For computed standards the modification is subtracted here after being added to the
    ''' addendum. Whole depth therefore does not change with the modification coefficient, only with
    ''' topping and the dedendum adder.
    ''' </summary>
    <Browsable(False)>
    Public Property dblDedendum As Double
        Get
            If Gear_Standard = Standards.Free_Form Then
                Return m_dblDedendum
            Else
                ' Continuing the dblAddendum example with clearance 0.25 and adder 0: 0.125 − 0.02
                ' = 0.105. Whole depth becomes 0.12 + 0.105 = 0.225.
                Return dblNormalDedendum - dblAddendumModification
            End If

        End Get
        Set(Value As Double)
            If Not blnLocked Then m_dblDedendum = Value
        End Set
    End Property

    ''' <summary>
    ''' Addendum plus clearance coefficient over the normal pitch, plus a fixed dblDedendumAdder.
    ''' For example, (1 + 0.25) / 10 = 0.125 before the adder.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblNormalDedendum As Double
        Get
            Return (dblAddendumCoef + dblClearanceCoef) / dblNormalPitch * Inch + dblDedendumAdder
        End Get
    End Property

    ''' <summary>
    ''' Goes through dblAddendum and dblDedendum, so it follows the Free_Form or computed branch of
    ''' each.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblWholeDepth As Double
        Get
            Return (dblAddendum + dblDedendum)
        End Get
    End Property

    ''' <summary>
    ''' Free_Form returns the stored radius. For other standards the radius comes from
    ''' dblFilletCoef, except with the Full_Fillet_Radius method and compensation switched on, when
    ''' CalcFullFilletRadius supplies it instead.
    ''' </summary>
    <Browsable(False)>
    Public Property dblFilletRadius As Double
        Get
            If Gear_Standard = Standards.Free_Form Then
                Return m_dblFilletRadius
            Else
                If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then
                    If Full_Fillet_Radius_Compensate = False Then
                        ' Same coefficient formula as the non-full-fillet branch below, used when
                        ' compensation is off.
                        Return dblFilletCoef / dblNormalPitch * Inch
                    Else
                        Return CalcFullFilletRadius()
                    End If
                Else
                    Return dblFilletCoef / dblNormalPitch * Inch
                End If
            End If


        End Get
        Set(Value As Double)
            If Not blnLocked Then m_dblFilletRadius = Value
        End Set
    End Property

    ''' <summary>
    ''' Held in slot 10 of m_dblStream and reported only for external gears. Internal gears, racks
    ''' and face gears read 0.
    ''' </summary>
    <Browsable(False)>
    Public Property dblToothTipRadius As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.External Then
                ' An array shorter than 15 is grown to 16 elements, keeping its contents, before
                ' index 10 is read. dblMajorDiameterForLineOfAction depends on this growth to
                ' reach index 11.
                If m_dblStream.Count < 15 Then ReDim Preserve m_dblStream(15)
                Return m_dblStream(10)
            Else
                Return 0
            End If

        End Get
        Set(Value As Double)
            ' Writes index 10 with no growth and no lock check, so the array must already hold at
            ' least 11 elements.
            m_dblStream(10) = Value
        End Set
    End Property

    ''' <summary>
    ''' Circular pitch is π over the diametral pitch, scaled by Inch. With diametral pitch 10 and
    ''' Inch = 1 it is 0.31416.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCirclePitch As Double
        Get
            Return (Math.PI / dblDiametralPitch) * Inch
        End Get
        Set(Value As Double)
            ' Non-positive input is ignored. The value is converted back to diametral pitch and
            ' stored through dblDiametralPitch, whose setter then updates the mates.
            If Value > 0 Then
                If blnLocked = False Then
                    dblDiametralPitch = (Math.PI / Value) * Inch
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Besides returning the size, the getter refreshes two warnings in strWarnings as a side
    ''' effect. Slot 23 covers internal gears and slot 12 covers small external pinions; neither is
    ''' touched for rack or face gears.
    ''' </summary>
    <Browsable(False)>
    Public Property dblAddendumModification As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.Internal Then
                ' An internal gear whose coefficient is above −0.1 sets warning 23, and a
                ' coefficient of −0.1 or below clears it.
                If dblAddModCoef > -0.1 Then
                    strWarnings(23) = "The internal gear has little or no negative addendum modification.  This may cause tip interference with the mating gear."
                Else
                    strWarnings(23) = ""
                End If
            End If
            If External_Internal_Rack = ExternalInternalRack.External Then
                ' For the stub and 25° standards excluded here, warning 12 keeps whatever value it
                ' already had.
                If (Gear_Standard <> Standards.Stub_Involute_20deg) And _
        (Gear_Standard <> Standards.Fine_Pitch_Involute_25deg) And _
                    (Gear_Standard <> Standards.Coarse_Pitch_Involute_25deg) Then
                    ' Warning 12 is set only for fewer than 16 teeth with a zero or negative
                    ' coefficient, and any other tooth count clears it.
                    If intNumberOfTeeth < 16 Then

                        If dblAddModCoef <= 0 Then
                            strWarnings(12) = "The gear has no addendum modification.  This may cause undercutting and/or tip interference with the mating gear."
                        Else
                            strWarnings(12) = ""
                        End If
                    Else
                        strWarnings(12) = ""
                    End If
                End If
            End If
            ' Converts the coefficient into a length at the normal pitch. For example, coefficient
            ' 0.3 at normal pitch 10 with Inch = 1 gives 0.03.
            Return (1 / dblNormalPitch * Inch) * dblAddModCoef
        End Get
        Set(Value As Double)

            ' Skipped at zero normal pitch to avoid dividing by zero. The write goes through
            ' dblAddModCoef, so that setter's ±3 limit, dirty flag and slider update all apply.
            If dblNormalPitch <> 0 Then
                If blnLocked = False Then
                    ' Inverse of the getter. For example, 0.03 at normal pitch 10 with Inch = 1
                    ' gives a coefficient of 0.3.
                    dblAddModCoef = ((Value) / (1 / dblNormalPitch * Inch))
                End If

            End If


        End Set
    End Property
    ''' <summary>
    ''' Face gears report a coefficient of 0 regardless of what is stored.
    ''' </summary>
    <Browsable(False)>
    Public Property dblAddModCoef As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then

                Return 0
            End If
            Return m_dblAddModCoef
        End Get
        Set(Value As Double)
            If blnLocked = False Then
                ' Values with a magnitude above 3 are dropped silently and leave the old
                ' coefficient in place.
                If Math.Abs(Value) <= 3 Then
                    If m_dblAddModCoef <> Value Then
                        If blnLocked = False Then IsDirty = True
                    End If
                    m_dblAddModCoef = Value
                    ' The slider is repositioned only when the mouse is not over it, so a drag is
                    ' not overwritten while the slider itself is driving the change.
                    If slrSpurBalance.IsMouseOverSlider = False Then
                        Dim dblTotalAddModCoef As Double = DefaultGTX.objSpurGear2.dblAddModCoef + DefaultGTX.objSpurGear1.dblAddModCoef
                        ' Slider position is 50 − |gear 1 coefficient| × 50 + (sum of both
                        ' coefficients) × 50. For example, 0.3 and −0.3 give 50 − 15 + 0 = 35, and
                        ' 0.5 with 0.2 gives 50 − 25 + 35 = 60. The result is converted to Short.
                        Dim intValue As Short = (50 - (Math.Abs(DefaultGTX.objSpurGear1.dblAddModCoef) * 50) + dblTotalAddModCoef * 50)
                        slrSpurBalance.Value = intValue
                    End If

                End If

            End If

        End Set
    End Property


#End Region

#Region " Properties "

    ''' <summary>
    ''' Fixed standards return their own constant. Custom_Coefficients, Free_Form, Cycloidal and any
    ''' unlisted standard return the stored coefficient, and the three company standards read theirs
    ''' from Default1.objOptions.
    ''' </summary>
    <Browsable(False)>
    Public Property dblAddendumCoef As Double
        Get
            Select Case Gear_Standard
                Case Is = Standards.Custom_Coefficients
                    Return m_dblAddendumCoef
                Case Is = Standards.Free_Form
                    Return m_dblAddendumCoef
                Case Is = Standards.Stub_Involute_20deg ' 0.8
                    Return 0.8
                Case Is = Standards.Coarse_Pitch_Involute_20deg ' 1.0
                    Return 1
                Case Is = Standards.Coarse_Pitch_Involute_25deg ' 1.0
                    Return 1
                Case Is = Standards.Fine_Pitch_Involute_14deg ' 1.0
                    Return 1
                Case Is = Standards.Fine_Pitch_Involute_20deg ' 1.0
                    Return 1
                Case Is = Standards.Fine_Pitch_Involute_25deg ' 1.0
                    Return 1
                Case Is = Standards.DIN_867 ' 1.0
                    Return 1
                Case Is = Standards.PGT1_Tooth_Form
                    Return 1
                Case Is = Standards.PGT2_Tooth_Form
                    Return 1.15
                Case Is = Standards.PGT3_Tooth_Form
                    Return 1.25
                Case Is = Standards.PGT4_Tooth_Form
                    Return 1.35
                Case Is = Standards.BS_436 ' 1.0
                    Return 1
                Case Is = Standards.British_Standard_Class_A1    ' 1.0
                    Return 1
                Case Is = Standards.British_Standard_Class_A2_B_and_C    ' 1.0
                    Return 1
                Case Is = Standards.JIS_B_1701_1973  ' 1.0
                    Return 1
                Case Is = Standards.Cycloidal
                    Return m_dblAddendumCoef
                Case Is = Standards.Company_Standard_1
                    Return Default1.objOptions.objCS1.dblAddendumCoefficient
                Case Is = Standards.Company_Standard_2
                    Return Default1.objOptions.objCS2.dblAddendumCoefficient
                Case Is = Standards.Company_Standard_3
                    Return Default1.objOptions.objCS3.dblAddendumCoefficient
                Case Else
                    Return m_dblAddendumCoef
            End Select
        End Get
        Set(Value As Double)
            ' The setter stores whatever arrives while unlocked, but fixed standards ignore the
            ' stored value when reading.
            If blnLocked = False Then
                m_dblAddendumCoef = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Follows the same pattern as dblAddendumCoef. For several inch standards the coefficient also
    ''' depends on whether Manufacturing_Method is Full_Fillet_Radius, which gives a deeper
    ''' clearance.
    ''' </summary>
    <Browsable(False)>
    Public Property dblClearanceCoef As Double
        Get
            'Clearance (to Basic Dedendum) Coefficient
            Select Case Gear_Standard
                Case Is = Standards.Custom_Coefficients
                    Return m_dblClearanceCoef
                Case Is = Standards.Free_Form
                    Return m_dblClearanceCoef


                Case Is = Standards.Stub_Involute_20deg '0.200
                    Return 0.2
                Case Is = Standards.Coarse_Pitch_Involute_20deg
                    If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then
                        Return 0.335
                    Else
                        Return 0.25
                    End If

                Case Is = Standards.Coarse_Pitch_Involute_25deg
                    If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then
                        Return 0.257
                    Else
                        Return 0.25
                    End If

                Case Is = Standards.Fine_Pitch_Involute_14deg
                    If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then
                        Return 0.387
                    Else
                        Return 0.2
                    End If

                Case Is = Standards.Fine_Pitch_Involute_20deg
                    If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then
                        Return 0.297
                    Else
                        Return 0.2
                    End If

                Case Is = Standards.Fine_Pitch_Involute_25deg
                    If Manufacturing_Method = ManufacturingMethod.Full_Fillet_Radius Then
                        Return 0.257
                    Else
                        Return 0.2
                    End If

                ' DIN_867 keeps a stored coefficient only when it is exactly 0.167. Any other
                ' stored value reads as 0.25.
                Case Is = Standards.DIN_867
                    If m_dblClearanceCoef = 0.167 Then
                        Return m_dblClearanceCoef
                    Else
                        Return 0.25
                    End If
                Case Is = Standards.PGT1_Tooth_Form
                    Return 0.33
                Case Is = Standards.PGT2_Tooth_Form
                    Return 0.33
                Case Is = Standards.PGT3_Tooth_Form
                    Return 0.33
                Case Is = Standards.PGT4_Tooth_Form
                    Return 0.33
                Case Is = Standards.BS_436
                    Return 0.25
                Case Is = Standards.British_Standard_Class_A1
                    Return 0.439818
                Case Is = Standards.British_Standard_Class_A2_B_and_C
                    Return 0.25
                Case Is = Standards.JIS_B_1701_1973
                    Return 0.25
                Case Is = Standards.Cycloidal
                    Return m_dblClearanceCoef
                Case Is = Standards.Company_Standard_1
                    Return Default1.objOptions.objCS1.dblClearanceCoefficient
                Case Is = Standards.Company_Standard_2
                    Return Default1.objOptions.objCS2.dblClearanceCoefficient
                Case Is = Standards.Company_Standard_3
                    Return Default1.objOptions.objCS3.dblClearanceCoefficient
                Case Else
                    Return m_dblClearanceCoef
            End Select
        End Get
        Set(Value As Double)
            If blnLocked = False Then
                m_dblClearanceCoef = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain accessor over m_intGearType with no lock or dirty handling.
    ''' </summary>
    <Browsable(False)>
    Public Property Gear_Type As GearType
        Get
            Return m_intGearType
        End Get
        Set(Value As GearType)
            m_intGearType = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property intNumberOfTeeth As Integer
        Get
            ' The getter clamps the stored count to at least 1 and writes the clamped value back
            ' into the field.
            If m_intNumberOfTeeth < 1 Then m_intNumberOfTeeth = 1
            Return m_intNumberOfTeeth
        End Get
        Set(Value As Integer)
            ' IsDirty is raised on a differing value before the lock check.
            If m_intNumberOfTeeth <> Value Then
                IsDirty = True
            End If

            If blnLocked = False Then
                m_intNumberOfTeeth = Value

            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the field directly, so it is not covered by the getter's minimum of 1. The count is
    ''' divided by dblHelicalFactor.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property intNumberOfTeethVitrual As Double
        Get
            Return m_intNumberOfTeeth / dblHelicalFactor
        End Get
    End Property

    ''' <summary>
    ''' Stored in slot 9 of m_intStream with the usual dirty and lock handling.
    ''' </summary>
    <Browsable(False)>
    Public Property intFaceGearMateTeeth As Integer
        Get
            Return m_intStream(9)
        End Get
        Set(Value As Integer)
            If m_intStream(9) <> Value Then
                IsDirty = True
            End If
            If blnLocked = False Then
                m_intStream(9) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shares slot 11 of m_intStream with LoadingType, so the integer and enum views always show
    ''' the same value.
    ''' </summary>
    <Browsable(False)>
    Public Property intLoadingType As Integer
        Get
            Return m_intStream(11)
        End Get
        Set(Value As Integer)
            If m_intStream(11) <> Value Then
                IsDirty = True
            End If
            If blnLocked = False Then
                m_intStream(11) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Enum view of slot 11, cast from the stored integer.
    ''' </summary>
    <Browsable(False)>
    Public Property LoadingType As LoadingType
        Get
            Return CType(m_intStream(11), LoadingType)
        End Get
        Set(Value As LoadingType)
            If m_intStream(11) <> Value Then
                IsDirty = True
            End If
            If blnLocked = False Then
                m_intStream(11) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Enum held in slot 19 of m_intStream.
    ''' </summary>
    Public Property Material_Condition As MaterialCondition
        Get
            Return CType(m_intStream(19), MaterialCondition)
        End Get
        Set(Value As MaterialCondition)
            If m_intStream(19) <> Value Then
                IsDirty = True
            End If
            If blnLocked = False Then
                m_intStream(19) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as 1 or 0 in slot 20 of m_intStream. A positive value reads as True.
    ''' </summary>
    <Browsable(False)>
    Public Property blnSplineAsBore As Boolean
        Get
            ' An array shorter than 21 elements is grown to 24 with its contents kept, so index 20
            ' can be read.
            If m_intStream.Length < 21 Then
                ReDim Preserve m_intStream(23)
            End If
            If m_intStream(20) > 0 Then Return True Else Return False
        End Get
        Set(Value As Boolean)
            ' The setter writes index 20 with no growth, lock check or dirty flag.
            If Value = True Then
                m_intStream(20) = 1
            Else
                m_intStream(20) = 0
            End If
        End Set
    End Property


    ''' <summary>
    ''' Before returning, the getter sets or clears warning 29 when the stored pitch falls on the
    ''' wrong side of 20 for a coarse or fine standard. A pitch of exactly 20 clears the warning.
    ''' </summary>
    <Browsable(False)>
    Public Property dblDiametralPitch As Double
        Get
            If m_dblNormalPitch > 20 Then
                If Me.Gear_Standard = Standards.Coarse_Pitch_Involute_20deg Or
                    Me.Gear_Standard = Standards.Coarse_Pitch_Involute_25deg Then
                    strWarnings(29) = "A coarse pitch standard is selected but a diametral pitch of " & _
                            Format(m_dblNormalPitch, "#.00") & " is specified. "
                Else
                    strWarnings(29) = ""
                End If

            ElseIf m_dblNormalPitch < 20 Then
                If Me.Gear_Standard = Standards.Fine_Pitch_Involute_14deg Or
                    Me.Gear_Standard = Standards.Fine_Pitch_Involute_20deg Or
                    Me.Gear_Standard = Standards.Fine_Pitch_Involute_25deg Then
                    strWarnings(29) = "A fine pitch standard is selected but a diametral pitch of " & _
                            Format(m_dblNormalPitch, "#.00") & " is specified. "
                Else
                    strWarnings(29) = ""
                End If
            Else
                strWarnings(29) = ""
            End If
            'Calculate Diametral Pitch


            Return m_dblNormalPitch * dblHelicalFactor
        End Get
        Set(Value As Double)
            ' Divides by dblHelicalFactor so that the getter's multiplication gives back the input
            ' value.
            If Value > 0 Then
                If blnLocked = False Then m_dblNormalPitch = Value / dblHelicalFactor
            End If
            ' SetAllMateDPs runs after the store, so it is called with this gear already holding
            ' the new pitch. It still runs when a non-positive value was rejected.
            If blnLocked = False Then SetAllMateDPs(Me)
            ' Stamps m_strStream1 with the registration serial number on every write, locked or
            ' not.
            m_strStream1 = Default1.objRegistration.Serial_Number
        End Set
    End Property

    ''' <summary>
    ''' Module is 25.4 over the normal pitch, divided by dblHelicalFactor.
    ''' </summary>
    <Browsable(False)>
    Public Property dblModule As Double
        Get
            Return (25.4 / dblNormalPitch) / dblHelicalFactor
        End Get
        Set(Value As Double)
            If Value > 0 Then
                ' Writes through dblNormalPitch, so that setter's positive check, dirty flag and
                ' SetAllMateDPs call also run.
                If blnLocked = False Then dblNormalPitch = (25.4 / Value) / dblHelicalFactor
            End If
            If blnLocked = False Then SetAllMateDPs(Me)
        End Set
    End Property

    <Browsable(False)>
    Public Property dblNormalPitch As Double
        Get

            Return m_dblNormalPitch
        End Get
        Set(Value As Double)
            ' Non-positive input is ignored entirely, including the mate update.
            If Value > 0 Then
                If m_dblNormalPitch <> Value Then
                    If blnLocked = False Then
                        IsDirty = True
                    End If
                End If
                If blnLocked = False Then m_dblNormalPitch = Value
                If blnLocked = False Then SetAllMateDPs(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' With no helix correction, module 2.54 corresponds to a normal pitch of 10.
    ''' </summary>
    <Browsable(False)>
    Public Property dblNormalModule As Double
        Get
            Return 25.4 / dblNormalPitch
        End Get
        Set(Value As Double)
            If Value > 0 Then
                ' Writes through dblNormalPitch, so that setter's checks and mate update run as
                ' well.
                If blnLocked = False Then dblNormalPitch = 25.4 / Value
            End If
            If blnLocked = False Then SetAllMateDPs(Me)
        End Set
    End Property

    <Browsable(False)>
    Public Property dblFaceWidth As Double
        Get
            Return m_dblFaceWidth
        End Get
        Set(Value As Double)
            ' Zero or negative widths are ignored.
            If Value > 0 Then
                If blnLocked = False Then m_dblFaceWidth = Value
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMidPlane As Double
        Get
            Return dblFaceWidth / 2
        End Get
    End Property

    ''' <summary>
    ''' Recomputed on every read and cached into slot 8 of m_dblStream, so a value set through the
    ''' setter is overwritten on the next read.
    ''' </summary>
    <Browsable(False)>
    Public Property dblFormDiameter As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.Internal Then
                m_dblStream(8) = Formulas.GetTrueInvoluteFormDiameter(Me)
            ElseIf External_Internal_Rack = ExternalInternalRack.Rack Then
                m_dblStream(8) = 0
            Else
                ' External and face gears use GetTIF from the pressure angle, tooth count,
                ' dedendum, fillet radius and diametral pitch, so this follows any change to those
                ' properties.
                m_dblStream(8) = Formulas.GetTIF(dblPressureAngle, intNumberOfTeeth, dblDedendum, dblFilletRadius, dblDiametralPitch, Inch)
            End If

            Return m_dblStream(8)
        End Get
        Set(Value As Double)
            m_dblStream(8) = Value
        End Set
    End Property

    ''' <summary>
    ''' Indexed access to m_dblInvoluteTrochoidRadius with no range checks of its own.
    ''' </summary>
    <Browsable(False)>
    Public Property dblInvoluteTrochoidRadius(ByVal index As Integer) As Double
        Get
            Return m_dblInvoluteTrochoidRadius(index)
        End Get
        Set(ByVal Value As Double)
            m_dblInvoluteTrochoidRadius(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' For internal gears the blank diameter is the pitch diameter plus twice dblPitchDepthRack.
    ''' Other types return dblPitchDepthRack itself.
    ''' </summary>
    <Browsable(False)>
    Public Property dblBlankOD As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.Internal Then
                Return dblPitchDiameter + dblPitchDepthRack * 2
            Else
                Return dblPitchDepthRack
            End If
        End Get
        Set(Value As Double)
            ' Negative values are ignored.
            If Value < 0 Then Exit Property
            If External_Internal_Rack = ExternalInternalRack.Internal Then
                ' Solves the internal getter for the depth. For example, blank 3.5 on pitch
                ' diameter 3 gives 0.25, while a blank smaller than the pitch diameter gives a
                ' negative depth that dblPitchDepthRack rejects.
                dblPitchDepthRack = (Value - dblPitchDiameter) / 2
            ElseIf External_Internal_Rack = ExternalInternalRack.External Then
                dblPitchDepthRack = 0
            ElseIf External_Internal_Rack = ExternalInternalRack.Face Then
                dblPitchDepthRack = Value
            ElseIf External_Internal_Rack = ExternalInternalRack.Rack Then
                dblPitchDepthRack = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backing value shared by dblBlankOD and the over-pin calculation. Negative input is ignored.
    ''' </summary>
    <Browsable(False)>
    Public Property dblPitchDepthRack As Double
        Get
            Return m_dblPitchDepthRack
        End Get

        Set(Value As Double)
            If Value < 0 Then Exit Property
            If m_dblPitchDepthRack <> Value Then
                If blnLocked = False Then
                    IsDirty = True
                End If
            End If
            If blnLocked = False Then m_dblPitchDepthRack = Value
        End Set
    End Property

    ''' <summary>
    ''' For internal gears the teeth point inward, so the minor diameter uses the addendum. External
    ''' gears use the dedendum, for example pitch 2 − 2 × 0.125 = 1.75. Racks return 0.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMinorDiameter As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.Rack Then
                Return 0
            ElseIf External_Internal_Rack = ExternalInternalRack.Internal Then
                Return dblPitchDiameter - (2 * dblAddendum)
            Else

                Return dblPitchDiameter - (2 * dblDedendum)

            End If
        End Get
        Set(Value As Double)
            ' Writable only for Free_Form. Other standards drop the value, because their addendum
            ' and dedendum are computed.
            If Gear_Standard = Standards.Free_Form Then

                If External_Internal_Rack = ExternalInternalRack.Internal Then
                    Me.dblAddendum = (dblPitchDiameter - Value) / 2
                Else
                    Me.dblDedendum = (dblPitchDiameter - Value) / 2
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passes dblMinorDiameter through unchanged.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMinorDiameterForDisplayDXF As Double
        Get
            Return dblMinorDiameter
        End Get
    End Property

    ''' <summary>
    ''' Mirrors dblMinorDiameter: internal gears add twice the dedendum, external gears add twice
    ''' the addendum, and racks return 0.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMajorDiameter As Double
        Get
            Dim dblReturn As Double = 0
            If External_Internal_Rack = ExternalInternalRack.Rack Then

                dblReturn = 0
            ElseIf External_Internal_Rack = ExternalInternalRack.Internal Then

                dblReturn = dblPitchDiameter + (2 * dblDedendum)
            Else
                dblReturn = dblPitchDiameter + (2 * dblAddendum)
            End If
            Return dblReturn
        End Get
        Set(Value As Double)
            ' Under Free_Form, solves for the addendum from the pitch diameter.
            If Gear_Standard = Standards.Free_Form Then
                Me.dblAddendum = (Value - dblPitchDiameter) / 2
            End If
        End Set
    End Property

    ''' <summary>
    ''' An external gear with a tip radius over 0.001 uses a separately stored diameter in slot 11
    ''' of m_dblStream. Other cases use dblMajorDiameter.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMajorDiameterForLineOfAction As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.External Then
                ' Reading dblToothTipRadius first grows m_dblStream to 16 elements, so index 11 is
                ' in range for the read that follows.
                If dblToothTipRadius > 0.001 Then

                    Return m_dblStream(11)
                Else

                    Return dblMajorDiameter
                End If
            Else

                Return dblMajorDiameter
            End If
        End Get
        Set(Value As Double)
            m_dblStream(11) = Value
        End Set
    End Property

    ''' <summary>
    ''' Subtracted from the computed addendum in dblAddendum, so it has no effect under Free_Form.
    ''' </summary>
    <Browsable(False)>
    Public Property dblToppingAdjustment As Double
        Get
            Return m_dblToppingAdjustment
        End Get
        Set(Value As Double)
            If m_dblToppingAdjustment <> Value Then
                If blnLocked = False Then
                    IsDirty = True
                End If
            End If
            If blnLocked = False Then m_dblToppingAdjustment = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads 0 for DIN_867 and for face gears, whatever value is stored.
    ''' </summary>
    <Browsable(False)>
    Public Property dblBacklash As Double
        Get
            If Gear_Standard = Standards.DIN_867 Then
                Return 0
            ElseIf External_Internal_Rack = ExternalInternalRack.Face Then

                Return 0
            Else

                Return m_dblBacklash
            End If

        End Get
        Set(Value As Double)
            ' Under DIN_867 the value is accepted only when Series_Allowance is none.
            If Gear_Standard = Standards.DIN_867 Then
                If Series_Allowance = DINAllowanceSeries.none Then
                    If blnLocked = False Then m_dblBacklash = Value
                End If
            Else
                If blnLocked = False Then m_dblBacklash = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Projects the backlash by the cosines of the helix angle and the normal pressure angle. With
    ''' both angles at 0 it equals dblBacklash.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblBacklashNormal As Double
        Get
            Dim dblValue As Double = dblBacklash * Math.Cos(dblHelicalAngle * Radian) * Math.Cos(dblNormalPressureAngle * Radian)
            Return dblValue
        End Get

    End Property

    ''' <summary>
    ''' Converts the linear backlash into an angle. Atan of backlash over diameter is turned into
    ''' degrees by dividing by Radian, and the factor 120 is 60 minutes per degree times 2, because
    ''' the diameter is used rather than the radius.
    ''' </summary>
    <Browsable(False)>
    Public Property dblBacklashArcMin As Double
        Get
            If dblPitchDiameter > 0 Then
                Return Math.Atan(dblBacklash / dblPitchDiameter) / Radian * 120
            Else
                Return 0
            End If
        End Get
        Set(Value As Double)
            If blnLocked = False Then
                ' Inverse of the getter. It writes the field directly, bypassing the DIN_867 and
                ' allowance rules of dblBacklash.
                m_dblBacklash = Math.Tan(Value / 120 * Radian) * dblPitchDiameter
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tooth count divided by cos(helix)^3.3. It equals the tooth count when the helix angle is 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINznM As Double
        Get
            Return intNumberOfTeeth / (Math.Cos(dblHelicalAngle * Radian) ^ 3.3)
        End Get

    End Property

    ''' <summary>
    ''' Returns an angle from ArcCos that is then fed to Math.Tan. With a zero modification
    ''' coefficient the argument reduces to cos(normal pressure angle).
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINavnM As Double
        Get
            Return Formulas.ArcCos(dblDINznM * Math.Cos(dblNormalPressureAngle * Radian) / (dblDINznM + (2 * dblAddModCoef)))
        End Get
    End Property

    ''' <summary>
    ''' Combines tan of dblDINavnM, the involute of the normal pressure angle and a term from π, the
    ''' modification coefficient and dblDINznM. The result is used as an angle inside Math.Tan by
    ''' dblDINDM.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINaKnM As Double
        Get
            Dim d1 As Double = Formulas.INV(dblNormalPressureAngle * Radian)
            Dim dblLast As Double = _
                (Math.Tan(dblDINavnM) - d1 + ((Math.PI - 4 * dblAddModCoef * Math.Tan(dblNormalPressureAngle * Radian)) / (2 * dblDINznM)))
            Return dblLast
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDINDM As Double
        Get
            ' Raw pin size from dblDINznM, the normal module, the cosine of the pressure angle and
            ' the difference of the two tangents.
            Dim dblDMM As Double = dblDINznM * dblNormalModule * Math.Cos(dblNormalPressureAngle * Radian) * (Math.Tan(dblDINaKnM) - Math.Tan(dblDINavnM))

            ' Rounds up to the next entry of the listed series. For example, 1.3 returns 1.4 and
            ' 0.17 returns 0.17 itself.
            Select Case dblDMM
                Case Is <= 0.17
                    Return 0.17
                Case Is <= 0.195
                    Return 0.195
                Case Is <= 0.22
                    Return 0.22
                Case Is <= 0.25
                    Return 0.25
                Case Is <= 0.29
                    Return 0.29
                Case Is <= 0.335
                    Return 0.335
                Case Is <= 0.39
                    Return 0.39
                Case Is <= 0.455
                    Return 0.455
                Case Is <= 0.53
                    Return 0.53
                Case Is <= 0.6
                    Return 0.6
                Case Is <= 0.725
                    Return 0.725
                Case Is <= 0.895
                    Return 0.895
                Case Is <= 1
                    Return 1
                Case Is <= 1.1
                    Return 1.1
                Case Is <= 1.25
                    Return 1.25
                Case Is <= 1.4
                    Return 1.4
                Case Is <= 1.5
                    Return 1.5
                Case Is <= 1.75
                    Return 1.75
                Case Is <= 2
                    Return 2
                Case Is <= 2.25
                    Return 2.25
                Case Is <= 2.5
                    Return 2.5
                Case Is <= 2.75
                    Return 2.75
                Case Is <= 3
                    Return 3
                Case Is <= 3.25
                    Return 3.25
                Case Is <= 3.5
                    Return 3.5
                Case Is <= 3.75
                    Return 3.75
                Case Is <= 4
                    Return 4
                Case Is <= 4.25
                    Return 4.25
                Case Is <= 4.5
                    Return 4.5
                Case Is <= 5
                    Return 5
                Case Is <= 5.25
                    Return 5.25
                Case Is <= 5.5
                    Return 5.5
                Case Is <= 6
                    Return 6
                Case Is <= 6.5
                    Return 6.5
                Case Is <= 7
                    Return 7
                Case Is <= 7.5
                    Return 7.5
                Case Is <= 8
                    Return 8
                Case Is <= 9
                    Return 9
                Case Is <= 10
                    Return 10
                Case Is <= 10.5
                    Return 10.5
                Case Is <= 11
                    Return 11
                Case Is <= 12
                    Return 12
                Case Is <= 14
                    Return 14
                Case Is <= 15
                    Return 15
                Case Is <= 16
                    Return 16
                Case Is <= 18
                    Return 18
                Case Is <= 20
                    Return 20
                Case Is <= 22
                    Return 22
                Case Is <= 25
                    Return 25
                Case Is <= 28
                    Return 28
                Case Is <= 30
                    Return 30
                Case Is <= 35
                    Return 35
                Case Is <= 40
                    Return 40
                Case Is <= 45
                    Return 45
                Case Is <= 50
                    Return 50
                    'If we get a number over 50mm, we give the number.  This is not an original standard, this is an addition.
                Case Else
                    Return dblDMM
            End Select


        End Get
    End Property

    ''' <summary>
    ''' With blnUseAutoPin the diameter is computed: DIN_867 takes dblDINDM, and other standards
    ''' scale a constant by the Van Keuren-rounded normal pitch. Otherwise the stored
    ''' m_dblPinDiameter is returned.
    ''' </summary>
    <Browsable(False)>
    Public Property dblPinDiameter As Double
        Get
            Dim dblVR As Double
            If blnUseAutoPin = True Then
                If Me.Gear_Standard = Standards.DIN_867 Then
                    Return dblDINDM

                Else
                    ' The pitch is rounded by dblVanKeurenRounedPitch before any pin constant is
                    ' applied.
                    dblVR = Me.dblVanKeurenRounedPitch(Me.dblNormalPitch)
                    If Me.External_Internal_Rack = ExternalInternalRack.External Then
                        Dim dblPinDiameter1 As Double
                        ' First candidate for external gears. With dblVR 10 and Inch = 1 this is
                        ' 0.1728.
                        dblPinDiameter1 = 1.728 / dblVR * Inch

                        Dim dblToothT As Double = Me.dblToothThickness

                        ' Over-pin measurement using the candidate pin, which decides whether that
                        ' pin is kept.
                        Dim dblOverPin As Double = Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter1,
                                                                         dblToothT, dblNormalPitch, dblNormalPressureAngle, dblHelicalAngle, dblCirclePitch, False, False, dblPitchDepthRack)

                        ' A measurement below the major diameter, or one that falls below the
                        ' minor diameter once two pin diameters are removed, switches to the 1.92
                        ' constant. With dblVR 10 and Inch = 1 that pin is 0.192.
                        If dblOverPin < dblMajorDiameter Then
                            'overpin doesnt work, use 1.92 pin
                            Return 1.92 / dblVR * Inch
                        ElseIf (dblOverPin - (dblPinDiameter1 * 2)) < dblMinorDiameter Then
                            'overpin doesnt work, use 1.92 pin
                            Return 1.92 / dblVR * Inch
                        Else
                            'pin diameter works
                            Return 1.728 / dblVR * Inch
                        End If
                    ElseIf Me.External_Internal_Rack = ExternalInternalRack.Internal Then
                        Dim dblPinDiameter1 As Double
                        ' Internal gears use the 1.44 constant. With dblVR 10 and Inch = 1 this is
                        ' 0.144.
                        dblPinDiameter1 = 1.44 / dblVR * Inch

                        Dim dblToothT As Double = Me.dblToothThickness

                        Dim dblOverBallMeasurement As Double = Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter1,
                                                                         dblToothT, dblNormalPitch, dblNormalPressureAngle, dblHelicalAngle, dblCirclePitch, True, False, dblPitchDepthRack)

                        ' The internal result does not depend on dblOverBallMeasurement.
                        Return 1.44 / dblVR * Inch


                    Else
                        ' Racks and face gears use the 1.728 constant with no over-pin check.
                        Return 1.728 / dblVR * Inch

                    End If


                End If


            Else
                Return m_dblPinDiameter
            End If

        End Get
        Set(Value As Double)
            ' Setting 0 turns auto-pin on for both DefaultGTX gears rather than just this one, and
            ' leaves m_dblPinDiameter unchanged.
            If Value = 0 Then
                DefaultGTX.objSpurGear2.blnUseAutoPin = True
                DefaultGTX.objSpurGear1.blnUseAutoPin = True

            Else
                ' A non-zero value is stored with no lock check and does not clear blnUseAutoPin,
                ' so it is returned only once auto-pin is off.
                If m_dblPinDiameter <> Value Then
                    IsDirty = True
                End If
                m_dblPinDiameter = Value
            End If
        End Set
    End Property


#End Region

End Class
