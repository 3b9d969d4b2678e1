' Presents a gear's tooth-form, crowning and inspection values to an ordered property grid as
' unit-formatted strings, and parses typed strings back into the underlying Double fields through
' ExtractLinearValue. Most setters are gated on Gear_Standard: only Free_Form lets the user
' overwrite geometry directly, and other standards get an explanatory message box instead. The
' inspection part computes arc tooth thickness at any diameter from the involute relation, then
' derives chordal thickness and chordal height at a clamped reference circle. Some getters write
' into indexed message slots, so reading a property can change what warnings are shown.
Imports GearTrax.OrderedPropertyGrid
Imports System.ComponentModel
Partial Public Class Spur
    Inherits Materials

#Region "g Tooth Form"
    ''' <summary>
    ''' Getter checks the stored normal thickness against a PGT grade recommendation, (C −
    ''' 0.0426·teeth) / normal pitch · Inch, where C rises from grade 1 to grade 4. For PGT1 with 20
    ''' teeth and normal pitch 10 that is (2.3329 − 0.852) / 10 = 0.14809 times Inch, and a smaller
    ''' stored thickness raises the warning.
    ''' </summary>
    <System.ComponentModel.Category("g Tooth Form"), GearTrax.OrderedPropertyGrid.PropertyOrder(68),
    System.ComponentModel.Description("Tooth Thickness, Normal is the arc thickness of the tooth at the pitch diameter normal to the cutter.")>
    Public Property Tooth_Thickness_Normal As String
        Get
            Dim sngRecommended As Single = 0
            Dim intMessageIndex As Short = 45
            ' Message slot 45 is cleared on every read so a warning from an earlier standard or
            ' tooth count does not linger once the value is acceptable.
            Me(intMessageIndex) = ""
            Select Case Gear_Standard
                Case Standards.PGT1_Tooth_Form
                    sngRecommended = CSng((2.3329 - 0.0426 * intNumberOfTeeth) / dblNormalPitch * Inch)
                    If sngRecommended > dblToothThicknessNormal Then Me(intMessageIndex) = "The tooth thickness is less than recommended by the PGT standard, " & Format(sngRecommended, strDecimals) & LengthUnits
                Case Standards.PGT2_Tooth_Form
                    sngRecommended = CSng((2.4793 - 0.0426 * intNumberOfTeeth) / dblNormalPitch * Inch)
                    If sngRecommended > dblToothThicknessNormal Then Me(intMessageIndex) = "The tooth thickness is less than recommended by the PGT standard, " & Format(sngRecommended, strDecimals) & LengthUnits
                Case Standards.PGT3_Tooth_Form
                    sngRecommended = CSng((2.5768 - 0.0426 * intNumberOfTeeth) / dblNormalPitch * Inch)
                    If sngRecommended > dblToothThicknessNormal Then Me(intMessageIndex) = "The tooth thickness is less than recommended by the PGT standard, " & Format(sngRecommended, strDecimals) & LengthUnits
                Case Standards.PGT4_Tooth_Form
                    sngRecommended = CSng((2.6751 - 0.0426 * intNumberOfTeeth) / dblNormalPitch * Inch)
                    If sngRecommended > dblToothThicknessNormal Then Me(intMessageIndex) = "The tooth thickness is less than recommended by the PGT standard, " & Format(sngRecommended, strDecimals) & LengthUnits
            End Select
            ' Returns dblToothThicknessNormal regardless of the warning, so a thin tooth is still
            ' reported and only flagged.
            Return Format(dblToothThicknessNormal, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            If Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumber)
                ' The typed value is a normal thickness; dividing by the cosine of the helix angle
                ' stores it as the transverse dblToothThickness. At 30° a normal 0.15 becomes 0.15
                ' / 0.8660 = 0.1732, and at 0° it is stored unchanged.
                If blnIsNumber Then dblToothThickness = dblValue / Math.Cos(dblHelicalAngle * (Math.PI / 180))
            Else
                System.Windows.Forms.MessageBox.Show("To change this value the Standard must be set to 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Minimum transverse thickness, the lower limit after tolerance, which the minimum chordal,
    ''' span and over-pin values build on.
    ''' </summary>
    <System.ComponentModel.Category("g Tooth Form"), GearTrax.OrderedPropertyGrid.PropertyOrder(69),
    System.ComponentModel.Description("Tooth Thickness Minimum (transverse) is the minimum arc thickness of the tooth at the pitch diameter.")>
    Public Property Tooth_Thickness_Minimum As String
        Get
            Return Format(dblToothThicknessMinimum, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            ' Editing is allowed for Free_Form, for DIN_867 only when the tolerance series is
            ' "none" in any letter case, and for every other standard only when AGMA_Class is
            ' none; otherwise the tolerance system owns this value.
            Dim blnCanChange As Boolean = False
            If Gear_Standard = Standards.Free_Form Then
                blnCanChange = True
            ElseIf Gear_Standard = Standards.DIN_867 Then
                If strDINToleranceSeries.ToUpper = "none".ToUpper Then blnCanChange = True
            Else
                If AGMA_Class = AGMA.none Then blnCanChange = True
            End If
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            If blnCanChange Then
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumber)
                If blnIsNumber Then dblToothThicknessMinimum = dblValue
            Else
                System.Windows.Forms.MessageBox.Show("To change this value the Standard must be set to 'Free Form' or the Class or Series Tolerance to 'None'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property

    <System.ComponentModel.Category("g Tooth Form"), GearTrax.OrderedPropertyGrid.PropertyOrder(70),
    System.ComponentModel.Description("Space Width is the arc length of the space between two teeth at the pitch diameter.")>
    Public Property Space_Width As String
        Get
            ' Space width plus tooth thickness equals the circular pitch, so with pitch 0.31416
            ' and thickness 0.15708 the space is 0.15708.
            Return Format(dblCirclePitch - dblToothThickness, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            If Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumber)
                ' Stores the inverse of the getter: a typed space width becomes tooth thickness as
                ' circular pitch minus the value.
                If blnIsNumber Then dblToothThickness = dblCirclePitch - dblValue
            Else
                System.Windows.Forms.MessageBox.Show("To change this value the Standard must be set to 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property

    <System.ComponentModel.Category("g Tooth Form"), GearTrax.OrderedPropertyGrid.PropertyOrder(70),
    System.ComponentModel.Description("Space Width is the arc length of the space between two teeth at the pitch diameter.")>
    Public Property Space_Width_Normal As String
        Get
            ' Reads the browsable-hidden dblSpaceWidthNormal, which converts the transverse space
            ' to the normal plane with dblHelicalFactor.
            Return Format(dblSpaceWidthNormal, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            If Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumber)
                ' Divides by dblHelicalFactor to take the typed normal value back to the
                ' transverse plane before subtracting, the reverse of the multiplication in
                ' dblSpaceWidthNormal.
                If blnIsNumber Then dblToothThickness = dblCirclePitch - dblValue / dblHelicalFactor
            Else
                System.Windows.Forms.MessageBox.Show("To change this value the Standard must be set to 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblSpaceWidthNormal As Double
        Get
            ' Transverse space times dblHelicalFactor; the same factor is divided out in
            ' dblArcToothThicknessMinimumAtGivenDiameter.
            Return (dblCirclePitch - dblToothThickness) * dblHelicalFactor
        End Get
    End Property

    <System.ComponentModel.Category("g Tooth Form"), GearTrax.OrderedPropertyGrid.PropertyOrder(70),
    System.ComponentModel.Description("Space Width is the arc length of the space between two teeth at the pitch diameter.")>
    Public Property Space_Width_Maximum As String
        Get
            Return Format(dblSpaceWidthMaximum, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            If Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumber)
                ' The largest space pairs with the thinnest tooth, so the setter writes
                ' dblToothThicknessMinimum as circular pitch minus the typed maximum space.
                If blnIsNumber Then dblToothThicknessMinimum = dblCirclePitch - dblValue
            Else
                System.Windows.Forms.MessageBox.Show("To change this value the Standard must be set to 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property

    <System.ComponentModel.Category("g Tooth Form"), GearTrax.OrderedPropertyGrid.PropertyOrder(71),
    System.ComponentModel.Description("Fillet Radius defines the radius on the tip of the cutter, which forms a trochoidal curve tangent to the tooth root.")>
    Public Property Fillet_Radius As String
        Get
            ' Cycloidal gears report "N/A" for the fillet radius, but the stored value is kept.
            If Gear_Standard = Standards.Cycloidal Then
                Return "N/A"
            Else
                Return Format(dblFilletRadius, strDecimals & LengthUnits)
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            If Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumber)
                If blnIsNumber Then
                    ' Zero or negative radii are rejected with a message and the previous radius
                    ' stays.
                    If dblValue <= 0 Then
                        System.Windows.Forms.MessageBox.Show("The value must be greater than 0.", "GearTrax", MessageBoxButtons.OK)
                    Else
                        dblFilletRadius = dblValue
                    End If
                End If
            Else
                System.Windows.Forms.MessageBox.Show("To change this value directly, the Standard must be set to 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property

    <System.ComponentModel.Category("g Tooth Form"), GearTrax.OrderedPropertyGrid.PropertyOrder(71),
    System.ComponentModel.Description("Tooth Tip Radius defines the radius on the tip of the tooth.")>
    Public Property Tooth_Tip_Radius As String
        Get
            ' Reported as not applicable when any profile modification is chosen, and for all four
            ' PGT forms; otherwise the stored radius is shown.
            If Modification_Profile_APL_Type = ToothProfileModification.None Then
                If Gear_Standard = Standards.PGT1_Tooth_Form Or Gear_Standard = Standards.PGT2_Tooth_Form Or
                   Gear_Standard = Standards.PGT3_Tooth_Form Or Gear_Standard = Standards.PGT4_Tooth_Form Then
                    Return "n/a"
                Else
                    Return Format(dblToothTipRadius, strDecimals & LengthUnits)
                End If
            Else
                Return "N/A with Profile Modification"
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            ' Unlike the other geometry setters here, this one is not gated on Gear_Standard and
            ' stores any parsed number.
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumber)
            If blnIsNumber Then dblToothTipRadius = dblValue
        End Set
    End Property

    <System.ComponentModel.Category("g Tooth Form"), GearTrax.OrderedPropertyGrid.PropertyOrder(72),
    System.ComponentModel.Description("Tooth Thickness is the arc thickness of the tooth at the major diameter, Top Land.")>
    Public ReadOnly Property Tooth_Thickness_at_Major_Diameter As String
        Get
            ' The extra "0" adds one more digit placeholder to the format pattern than most fields
            ' in this region use.
            Return Format(dblToothThicknessAtMajorDiameter, strDecimals & "0" & LengthUnits)
        End Get
    End Property
#End Region
#Region "Crowning"
    <Category("g2 Crowning"), GearTrax.OrderedPropertyGrid.PropertyOrder(30),
    Description("Tooth Crowning, Longitudinal.")>
    Public Property Crowning_Type As Crowning
        Get
            ' Crowning is only reported outside the PRO-mode check as None, and Face gears always
            ' report None, even though the setter still stores a value in slot 8 of m_intStream.
            If DefaultGTX.PROMode Then
                If External_Internal_Rack = ExternalInternalRack.Face Then
                    Return Crowning.None
                Else
                    Return m_intStream(8)
                End If
            Else
                Return Crowning.None
            End If
        End Get
        Set(ByVal value As Crowning)
            m_intStream(8) = value
        End Set
    End Property

    <Category("g2 Crowning"), GearTrax.OrderedPropertyGrid.PropertyOrder(31),
    Description("Defines the crowning drop, if any.")>
    Public Property Crowning_Drop As String
        Get
            ' Reads Crowning_Type rather than the stream directly, so the drop also shows "n/a"
            ' whenever that getter forces None.
            If Crowning_Type = Crowning.None Then
                Return "n/a"
            Else
                Return Format(dblCrowningDrop, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumber)
            If blnIsNumber Then
                ' Drops below 0.0001 are ignored silently and the previous drop remains.
                If dblValue >= 0.0001 Then dblCrowningDrop = dblValue
            End If
        End Set
    End Property

    <Category("g2 Crowning"), OrderedPropertyGrid.PropertyOrder(33),
    Description("Defines the number of sketches used to create the crown loft.  An odd number is recommended so one is positioned at the center of the tooth.")>
    Public Property Crowning_Sketches As Integer
        Get
            ' Valid sketch counts are 5 to 21; any stored value outside that range reads back as
            ' 7, and the setter ignores out-of-range input, e.g. 4 or 22 leave the count
            ' unchanged.
            If intNumOfSketches > 4 And intNumOfSketches < 22 Then
                Return intNumOfSketches
            Else
                Return 7
            End If
        End Get
        Set(value As Integer)
            If value > 4 And value < 22 Then intNumOfSketches = CShort(value)
        End Set
    End Property
#End Region
#Region "Circle for Tooth Height and Thickness End Mill"
    <Category("g2 Crowning"), OrderedPropertyGrid.PropertyOrder(32),
    Description("Defines the radius of the crown, if any.")>
    Public Property Crowning_Radius As String
        Get
            ' A radius only exists for Full_Radial and Half_Radial crowning; other types show
            ' "n/a" but the stored radius is kept.
            If Crowning_Type = Crowning.Full_Radial Or Crowning_Type = Crowning.Half_Radial Then
                Return Format(dblCrowningRadius, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumber)
            If blnIsNumber Then
                dblCrowningRadius = dblValue
            End If
        End Set
    End Property
#End Region
#Region "h Inspection"
#Region "Chordal Tooth Reference Circle"
    <System.ComponentModel.Category("h Inspection"), GearTrax.OrderedPropertyGrid.PropertyOrder(46),
    Description("Chordal Tooth Reference Circle is the diameter of datum circle at which the tooth is measured.  This value must be larger than or equal to the true involute form diameter.")>
    Public Property Chordal_Tooth_Reference_Circle As String
        Get
            ' Reads through dblChordalToothReferenceCircle, so the shown value is already clamped
            ' between the form diameter and the pitch or major diameter.
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            Else
                Return Format(dblChordalToothReferenceCircle, strDecimals & LengthUnits)
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumber)
            ' Stores the raw number; clamping happens later on each read of
            ' dblChordalToothReferenceCircle.
            If blnIsNumber = True Then dblChordalToothReferenceCircle = dblValue
        End Set
    End Property

    <System.ComponentModel.Category("h Inspection"), GearTrax.OrderedPropertyGrid.PropertyOrder(47),
    Description("Chordal Tooth Height is the length of the tooth portion to be measured.  The chordal tooth height must not be larger than the true involute form height of the tooth.")>
    Public ReadOnly Property Chordal_Tooth_Height As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            Else
                ' Height from the major diameter down to the chord at the reference circle,
                ' computed in dblChordalToothHeight.
                Return Format(dblChordalToothHeight, strDecimals & LengthUnits)
            End If
        End Get
    End Property
#End Region
#Region "Chordal_Tooth_Thickness"
    <System.ComponentModel.Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(48),
    System.ComponentModel.Description("Chordal Tooth Thickness is a straight-line measurement across a single tooth at a specified diameter.")>
    Public ReadOnly Property Chordal_Tooth_Thickness As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            Else
                Dim dbl As Double
                dbl = Me.dblChordalToothThickness
                ' A computed thickness of exactly 0 is treated as not available and shown as
                ' "n/a".
                If dbl = 0 Then
                    Return "n/a"
                Else
                    Return Format(dbl, strDecimals & "0" & LengthUnits)
                End If
            End If
        End Get
    End Property
#End Region
#Region "Chordal_Tooth_Thickness_Minimum"
    <System.ComponentModel.Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(49),
    System.ComponentModel.Description("Chordal Tooth Thickness Minimum is a straight-line measurement across a single tooth at a specified diameter (Maximum actual tooth thickness minus the tooth thickness tolerance).")>
    Public ReadOnly Property Chordal_Tooth_Thickness_Minimum As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            Else
                Dim dbl As Double
                ' Uses the minimum arc thickness, so the difference from Chordal_Tooth_Thickness
                ' reflects the tooth thickness tolerance carried at the reference circle.
                dbl = Me.dblChordalToothThicknessMinimum
                If dbl = 0 Then
                    Return "n/a"
                Else
                    Return Format(dbl, strDecimals & "0" & LengthUnits)
                End If
            End If
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Involute arc thickness at diameter myDia: s_r = d_r · (s / d + inv α − inv α_r), where α_r
    ''' is the pressure angle at myDia from cos α_r = base radius / (myDia / 2). Returns 0 when no
    ''' pitch diameter is set; myDia below the base circle makes the ArcCos argument exceed 1, so no
    ''' real angle exists.
    ''' </summary>
    Public Function dblArcToothThicknessAtGivenDiameter(ByVal myDia As Double) As Double
        If dblPitchDiameter > 0 Then
            Dim p_alphaR, p_invAlpha, p_invAlphaR, p_ArcToothThickness As Double
            ' The base radius is the pitch radius times cos of the pressure angle, and its ratio
            ' to myDia / 2 gives the cosine of the local pressure angle.
            p_alphaR = Formulas.ArcCos((dblPitchDiameter / 2 * Math.Cos(dblPressureAngle * (Math.PI / 180))) / (myDia / 2))
            p_invAlpha = Formulas.INV(dblPressureAngle * (Math.PI / 180))
            p_invAlphaR = Formulas.INV(p_alphaR)
            ' At myDia equal to the pitch diameter the two involute terms cancel and the result is
            ' dblToothThickness itself.
            p_ArcToothThickness = myDia * ((dblToothThickness / dblPitchDiameter) + p_invAlpha - p_invAlphaR)
            Return p_ArcToothThickness
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same involute relation as dblArcToothThicknessAtGivenDiameter but starting from the minimum
    ''' thickness; the early return guards the division by dblPitchDiameter.
    ''' </summary>
    Public Function dblArcToothThicknessMinimumAtGivenDiameter(ByVal myDia As Double) As Double
        If dblPitchDiameter < 0.0001 Then Return 0
        Dim p_alphaR, p_invAlpha, p_invAlphaR, p_ArcToothThickness As Double
        ' This local shadows the class field of the same name, so the stored nominal thickness is
        ' left untouched.
        Dim dblToothThickness As Double
        p_alphaR = Formulas.ArcCos((dblPitchDiameter / 2 * Math.Cos(dblPressureAngle * (Math.PI / 180))) / (myDia / 2))
        p_invAlpha = Formulas.INV(dblPressureAngle * (Math.PI / 180))
        p_invAlphaR = Formulas.INV(p_alphaR)
        ' Divides the minimum by dblHelicalFactor, the factor Space_Width_Normal also divides by,
        ' before applying the transverse formula.
        dblToothThickness = dblToothThicknessMinimum / dblHelicalFactor
        p_ArcToothThickness = myDia * ((dblToothThickness / dblPitchDiameter) + p_invAlpha - p_invAlphaR)
        Return p_ArcToothThickness
    End Function
    ''' <summary>
    ''' Chord across one tooth at the reference circle: the arc thickness divided by the diameter is
    ''' half the angle the tooth subtends, and the chord is diameter · sin(half angle), then
    ''' projected by cos of the helix angle.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblChordalToothThickness As Double
        Get
            Dim dblHalfAngleOfArc, dblArcToothThickness, dblResult As Double
            '*********get angle of the arc*********
            dblHalfAngleOfArc = 0
            dblArcToothThickness = dblArcToothThicknessAtGivenDiameter(dblChordalToothReferenceCircle)
            ' Example: arc 0.8 on a 2.0 diameter gives a half angle of 0.4 rad and a chord of 2.0
            ' · sin 0.4 = 0.7788 for a spur gear.
            dblHalfAngleOfArc = (dblArcToothThickness / dblChordalToothReferenceCircle)
            dblResult = (dblChordalToothReferenceCircle * Math.Sin(dblHalfAngleOfArc) * Math.Cos(dblHelicalAngle * (Math.PI / 180)))
            Return dblResult
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblChordalToothThicknessMinimum As Double
        Get
            If dblPitchDiameter < 0.00001 Then
                Return 0
            Else
                Dim dblHalfAngleOfArc, dblArcToothThickness As Double
                '*********get angle of the arc*********
                dblHalfAngleOfArc = 0
                dblArcToothThickness = dblArcToothThicknessMinimumAtGivenDiameter(dblChordalToothReferenceCircle)
                dblHalfAngleOfArc = (dblArcToothThickness / dblChordalToothReferenceCircle)
                ' Assigning to the property name inside its own getter sets the return value in
                ' Visual Basic; no backing field is written.
                dblChordalToothThicknessMinimum = (dblChordalToothReferenceCircle * Math.Sin(dblHalfAngleOfArc) * Math.Cos(dblHelicalAngle * (Math.PI / 180)))
                Return dblChordalToothThicknessMinimum
            End If
        End Get
    End Property
    ''' <summary>
    ''' Reading clamps the stored value in place, so the getter changes m_dblStream(2) as a side
    ''' effect.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property dblChordalToothReferenceCircle As Double
        Get
            ' When the major diameter exceeds the pitch diameter, values above the major diameter
            ' are reset to the pitch diameter. Otherwise anything above the pitch diameter is
            ' reset to it. Then anything below the form diameter is raised to it. With pitch 2.0,
            ' major 2.2 and form 1.9, a stored 2.5 reads as 2.0 and 1.8 reads as 1.9.
            If dblMajorDiameter > dblPitchDiameter Then
                If m_dblStream(2) > dblMajorDiameter Then m_dblStream(2) = dblPitchDiameter
            Else
                If m_dblStream(2) > dblPitchDiameter Then m_dblStream(2) = dblPitchDiameter
            End If
            If m_dblStream(2) < dblFormDiameter Then m_dblStream(2) = dblFormDiameter
            Return m_dblStream(2)
        End Get
        Set(ByVal value As Double)
            m_dblStream(2) = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblChordalToothHeight As Double
        Get
            ' Chordal height is the radial distance from the tip circle to the chord measured by
            ' Chordal_Tooth_Thickness, so it shares its reference circle and arc thickness.
            Dim dblHalfAngleOfArc As Double
            Dim p_ArcToothThickness, p_ArcToothThicknessAtChordalCircularDiamater As Double
            '*********get angle of the arc*********
            p_ArcToothThicknessAtChordalCircularDiamater = dblArcToothThicknessAtGivenDiameter(dblChordalToothReferenceCircle)
            '********get half the angle of the tooth thickness*************

            If dblHelicalAngle > 0.01 Then
                If dblPitchDiameter > 0 Then
                    'This code makes up for using the chordal tooth reference diameter with helical spur gears.
                    'We measure the helical angle at the spur gear diameter and adjust the length along the 
                    ' outside edge of the tooth.  This gives us the arc tooth thickness at the dblChordalToothReferenceCircle.
                    Dim pAngleAtChordalToothReferenceCircle As Double
                    ' The helix angle grows with radius, tan ψ_r = d_r · tan ψ / d, so the helix
                    ' at the reference circle is found first and the subtended angle is scaled by
                    ' cos² of it.
                    pAngleAtChordalToothReferenceCircle = Math.Atan(dblChordalToothReferenceCircle * Math.Tan(dblHelicalAngle * (Math.PI / 180)) / dblPitchDiameter)
                    p_ArcToothThickness = (180 / Math.PI) * (p_ArcToothThicknessAtChordalCircularDiamater * (Math.Cos(pAngleAtChordalToothReferenceCircle) ^ 2) / dblChordalToothReferenceCircle) * 2
                Else
                    p_ArcToothThickness = 0
                End If
            Else
                ' Arc divided by diameter is the half angle in radians; doubling and converting to
                ' degrees gives the full angle the tooth subtends.
                p_ArcToothThickness = (180 / Math.PI) * (p_ArcToothThicknessAtChordalCircularDiamater / dblChordalToothReferenceCircle) * 2
            End If

            '******now the angle in degrees for the p_ArcToothThickness
            If dblHelicalAngle > 0.01 Then
                If dblPitchDiameter > 0 Then
                    'This code makes up for using the chordal tooth reference diameter with helical spur gears.
                    'We measure the helical angle at the spur gear diameter and adjust the length along the 
                    ' outside edge of the tooth.  This gives us the arc tooth thickness at the dblChordalToothReferenceCircle.
                    Dim pAngleAtChordalToothReferenceCircle As Double
                    pAngleAtChordalToothReferenceCircle = Math.Atan(dblChordalToothReferenceCircle * Math.Tan(dblHelicalAngle * (Math.PI / 180)) / dblPitchDiameter)
                    p_ArcToothThickness = (180 / Math.PI) * (p_ArcToothThicknessAtChordalCircularDiamater * (Math.Cos(pAngleAtChordalToothReferenceCircle) ^ 2) / dblChordalToothReferenceCircle) * 2
                Else
                    p_ArcToothThickness = 0
                End If
            Else
                p_ArcToothThickness = (180 / Math.PI) * (p_ArcToothThicknessAtChordalCircularDiamater / dblChordalToothReferenceCircle) * 2
            End If
            ' Despite its name, this variable holds the full subtended angle until it is halved
            ' inside the cosine below.
            dblHalfAngleOfArc = p_ArcToothThickness
            '********go from degrees back to radians*****
            dblHalfAngleOfArc = dblHalfAngleOfArc * (Math.PI / 180)
            '****half of the circle diameter minus the chordal diameter****
            dblChordalToothHeight = ((dblMajorDiameter / 2) - ((dblChordalToothReferenceCircle / 2) * Math.Cos((dblHalfAngleOfArc / 2))))
            ' Spur example: arc 0.8 on reference 2.0 with major 2.2 gives a full angle of 0.8 rad
            ' and a height of 1.1 − 1.0 · cos 0.4 = 0.1789.
            Return dblChordalToothHeight
        End Get
    End Property
#End Region
#Region "Span Measurement and Teeth to Gage Over"
    <System.ComponentModel.Category("h Inspection"), GearTrax.OrderedPropertyGrid.PropertyOrder(43),
    Description("Number of Teeth (or spaces) to Gage Over defines the number of teeth (or spaces) that are used in conjunction with Span Measurement.")>
    Public Property Span_Measurement_Teeth_to_Gage_Over As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            Else
                ' Str prefixes a space for positive numbers, so the grid shows the count with a
                ' leading blank.
                Return Str(intNumberOfTeethtoGageOver)
            End If
        End Get
        Set(value As String)

            If IsNumeric(value) Then
                ' Accepts counts above 0 and below half the tooth count; with 30 teeth, 15 and
                ' above are refused. CInt then rounds the number, so a fractional entry is stored
                ' as a whole count.
                If CDbl(value) > 0 And CDbl(value) < intNumberOfTeeth / 2 Then intNumberOfTeethtoGageOver = CInt(value)
            End If

        End Set
    End Property

#End Region
#Region "Span Measurement"
    <System.ComponentModel.Category("h Inspection"), GearTrax.OrderedPropertyGrid.PropertyOrder(44),
    Description("Span Measurement is a straight-line measurement across a specified number of teeth or spaces.  Normally used for inspection.")>
    Public Property Span_Measurement As String
        Get
            ' Face and Rack types have no span value, and a computed 0 is also shown as "n/a".
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            ElseIf External_Internal_Rack = ExternalInternalRack.Rack Then
                Return "n/a"
            Else
                Dim dblResult As Double
                dblResult = Me.dblSpanMeasurement
                If dblResult = 0 Then
                    Return "n/a"
                Else
                    Return Format(dblResult, strDecimals & LengthUnits)
                End If
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            ' The setter stores nothing: it only reports what tooth thickness a given span
            ' implies, and only for non-helical gears.
            ExtractLinearValue(value, dblValue, 5, LengthUnits, blnIsNumber)
            If blnIsNumber = True Then
                If isHelical = False Then
                    Dim myThickness As Double
                    If External_Internal_Rack = ExternalInternalRack.External Then
                        myThickness = Formulas.GetToothThicknessBySpan(dblPitchDiameter, dblAddendum, dblBaseDiameter, dblPressureAngle, dblNormalPitch, intNumberOfTeeth, dblHelicalAngle, intNumberOfTeethtoGageOver, True, dblValue, dblCirclePitch)
                        ' -99 is the failure value returned by Formulas.GetToothThicknessBySpan; a
                        ' message is shown and nothing further is reported.
                        If myThickness = -99 Then
                            System.Windows.Forms.MessageBox.Show("GearTrax was not able to compute the information specified.", "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Property
                        End If
                        System.Windows.Forms.MessageBox.Show("A " + Pitch_Diametral + " diametral pitch gear with " + intNumberOfTeeth.ToString + " teeth and a span measurement of " + Format(Math.Round(dblValue, 5), "0.00000") + " will have a tooth thickness of " + Format(Math.Round(myThickness, 5), "0.00000"), "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf External_Internal_Rack = ExternalInternalRack.Internal Then
                        ' The internal case passes False for the external flag and reports the
                        ' returned value as the space width, with circular pitch minus it as the
                        ' tooth thickness.
                        myThickness = Formulas.GetToothThicknessBySpan(dblPitchDiameter, dblAddendum, dblBaseDiameter, dblPressureAngle, dblNormalPitch, intNumberOfTeeth, dblHelicalAngle, intNumberOfTeethtoGageOver, False, dblValue, dblCirclePitch)
                        If myThickness = -99 Then
                            System.Windows.Forms.MessageBox.Show("GearTrax was not able to compute the information specified.", "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Property
                        End If
                        Dim spaceWidth As Double
                        spaceWidth = dblCirclePitch - myThickness
                        System.Windows.Forms.MessageBox.Show("A " + Pitch_Diametral + " diametral pitch internal gear with " + intNumberOfTeeth.ToString + " teeth and a span measurement of " +
                                                             Format(Math.Round(dblValue, 5), "0.00000") + " will have a tooth thickness of " + Format(Math.Round(spaceWidth, 5), "0.00000") + " and a space width of " +
                                                             Format(Math.Round(myThickness, 5), "0.00000"), "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                End If
            End If
        End Set
    End Property
    <System.ComponentModel.Category("h Inspection"), GearTrax.OrderedPropertyGrid.PropertyOrder(45),
    Description("Span Measurement is a straight-line measurement across a specified number of teeth minus (or spaces plus) the total tooth thickness tolerance.  Normally used for inspection.")>
    Public ReadOnly Property Span_Measurement_Minimum As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            ElseIf External_Internal_Rack = ExternalInternalRack.Rack Then
                Return "n/a"
            Else
                Dim dblResult As Double
                ' Same "n/a" rules as Span_Measurement, applied to the tolerance-reduced span.
                dblResult = Me.dblSpanMeasurementMinimum
                If dblResult = 0 Then
                    Return "n/a"
                Else
                    Return Format(dblResult, strDecimals & LengthUnits)
                End If
            End If
        End Get
    End Property
#End Region
#Region "OverPinMeasurement"
    <System.ComponentModel.Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(41),
    Description("Measurement Over Pins is the measurement over two pins diametrically apposed in a gear and is normally used for inspection.")>
    Public Property Measurement_Over_Under_Pin As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            Else
                ' With hob protuberance present, two figures are shown, the second argument of
                ' dblOverUnderPins choosing between the ground and hobbed results.
                If dblHobProtuberance > 0.00001 Then
                    Return "Ground: " & Format(dblOverUnderPins(False, False), strDecimals & "0" & LengthUnits) &
                           "  Hobbed: " & Format(dblOverUnderPins(False, True), strDecimals & "0" & LengthUnits)
                Else
                    Return Format(dblOverUnderPins(False, False), strDecimals & "0" & LengthUnits)
                End If
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            ExtractLinearValue(value, dblValue, 5, LengthUnits, blnIsNumber)
            ' No field is set here; the typed measurement is passed to
            ' Tolerance.MsgOverPinMeasurement, with 0 and False marking the nominal case.
            If blnIsNumber Then Tolerance.MsgOverPinMeasurement(Me, dblValue, 0, False)
        End Set
    End Property
#End Region
#Region "Measurement_Over_Under_Pin_Minimum"
    <System.ComponentModel.Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(42),
    Description("Measures the tooth thickness minus the total tooth thickness tolerance.")>
    Public Property Measurement_Over_Under_Pin_Minimum As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            Else
                If dblHobProtuberance > 0.00001 Then
                    Return "Ground: " & Format(dblOverUnderPins(True, False), strDecimals & "0" & LengthUnits) &
                           "  Hobbed: " & Format(dblOverUnderPins(True, True), strDecimals & "0" & LengthUnits)
                Else
                    ' The first argument True requests the minimum-thickness figure, pairing with
                    ' Measurement_Over_Under_Pin, which passes False.
                    Return Format(dblOverUnderPins(True, False), strDecimals & "0" & LengthUnits)
                End If
            End If
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            ExtractLinearValue(value, dblValue, 5, LengthUnits, blnIsNumber)
            ' Passes 1 and True where the nominal property passes 0 and False, so the tolerance
            ' routine handles the minimum case.
            If blnIsNumber Then Tolerance.MsgOverPinMeasurement(Me, dblValue, 1, True)
        End Set
    End Property
#End Region
#Region "Pin_Diameter"
    <System.ComponentModel.Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(40),
    Description("Pin Diameter defines the diameter of the pins or wires used with Measurement over Pins.  Reset the pin diameter calculation in the Tools menu.")>
    Public Property Pin_Diameter As String
        Get
            ' Message slot 39 is cleared on each read and refilled only while blnUseAutoPin is
            ' False, keeping the manual-pin notice in step with that flag.
            Dim intMessageIndex As Short : intMessageIndex = 39 : Me(intMessageIndex) = ""
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            Else
                If blnUseAutoPin = False Then Me(intMessageIndex) = "The pin diameter is using a manually specified value."
                ' Uses a fixed five-decimal pattern rather than strDecimals, so pin sizes keep
                ' full precision whatever display precision is chosen.
                Return Format(dblPinDiameter, "0.00000" & LengthUnits)
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            ExtractLinearValue(value, dblValue, 5, LengthUnits, blnIsNumber)
            If blnIsNumber Then
                dblPinDiameter = dblValue
                If Math.Round(dblPinDiameter, 5) <> Math.Round(dblValue, 5) And dblValue <> 0 Then
                    blnUseAutoPin = False
                End If
            End If
        End Set
    End Property
#End Region
#Region "Test Radius Min"
    <System.ComponentModel.Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(51),
    Description("Test Radius is used to determine the proper test distance between the master gear and this gear for a composite action test.  It can be used to change the addendum modification coefficient.")>
    Public Property Test_Radius_Min As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return "n/a"
            ElseIf External_Internal_Rack = ExternalInternalRack.Internal Then
                ' For internal gears the minimum label shows dblTestRadiusMax, and the setter
                ' below returns early for them.
                Return Format(dblTestRadiusMax, "0.00000" + LengthUnits)
            Else
                Return Format(dblTestRadiusMin, "0.00000" + LengthUnits)
            End If
        End Get
        Set(value As String)
            If External_Internal_Rack = ExternalInternalRack.Internal Then Return
            Dim dblValue As Double
            Dim blnIsNumber As Boolean
            ' Needs a master gear pitch diameter; without one the typed radius is ignored with no
            ' message.
            If dblTestMasterGearPitchDiameter > 0 Then
                ExtractLinearValue(value, dblValue, 5, LengthUnits, blnIsNumber)
                If blnIsNumber Then
                    Dim dblRadiusDifference As Double
                    ' The test center distance is the master's pitch radius plus the typed test
                    ' radius of this gear.
                    dblRadiusDifference = dblTestMasterGearPitchDiameter / 2 + dblValue
                    ' A copy of this gear becomes the master, then its teeth, pitch diameter,
                    ' modification coefficient and backlash are overwritten so only the master's
                    ' size differs.
                    Dim myMaster As New Spur("master")
                    frmCadEditModels.DuplicateSpur(Me, myMaster)
                    myMaster.Units = Units
                    myMaster.intNumberOfTeeth = CInt(dblDiametralPitch * dblTestMasterGearPitchDiameter / Inch)
                    myMaster.dblPitchDiameter = dblTestMasterGearPitchDiameter
                    myMaster.dblAddModCoef = 0
                    myMaster.dblBacklash = 0
                    ' The master must have a whole tooth count. With diametral pitch 10, a pitch
                    ' diameter giving 30.5 teeth is rejected, because the integer count differs
                    ' from the value rounded to three places.
                    If myMaster.intNumberOfTeeth <> Math.Round(dblDiametralPitch * dblTestMasterGearPitchDiameter / Inch, 3) Then
                        System.Windows.Forms.MessageBox.Show("The Test Master Gear Pitch Diameter doesn't create a correct number of teeth. " + Format(Math.Round(dblDiametralPitch * dblTestMasterGearPitchDiameter / Inch, 3), "0.000"), "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Property
                    Else
                        ' Recomputes the master pitch diameter from the integer tooth count so the
                        ' stored value matches the master exactly.
                        dblTestMasterGearPitchDiameter = myMaster.intNumberOfTeeth / dblDiametralPitch * Inch
                    End If
                    Dim dblNewModCoef As Double = Formulas.TestCenterDistance(Me, myMaster, dblRadiusDifference)
                    ' Coefficients outside −2 to 2 are refused and nothing changes.
                    If dblNewModCoef < -2 Or dblNewModCoef > 2 Then
                        System.Windows.Forms.MessageBox.Show("Value is too large or too small for current settings. " + Format(dblNewModCoef, "0.00"), "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Property
                    End If
                    Dim result As DialogResult
                    result = System.Windows.Forms.MessageBox.Show("Changing the test radius will change the addendum modification coefficient to " + Format(dblNewModCoef, "0.0000") + " Do you want to use this value?", "GearTrax", MessageBoxButtons.YesNo)
                    ' The addendum modification coefficient changes only after the user answers
                    ' Yes; the test radius is then derived from it, not stored directly.
                    If result = DialogResult.Yes Then dblAddModCoef = dblNewModCoef
                End If
            End If
        End Set
    End Property
#End Region

End Class
