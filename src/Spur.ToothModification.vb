' Exposes a spur gear's geometry, pressure-angle, roll-angle, profile-modification and tooth-form
' values as text properties for a property grid. Each getter formats a stored double with a
' decimal pattern and a unit suffix, or returns "n/a" when the gear kind or standard makes the
' value meaningless. Each setter parses the text with an Extract helper, applies its own range or
' standard check, and writes the backing field only when parsing succeeds. The above- and
' below-pitch-line modification values live in two-element arrays, index 0 above and index 1
' below, and the grid-visible text properties all route through the hidden Double properties that
' gate on gear kind and blnLocked. Several getters also write or clear warning text in numbered
' slots of the object's default indexed property, so reading them refreshes those messages.
Option Strict Off
Option Explicit On

Imports GearTrax.OrderedPropertyGrid
Imports GearTrax.ConversionFactors
Imports GearTrax.Constants
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class Spur
    Inherits Materials


#Region " Fields "


#End Region

#Region " Gear Geometry Data Properties "

    ''' <summary>
    ''' The letter prefix on each category name makes the grid's alphabetical category sort match
    ''' the intended section order, and PropertyOrder fixes the row order within a section.
    ''' </summary>
    <PropertyOrder(94), CategoryAttribute("e Gear Geometry Data"), _
      Description("Blank OD of Internal Gear is the diameter that is used to create the internal gear blank.")> _
    Public Property Blank_OD_of_Internal_Gear() As String
        Get
            ' Slot 21 of the default indexed property holds this property's warning text, so every
            ' read either sets the message or clears it.
            Dim intPropertyNumber As Short
            intPropertyNumber = 21
            ' The warning applies only to internal gears, whose blank must be larger than the
            ' major diameter. A blank of 4.0 against a major diameter of 4.2 sets the message, and
            ' 4.5 clears it.
            If External_Internal_Rack = ExternalInternalRack.Internal Then
                If dblBlankOD <= dblMajorDiameter Then
                    Me(intPropertyNumber) = "The blank diameter is less than or equal to the major diameter."
                Else
                    Me(intPropertyNumber) = ""
                End If
            Else
                ' Non-internal gears always have their slot cleared, so a warning left over from
                ' an earlier internal setting disappears once the gear kind changes.
                Me(intPropertyNumber) = ""
            End If

            ' Internal, face and rack gears all show the formatted blank diameter, and every other
            ' kind falls through to "n/a".
            If External_Internal_Rack = ExternalInternalRack.Internal Then
                Blank_OD_of_Internal_Gear = Format(dblBlankOD, strDecimals & LengthUnits)
            ElseIf External_Internal_Rack = ExternalInternalRack.Face Then
                Blank_OD_of_Internal_Gear = Format(dblBlankOD, strDecimals & LengthUnits)
            ElseIf External_Internal_Rack = ExternalInternalRack.Rack Then
                Blank_OD_of_Internal_Gear = Format(dblBlankOD, strDecimals & LengthUnits)
            Else
                Blank_OD_of_Internal_Gear = "n/a"
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ' When the text does not parse, blnValid stays False and the previous blank diameter
            ' is kept unchanged.
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
            If blnValid = True Then
                dblBlankOD = dblTemp
            End If
        End Set
    End Property

#End Region

#Region " Pressure Angle Properties "

    <CategoryAttribute("f Pressure Angles"), _
      Description("Pressure Angle is the angle between a tooth profile and the radial line at its pitch point. In involute teeth, pressure angle is often described also as the angle between the line of action and the line tangent to the pitch circle. Standard pressure angles are established in connection with standard gear-tooth proportions.")> _
    Public Property Pressure_Angle() As String
        Get
            ' Adds strAnglePlaces decimals and the Angle_Units suffix to the stored angle, so the
            ' displayed text is not a plain number.
            Pressure_Angle = Format(dblPressureAngle, strAnglePlaces & Angle_Units)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ' Only Custom_Coefficients, Free_Form and DIN_867 accept an edit here. For any other
            ' standard the message box appears, and the stored angle is left as it was.
            If Gear_Standard = Standards.Custom_Coefficients Or Gear_Standard = Standards.Free_Form Or Gear_Standard = Standards.DIN_867 Then
                ExtractDegreeValue(Value, dblTemp, 4, blnValid)
                If blnValid = True Then
                    dblPressureAngle = dblTemp
                End If
            Else
                MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients' or 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property
    '*************************************************************************************
    <CategoryAttribute("f Pressure Angles"), _
      Description("Pressure Angle, Normal is the angle of the tooth at the pitch diameter normal to the cutter.")> _
    Public Property Pressure_Angle_Normal() As String
        Get
            Return Format(dblNormalPressureAngle, strAnglePlaces & Angle_Units)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ' Unlike Pressure_Angle, this setter accepts edits only under Custom_Coefficients or
            ' Free_Form.
            If Gear_Standard = Standards.Custom_Coefficients Or Gear_Standard = Standards.Free_Form Then
                ExtractDegreeValue(Value, dblTemp, 4, blnValid)
                If blnValid = True Then
                    ' The object is marked dirty only when the parsed angle differs from the
                    ' stored one, so re-entering the same value does not mark it.
                    If Not m_dblNormalPressureAngle = dblTemp Then IsDirty = True
                    m_dblNormalPressureAngle = dblTemp
                End If
            Else
                MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients' or 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property

#End Region

#Region " Roll Angle Properties "

    <CategoryAttribute("f Roll Angles"), _
      Description("Roll Angle at Major Diameter.")> _
    Public ReadOnly Property Roll_Angle_at_Major_Diameter() As String
        Get
            ' Racks and face gears have no base circle to roll along, so every roll-angle getter
            ' in this region returns "n/a" for them before doing any arithmetic.
            If External_Internal_Rack = ExternalInternalRack.Rack Or External_Internal_Rack = ExternalInternalRack.Face Then
                Roll_Angle_at_Major_Diameter = "n/a"
            Else
                ' dblRollAngle takes a radius and the base diameter, which is why the major
                ' diameter is halved first. The result is shown to two decimals with the angle
                ' unit.
                Roll_Angle_at_Major_Diameter = Format(dblRollAngle(dblMajorDiameter / 2, dblBaseDiameter), "0.00" & Angle_Units)
            End If
        End Get
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <CategoryAttribute("f Roll Angles"), _
      Description("Roll Angle at TIF Diameter.")> _
    Public ReadOnly Property Roll_Angle_at_TIF_Diameter() As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Rack Or External_Internal_Rack = ExternalInternalRack.Face Then
                Roll_Angle_at_TIF_Diameter = "n/a"
            Else
                ' dblFormDiameter is the diameter used for the TIF point. It is halved to a radius
                ' in the same way as the major diameter above.
                Roll_Angle_at_TIF_Diameter = Format(dblRollAngle(dblFormDiameter / 2, dblBaseDiameter), "0.00" & Angle_Units)
            End If
        End Get
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <CategoryAttribute("f Roll Angles"), _
      Description("Roll Angle at HPSTC.")> _
    Public ReadOnly Property Roll_Angle_at_HPSTC() As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Rack Or External_Internal_Rack = ExternalInternalRack.Face Then
                Roll_Angle_at_HPSTC = "n/a"
            Else
                ' dblHPSTC on the paired object returns a diameter for the side chosen by
                ' IsPinion. It is halved before being passed to dblRollAngle.
                Roll_Angle_at_HPSTC = Format(dblRollAngle(objAPSpurGear2.dblHPSTC(IsPinion) / 2, dblBaseDiameter), "0.00" & Angle_Units)
            End If
        End Get
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <CategoryAttribute("f Roll Angles"), _
      Description("Roll Angle at LPSTC.")> _
    Public ReadOnly Property Roll_Angle_at_LPSTC() As String
        Get
            ' These seven locals exist only to fill the extra arguments of dblLPSTC. Their values
            ' are not read anywhere in this getter.
            Dim dblValue1, dblValue2, dblValue3, dblValue4, dblValue5, dblValue6, dblValue7 As Double
            If External_Internal_Rack = ExternalInternalRack.Rack Or External_Internal_Rack = ExternalInternalRack.Face Then
                Roll_Angle_at_LPSTC = "n/a"
            Else
                ' The LPSTC diameter comes from the same paired object as HPSTC and is also halved
                ' to a radius.
                Roll_Angle_at_LPSTC = Format(dblRollAngle(objAPSpurGear2.dblLPSTC(IsPinion, dblValue1, dblValue2, dblValue3, dblValue4, dblValue5, dblValue6, dblValue7) / 2, dblBaseDiameter), "0.00" & Angle_Units)
            End If
        End Get
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <CategoryAttribute("f Roll Angles"), _
      Description("Roll Angle at Operating Diameter.")> _
    Public ReadOnly Property Roll_Angle_at_Operating_Diameter(ByVal blnPinion As Boolean) As String
        Get
            ' Unlike the other roll angles, this one takes a pinion flag and reads from the two
            ' stored gear objects instead of from this instance's own base diameter.
            If External_Internal_Rack = ExternalInternalRack.Rack Or External_Internal_Rack = ExternalInternalRack.Face Then
                Roll_Angle_at_Operating_Diameter = "n/a"
            Else
                ' The flag selects opposite sides. A pinion request reads objAPSpurGear2 at index
                ' False and pairs it with objSpurGear1's base diameter, while a gear request uses
                ' index True with objSpurGear2.
                If blnPinion = True Then
                    Roll_Angle_at_Operating_Diameter = Format(dblRollAngle(objAPSpurGear2(False) / 2, objSpurGear1.dblBaseDiameter), "0.00" & Angle_Units)
                Else
                    Roll_Angle_at_Operating_Diameter = Format(dblRollAngle(objAPSpurGear2(True) / 2, objSpurGear2.dblBaseDiameter), "0.00" & Angle_Units)
                End If
            End If
        End Get
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <CategoryAttribute("f Roll Angles"), _
      Description("Roll Angle at Profile Modification Above Pitch Line.")> _
    Public ReadOnly Property Roll_Angle_at_Profile_Modification_Above_Pitch_Line() As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Rack Or External_Internal_Rack = ExternalInternalRack.Face Then
                Roll_Angle_at_Profile_Modification_Above_Pitch_Line = "n/a"
            Else
                ' Comparing an enum with Nothing compares it with the enum's zero value. Any
                ' non-zero modification type therefore goes on to compute an angle, and zero shows
                ' "N/A".
                If Not Modification_Profile_APL_Type = Nothing Then
                    Dim dblDiameter As Double
                    dblDiameter = dblPitchDiameter / 2
                    ' The start radius is the pitch radius plus the addendum minus the
                    ' modification length. For pitch diameter 2.0, addendum 0.1 and length 0.04,
                    ' this gives 1.0 + 0.1 − 0.04 = 1.06.
                    dblDiameter = dblPitchDiameter / 2 - dblModificationProfileLengthAPL + dblAddendum
                    Roll_Angle_at_Profile_Modification_Above_Pitch_Line = Format(dblRollAngle(dblDiameter, dblBaseDiameter), "0.00" & Angle_Units)
                Else
                    Roll_Angle_at_Profile_Modification_Above_Pitch_Line = "N/A"
                End If
            End If
        End Get
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <CategoryAttribute("f Roll Angles"), _
      Description("Roll Angle at Profile Modification Below Pitch Line.")> _
    Public ReadOnly Property Roll_Angle_at_Profile_Modification_Below_Pitch_Line() As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Rack Or External_Internal_Rack = ExternalInternalRack.Face Then
                Roll_Angle_at_Profile_Modification_Below_Pitch_Line = "n/a"
            Else
                If Not Modification_Profile_BPL_Type = Nothing Then
                    Dim dblDiameter As Double
                    dblDiameter = dblPitchDiameter / 2
                    ' Mirrors the above-pitch-line case from the root side. For pitch diameter
                    ' 2.0, dedendum 0.125 and length 0.05, the radius is 1.0 − 0.125 + 0.05 =
                    ' 0.925.
                    dblDiameter = dblPitchDiameter / 2 + dblModificationProfileLengthBPL - dblDedendum
                    Roll_Angle_at_Profile_Modification_Below_Pitch_Line = Format(dblRollAngle(dblDiameter, dblBaseDiameter), "0.00" & Angle_Units)
                Else
                    Roll_Angle_at_Profile_Modification_Below_Pitch_Line = "N/A"
                End If
            End If
        End Get
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <CategoryAttribute("f Roll Angles"), _
      Description("Roll Angle at user entered diameter.")> _
    Public Property Roll_Angle_at_Custom_Diameter() As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Rack Or External_Internal_Rack = ExternalInternalRack.Face Then
                Roll_Angle_at_Custom_Diameter = "n/a"
            Else
                Dim dblDiameter As Double
                ' A stored custom diameter of zero, which is the value before the user enters
                ' anything, falls back to the pitch diameter. The property therefore always shows
                ' a usable angle.
                If m_dblCustomRollDiameter = 0 Then
                    dblDiameter = dblPitchDiameter
                Else
                    dblDiameter = m_dblCustomRollDiameter
                End If
                ' The text holds both the angle and the diameter it was taken at, for example an
                ' angle followed by " @ " and the formatted diameter.
                Roll_Angle_at_Custom_Diameter = Format(dblRollAngle(dblDiameter / 2, dblBaseDiameter), "0.00" & Angle_Units) & " @ " & Format(dblDiameter, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ' The user enters a diameter, not a radius. It is halved only when the getter calls
            ' dblRollAngle.
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
            If blnValid = True Then
                m_dblCustomRollDiameter = dblTemp
            End If
        End Set
    End Property

#End Region

#Region " Tooth Modification Properties "

    <Browsable(False)> _
    Public Property dblModificationProfileLengthAPL() As Double
        Get
            ' Profile modification applies only to external gears. Every other kind reports a
            ' length of 0, which also makes the derived modification diameters equal the major or
            ' minor diameter.
            If External_Internal_Rack = ExternalInternalRack.External Then
                ' This getter writes back to the array: a stored length larger than the current
                ' addendum is cut down to it. If the addendum shrinks to 0.1 after a length of
                ' 0.15 was entered, the stored length becomes 0.1 on the next read.
                If m_dblToothLength(0) > dblAddendum Then m_dblToothLength(0) = dblAddendum
                dblModificationProfileLengthAPL = m_dblToothLength(0)
            Else
                dblModificationProfileLengthAPL = 0
            End If
        End Get
        Set(ByVal Value As Double)
            ' While blnLocked is set, every modification setter in this region ignores writes
            ' silently, with no message.
            If Not blnLocked Then
                m_dblToothLength(0) = Value
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public Property dblModificationProfileAmountAPL() As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.External Then
                ' The amount is not clamped like the length. It is only hidden as 0 for gears that
                ' are not external.
                dblModificationProfileAmountAPL = m_dblToothModification(0)
            Else
                dblModificationProfileAmountAPL = 0
            End If
        End Get
        Set(ByVal Value As Double)
            If Not blnLocked Then
                m_dblToothModification(0) = Value
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property dblModificationProfileDiameterAPL() As Double
        Get
            ' The start diameter is measured inward from the tip. For major diameter 2.2 and
            ' length 0.04, it is 2.2 − 0.08 = 2.12. The length comes from the clamping getter, so
            ' it never lies beyond the addendum.
            dblModificationProfileDiameterAPL = dblMajorDiameter - (dblModificationProfileLengthAPL * 2)
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property dblModificationProfileDiameterBPL() As Double
        Get
            ' The start diameter is measured outward from the root. For minor diameter 1.75 and
            ' length 0.05, it is 1.75 + 0.10 = 1.85.
            dblModificationProfileDiameterBPL = dblMinorDiameter + (dblModificationProfileLengthBPL * 2)
        End Get
    End Property

    <Browsable(False)> _
    Public Property dblModificationProfileLengthBPL() As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.External Then
                ' Reading the length clamps it to the dedendum and writes the clamped value back,
                ' just as the above-pitch-line length is clamped to the addendum.
                If m_dblToothLength(1) > dblDedendum Then m_dblToothLength(1) = dblDedendum
                dblModificationProfileLengthBPL = m_dblToothLength(1)
            Else
                dblModificationProfileLengthBPL = 0
            End If
        End Get
        Set(ByVal Value As Double)
            If Not blnLocked Then
                m_dblToothLength(1) = Value
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public Property dblModificationProfileAmountBPL() As Double
        Get
            If External_Internal_Rack = ExternalInternalRack.External Then
                dblModificationProfileAmountBPL = m_dblToothModification(1)
            Else
                dblModificationProfileAmountBPL = 0
            End If
        End Get
        Set(ByVal Value As Double)
            If Not blnLocked Then
                m_dblToothModification(1) = Value
            End If
        End Set
    End Property

    <PropertyOrder(121), CategoryAttribute("g1 Profile Modification"), _
       Description("The amount of modification to the tooth profile above the pitch line.  Not used with the PGT gear standards.")> _
    Public Property Modification_Profile_APL_Amount() As String
        Get
            ' When the type reads as None, "n/a" is shown. That includes every gear that is not
            ' external, because the type getter forces None for them.
            If Modification_Profile_APL_Type = ToothProfileModification.None Then
                Return "n/a"
            Else
                Return Format(dblModificationProfileAmountAPL, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            If Not blnLocked Then
                ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
                If blnValid Then
                    ' Negative amounts are dropped without a message. Zero is accepted and keeps
                    ' the modification type but with no material removed.
                    If dblTemp >= 0 Then
                        dblModificationProfileAmountAPL = dblTemp
                    End If
                End If
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(122), CategoryAttribute("g1 Profile Modification"), _
       Description("The length of modification to the tooth profile above the pitch line, must be less than or equal to the addendum.   Not used with the PGT gear standards.")> _
    Public Property Modification_Profile_APL_Length() As String
        Get
            If Modification_Profile_APL_Type = ToothProfileModification.None Then
                Return "n/a"
            Else
                Return Format(dblModificationProfileLengthAPL, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            If Not blnLocked Then
                ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
                If blnValid Then
                    ' The entry is checked against the addendum before storing. The getter clamps
                    ' it again later in case the addendum changes afterward.
                    If dblTemp <= dblAddendum Then
                        dblModificationProfileLengthAPL = dblTemp
                    End If
                End If
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(120), CategoryAttribute("g1 Profile Modification"), _
       Description("The type of modification to the tooth profile above the pitch line.  Not used with internal gears, racks or the PGT gear standards.")> _
    Public Property Modification_Profile_APL_Type() As ToothProfileModification
        Get
            If External_Internal_Rack = ExternalInternalRack.External Then
                ' Index 0 of m_enmToothModification holds the above-pitch-line type. The stored
                ' value is kept for gears that are not external but reported as None.
                Return m_enmToothModification(0)
            Else
                Return ToothProfileModification.None
            End If
        End Get
        Set(ByVal Value As ToothProfileModification)
            If Not blnLocked Then
                m_enmToothModification(0) = Value
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(125), CategoryAttribute("g1 Profile Modification"), _
       Description("The amount of modification to the tooth profile below the pitch line.  Not used with the PGT gear standards.")> _
    Public Property Modification_Profile_BPL_Amount() As String
        Get
            If Modification_Profile_BPL_Type = ToothProfileModification.None Then
                Return "n/a"
            Else
                Return Format(dblModificationProfileAmountBPL, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            If Not blnLocked Then
                ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
                If blnValid Then
                    ' Same rule as the above-pitch-line amount: negative values are ignored and
                    ' the stored amount stays.
                    If dblTemp >= 0 Then
                        dblModificationProfileAmountBPL = dblTemp
                    End If
                End If
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(126), CategoryAttribute("g1 Profile Modification"), _
       Description("The length of modification to the tooth profile below the pitch line, must be less than or equal to the dedendum.   Not used with the PGT gear standards.")> _
    Public Property Modification_Profile_BPL_Length() As String
        Get
            If Modification_Profile_BPL_Type = ToothProfileModification.None Then
                Return "n/a"
            Else
                Return Format(dblModificationProfileLengthBPL, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            If Not blnLocked Then
                ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
                If blnValid Then
                    ' The entry must not exceed the dedendum, which stops the modification from
                    ' reaching below the minor diameter.
                    If dblTemp <= dblDedendum Then
                        dblModificationProfileLengthBPL = dblTemp
                    End If
                End If
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(124), CategoryAttribute("g1 Profile Modification"), _
       Description("The type of modification to the tooth profile below the pitch line.  Not used with internal gears, racks or the PGT gear standards.")> _
    Public Property Modification_Profile_BPL_Type() As ToothProfileModification
        Get
            If External_Internal_Rack = ExternalInternalRack.External Then
                Return m_enmToothModification(1)
            Else
                Return ToothProfileModification.None
            End If
        End Get
        Set(ByVal Value As ToothProfileModification)
            If Not blnLocked Then
                m_enmToothModification(1) = Value
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(127), CategoryAttribute("g1 Profile Modification"), _
       Description("The diameter at which the modification to the tooth profile below the pitch line start, must be less than or equal to the pitch diameter.   Not used with the PGT gear standards.")> _
    Public Property Modification_Profile_BPL_Diameter() As String
        Get
            If Modification_Profile_BPL_Type = ToothProfileModification.None Then
                Return "n/a"
            Else
                Dim dblTemp As Double
                ' This repeats the dblModificationProfileDiameterBPL calculation inline: minor
                ' diameter plus twice the clamped length.
                dblTemp = dblMinorDiameter + (dblModificationProfileLengthBPL * 2)
                Return Format(dblTemp, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            If Not blnLocked Then
                ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
                If blnValid Then
                    ' The diameter is stored as a length from the root. An entry of 1.85 with
                    ' minor diameter 1.75 gives (1.85 − 1.75) / 2 = 0.05. Entries at or below the
                    ' minor diameter are ignored, and a length beyond the dedendum is clamped when
                    ' next read.
                    If dblTemp > dblMinorDiameter Then
                        dblModificationProfileLengthBPL = (dblTemp - dblMinorDiameter) / 2
                    End If
                End If
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(123), CategoryAttribute("g1 Profile Modification"), _
       Description("The diameter at which the modification to the tooth profile above the pitch line start, must be greater than or equal to the pitch diameter.   Not used with the PGT gear standards.")> _
    Public Property Modification_Profile_APL_Diameter() As String
        Get
            If Modification_Profile_APL_Type = ToothProfileModification.None Then
                Return "n/a"
            Else
                Dim dblTemp As Double
                ' Major diameter minus twice the clamped length, the same value
                ' dblModificationProfileDiameterAPL returns.
                dblTemp = dblMajorDiameter - (dblModificationProfileLengthAPL * 2)
                Return Format(dblTemp, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            If Not blnLocked Then
                ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
                If blnValid Then
                    ' The diameter is stored as a length from the tip. An entry of 2.12 with major
                    ' diameter 2.2 gives (2.2 − 2.12) / 2 = 0.04. Entries at or above the major
                    ' diameter are ignored.
                    If dblTemp < dblMajorDiameter Then
                        dblModificationProfileLengthAPL = (dblMajorDiameter - dblTemp) / 2
                    End If
                End If
            End If
        End Set
    End Property
#End Region

#Region " Tooth Form Properties "

    <PropertyOrder(71), CategoryAttribute("g Tooth Form"), _
      Description("Hob Protuberance is the amount of undercutting of the involute surface created by the hob. The fillet remains unchanged except for a slight increase in length.")> _
    Public Property Hob_Protuberance() As String
        Get
            ' Protuberance is shown only for external gears. The setter still stores a value for
            ' any gear kind.
            If External_Internal_Rack = ExternalInternalRack.External Then
                Return Format(dblHobProtuberance, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
            If blnValid = True Then
                ' The object is marked dirty only on an actual change, using an exact double
                ' comparison.
                If Not dblHobProtuberance = dblTemp Then IsDirty = True
                dblHobProtuberance = dblTemp
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(65), CategoryAttribute("g Tooth Form"), _
      Description("Backlash (transverse) is the thinning (or thickening if a negative value) of the tooth profile after any modification to the tooth form.")> _
    Public Property Backlash() As String
        Get
            Dim intPropertyNumber As Short
            intPropertyNumber = 15
            ' Slot 15 carries the backlash warning. With a circular pitch of 0.3927, the limit is
            ' 0.0982, and any larger backlash sets the message.
            If dblBacklash > dblCirclePitch / 4 Then
                Me(intPropertyNumber) = "The backlash is greater than 1/4 of the circular pitch."
            Else
                Me(intPropertyNumber) = ""
            End If

            ' The warning is refreshed before this check, so a DIN_867 gear can still carry a
            ' backlash warning even though its value shows as "n/a DIN Standard".
            If Gear_Standard = Standards.DIN_867 Then
                Backlash = "n/a DIN Standard"
            Else
                Backlash = Format(dblBacklash, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
            If blnValid = True Then
                If Not dblBacklash = dblTemp Then IsDirty = True
                dblBacklash = dblTemp
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(65), CategoryAttribute("g Tooth Form"), _
      Description("Backlash_Normal is the thinning (or thickening if a negative value) of the tooth profile after any modification to the tooth form. Normal to the cutter.")> _
    Public Property Backlash_Normal() As String
        Get
            ' The getter shows dblBacklashNormal directly. The setter below converts the entry and
            ' writes it into the transverse dblBacklash instead.
            Return Format(dblBacklashNormal, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
            If blnValid = True Then
                ' The dirty test uses the same conversion as the assignment below, so an unchanged
                ' normal entry does not mark the object dirty.
                If Not dblBacklash = dblTemp / Math.Cos(dblHelicalAngle * Degree) / Math.Cos(dblNormalPressureAngle * Degree) Then IsDirty = True
                ' Converts a normal backlash entry to transverse before storing it in dblBacklash.
                ' Degree is pi/180, turning degrees into radians. With a helix angle
                ' of 0 and a normal pressure angle of 20 degrees (cos 0.9397), a normal entry of
                ' 0.005 stores about 0.00532.
                dblBacklash = dblTemp / Math.Cos(dblHelicalAngle * Degree) / Math.Cos(dblNormalPressureAngle * Degree)
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(66), CategoryAttribute("g Tooth Form"), _
      Description("Backlash Arc Minute. One arc minute = 1/60 of a degree.")> _
    Public Property Backlash_Arc_Minute() As String
        Get
            ' Shown to one decimal with no unit suffix, because the value is already in arc
            ' minutes.
            Backlash_Arc_Minute = Format(dblBacklashArcMin, "0.0")
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ' ExtractSimpleValue parses a plain number with no unit conversion, since arc minutes
            ' are unitless in length terms.
            ExtractSimpleValue(Value, dblTemp, 6, blnValid)
            If blnValid = True Then
                If Not dblBacklashArcMin = dblTemp Then IsDirty = True
                dblBacklashArcMin = dblTemp
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(60), CategoryAttribute("g Tooth Form"), _
      Description("Addendum is the length of the tooth from the pitch diameter to the major diameter.")> _
    Public Property Addendum() As String
        Get
            Return Format(dblAddendum, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            Dim dblTemp2 As Double
            Dim blnValid2 As Boolean
            ' Custom_Coefficients is the only branch that also updates dblAddendumModification, so
            ' the two values stay consistent with each other.
            If Gear_Standard = Standards.Custom_Coefficients Then
                ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
                If blnValid = True Then
                    dblAddendum = dblTemp
                    ' The addendum modification is the entered addendum minus the standard
                    ' addendum, where the standard is the coefficient divided by the normal pitch
                    ' and scaled by Inch. With Inch equal to 1, an addendum of 0.125, a
                    ' coefficient of 1 and a normal pitch of 10 give 0.125 − 0.1 = 0.025.
                    dblAddendumModification = dblAddendum - ((m_dblAddendumCoef / dblNormalPitch) * Inch)
                End If
            ElseIf Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(Value, dblTemp2, 4, LengthUnits, blnValid2)
                ' Free_Form stores the addendum alone and leaves the addendum modification
                ' unchanged.
                If blnValid2 = True Then dblAddendum = dblTemp2
            Else
                MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients' or 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(61), CategoryAttribute("g Tooth Form"), _
      Description("Dedendum is the length of the tooth between the pitch diameter and the minor diameter.")> _
    Public Property Dedendum() As String
        Get
            Return Format(dblDedendum, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            Dim dblTemp2 As Double
            Dim blnValid2 As Boolean
            If Gear_Standard = Standards.Custom_Coefficients Then
                ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
                ' Both accepting standards store the dedendum the same way. Unlike Addendum, no
                ' derived value is updated here.
                If blnValid = True Then dblDedendum = dblTemp
                '**************************************************************************************
            ElseIf Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(Value, dblTemp2, 4, LengthUnits, blnValid2)
                If blnValid2 = True Then dblDedendum = dblTemp2
                '**************************************************************************************
            Else
                MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients' or 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(62), CategoryAttribute("g Tooth Form"), _
      Description("Whole Depth is the depth of the tooth (from the major diameter to the minor diameter).")> _
    Public ReadOnly Property Whole_Depth() As String
        Get
            ' Read-only: whole depth is shown from its stored field and cannot be edited.
            Whole_Depth = Format(dblWholeDepth, strDecimals & LengthUnits)
        End Get
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(63), CategoryAttribute("g Tooth Form"), _
      Description("Addendum Modification Coefficient is the ratio of change of a modified tooth.  This value can be positive or negative.  If the sum of change to a pair of gears equals zero then there is no change to the center distance.")> _
    Public Property Addendum_Modification_Coefficient() As String
        Get
            If Gear_Standard = Standards.Free_Form Then
                Return "N/A"
            Else
                Return Format(dblAddModCoef, strDecimals)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ExtractSimpleValue(Value, dblTemp, 4, blnValid)
            If blnValid = True Then
                ' The limits are inclusive, so −3.0 and 3.0 are accepted and 3.0001 triggers the
                ' message. The check runs under every standard, even Free_Form, where the getter
                ' shows "N/A".
                If Math.Abs(dblTemp) <= 3.0# Then
                    dblAddModCoef = dblTemp
                Else
                    MessageBox.Show("The addendum modification coefficient must be between -3.0 and 3.0", "GearTrax", MessageBoxButtons.OK)
                End If
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(64), CategoryAttribute("g Tooth Form"), _
      Description("Addendum Modification is the amount of addendum change of a modified tooth.  This value can be positive or negative.  If the sum of change to a pair of gears equals zero then there is no change to the center distance.")> _
    Public Property Addendum_Modification() As String
        Get
            Dim k As Short

            ' Slot 34 holds the rack-matching warning. It is cleared first so that it shows only
            ' while the mismatch still exists.
            k = 34
            Me(k) = ""

            If Gear_Standard = Standards.Free_Form Then
                Addendum_Modification = "N/A"
            Else
                If External_Internal_Rack = ExternalInternalRack.Rack Then
                    Dim obj As Object
                    ' A rack with no active position returns an empty string before any
                    ' formatting. Slot 34 has already been cleared at that point.
                    If objActivePosition Is Nothing Then Return ""
                    obj = objActivePosition.objComponentParent

                    If Not obj Is Nothing Then
                        ' The check runs only when the rack's parent component is a Spur and it is
                        ' mated as a gear.
                        If TypeOf obj Is Spur Then
                            If objActivePosition.Mate_Type = MateType.Gear Then
                                ' obj is typed Object, so dblAddModCoef is resolved at run time,
                                ' which Option Strict Off allows. Both coefficients are rounded to
                                ' four places before adding. For example, 0.25 and −0.25 sum to 0
                                ' and raise no warning, while 0.25 and −0.2 leave 0.05 and set the
                                ' message.
                                If Math.Round(dblAddModCoef, 4) + Math.Round(obj.dblAddModCoef, 4) <> 0 Then Me(k) = "The rack addendum modification does not compliment the mating gear's addendum modification."
                            End If
                        End If
                    End If
                End If
                ' The formatted modification is returned for every standard except Free_Form,
                ' whether or not the rack warning was set.
                Addendum_Modification = Format(dblAddendumModification, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
            If blnValid = True Then
                ' The stored modification is replaced directly, with no range check and no update
                ' to the coefficient.
                dblAddendumModification = dblTemp
            End If
        End Set
    End Property
    '*************************************************************************************
    '*************************************************************************************
    <PropertyOrder(67), CategoryAttribute("g Tooth Form"), _
      Description("Tooth Thickness is the arc thickness of the tooth at the pitch diameter.")> _
    Public Property Tooth_Thickness() As String
        Get
            ' Protuberance above 0.00001 counts as present, so tiny leftover values still show a
            ' single thickness. With protuberance present, both the ground and the hobbed
            ' thickness are shown, and the ground figure appends an extra "0" to the decimal
            ' pattern.
            If dblHobProtuberance > 0.00001 Then
                Tooth_Thickness = "Ground: " & Format(dblToothThickness, strDecimals & "0" & LengthUnits) & "  Hobbed: " & Format(dblToothThicknessHobbed, strDecimals & LengthUnits)
            Else
                Tooth_Thickness = Format(dblToothThickness, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean
            ' Tooth thickness can be typed in only under Free_Form. Every other standard shows the
            ' message and keeps the stored value.
            If Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)
                If blnValid = True Then dblToothThickness = dblTemp
            Else
                MessageBox.Show("To change this value the Standard must be set to 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property

#End Region

End Class
