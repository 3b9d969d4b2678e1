' Exposes a spur gear's standard, pitch, unit and geometry settings to an ordered property grid as
' formatted strings, and parses the user's text back into the numeric backing fields. Getters
' format values with strDecimals plus LengthUnits or Angle_Units. Setters parse with
' ExtractSimpleValue, ExtractLinearValue or ExtractDegreeValue and assign only when the Valid flag
' comes back True. Many setters are gated by blnLocked and by Gear_Standard, which must be
' Custom_Coefficients or Free_Form for some edits. Several getters also refresh warning text in
' strWarnings rows 19, 20, 33, 43 and 46 as a side effect, so reading a property updates its note.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Math
Imports GearTrax.OrderedPropertyGrid
Imports System.ComponentModel

Partial Public Class Spur
    Inherits Materials

    ''' <summary>
    ''' The getter shows a label instead of a number for Free_Form and Cycloidal. The setter accepts
    ''' new text only under Custom_Coefficients.
    ''' </summary>
    <Category("a Standard")> _
    <PropertyOrder(116)> _
    <Description("Fillet Coefficient is a constant that is divided by the diametral pitch to determine the radius of the hob tip that creates gear tooth root.")> _
    Property Coefficient_Fillet() As String
        Get
            ' Standards without a label fall through to the formatted coefficient below.
            Select Case Gear_Standard
                Case Standards.Free_Form
                    Return "Free Form Mode"
                Case Standards.Cycloidal
                    Return "N/A"
            End Select
            ' Shows five fixed decimals, so a coefficient of 0.3 displays as 0.30000.
            Return Format(dblFilletCoef, "0.00000")
        End Get
        Set(ByVal value As String)
            ' A locked gear ignores the edit without any message, leaving the coefficient as it
            ' was.
            If blnLocked Then Exit Property 'Gear is locked 
            Dim Value2 As Double, Valid As Boolean
            Select Case Gear_Standard
                Case Standards.Custom_Coefficients
                    ' Value2 and Valid are filled by reference: Value2 holds the parsed number,
                    ' and Valid says whether the text parsed.
                    ExtractSimpleValue(value, Value2, 6, Valid)
                    If Valid Then
                        ' The dirty flag is raised for any differing parsed value, including one
                        ' that fails the range test below, because the fallback branch also
                        ' changes the stored coefficient.
                        If m_dblFilletCoef <> Value2 Then IsDirty = True
                        ' This is an open interval, so 0 and 1 are themselves rejected. For
                        ' example, 0.25 is stored, while 1.0 shows the message and resets the
                        ' coefficient to 0.3.
                        If Value2 > 0 And Value2 < 1 Then
                            m_dblFilletCoef = Value2
                        Else
                            MessageBox.Show("The value must be between 0 and 1", "GearTrax", MessageBoxButtons.OK)
                            m_dblFilletCoef = 0.3
                        End If
                    End If
                ' Under any other standard the edit is refused with a message, and the stored
                ' coefficient is left unchanged.
                Case Else
                    MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients'.", "GearTrax", MessageBoxButtons.OK)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Works like the fillet coefficient, except that Cycloidal is not special-cased here, so it
    ''' shows the number.
    ''' </summary>
    <Category("a Standard")> _
    <PropertyOrder(117)> _
    <Description("Tooth Thickness Coefficient is a constant that is divided by the diametral pitch to determine the tooth thickness.  In most cases this 1.5708")> _
    Property Coefficient_Tooth_Thickness() As String
        Get
            Select Case Gear_Standard
                Case Standards.Free_Form
                    Return "Free Form Mode"
            End Select
            Return Format(dblToothThicknessCoef, "0.00000")
        End Get
        Set(ByVal value As String)
            ' A locked gear drops the edit silently.
            If blnLocked Then Exit Property 'Gear is locked 
            Dim Value2 As Double, Valid As Boolean
            Select Case Gear_Standard
                Case Standards.Custom_Coefficients
                    ExtractSimpleValue(value, Value2, 6, Valid)
                    If Valid Then
                        ' Dirty is flagged before the range check because an out-of-range entry
                        ' still overwrites the value with the fallback.
                        If dblToothThicknessCoef <> Value2 Then IsDirty = True
                        ' The open interval (0.5, 3) is enforced here. Anything else shows a
                        ' message and resets the coefficient to PI / 2, about 1.5708.
                        If Value2 > 0.5 And Value2 < 3 Then
                            dblToothThicknessCoef = Value2
                        Else
                            MessageBox.Show("The value must be between 0.5 and 3.0", "GearTrax", MessageBoxButtons.OK)
                            dblToothThicknessCoef = PI / 2
                        End If
                    End If
                ' Non-custom standards refuse the edit and keep the current coefficient.
                Case Else
                    MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients'.", "GearTrax", MessageBoxButtons.OK)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Each read rebuilds warning row 46 from the current component type and standard. The setter
    ''' flags dirty only when the type actually changes.
    ''' </summary>
    <Category("a Standard")> _
    <PropertyOrder(111)> _
    <Description("Sets the component type; external gear, internal gear or a rack.")> _
    Property External_Internal_Rack() As Spur.ExternalInternalRack
        Get
            'initialize row 46 note
            Dim intRow As Short = 46 : Me.strWarnings(intRow) = ""
            ' Only a rack can produce this note; external, internal and face components leave row
            ' 46 empty.
            If Me.m_intInternalGear = ExternalInternalRack.Rack Then
                Select Case CInt(Me.Gear_Standard)
                    ' The test uses the enum's underlying integers, so which standards trigger the
                    ' note depends on the numeric order of the Standards enum.
                    Case 9 To 12 '9 through 12 are tooth hob formed racks, the others are conventionally formed
                        Me.strWarnings(intRow) = "The rack will not created with the basic PGT rack radius ('sled runner' effect) added to the outer half of the addendum."
                End Select
            End If
            ' Row 46 has already been refreshed by the time the stored type is returned.
            Return Me.m_intInternalGear
        End Get
        Set(ByVal value As Spur.ExternalInternalRack)
            If blnLocked Then Exit Property ''Gear is locked    
            ' The dirty flag is compared against the old value before the assignment overwrites
            ' it.
            If Me.m_intInternalGear <> value Then IsDirty = True
            Me.m_intInternalGear = value
        End Set
    End Property

    ''' <summary>
    ''' Honours the lock, but unlike the component type it never sets IsDirty.
    ''' </summary>
    <Category("a Standard")> _
    <PropertyOrder(112)> _
    <Description("Sets the manufacturing method for the component.")> _
    Property Manufacturing_Method() As Spur.ManufacturingMethod
        Get
            Return Me.m_strManufacturingMethod
        End Get
        Set(ByVal value As Spur.ManufacturingMethod)
            If blnLocked Then Exit Property ''Gear is locked    
            ' The method is stored in m_strManufacturingMethod without any conversion or
            ' validation.
            Me.m_strManufacturingMethod = value
        End Set
    End Property

    ''' <summary>
    ''' The flag has no field of its own and lives as 0 or 1 in slot 18 of the shared integer stream
    ''' m_intStream.
    ''' </summary>
    <Category("a Standard")> _
    <PropertyOrder(113)> _
    <Description("")> _
    Property Full_Fillet_Radius_Compensate() As Boolean
        Get
            ' The stream is grown to 19 elements (indices 0 to 18) before indexing, so a shorter
            ' array does not throw. Preserve keeps the existing entries, and the new slot defaults
            ' to 0, which reads as False.
            If m_intStream.Count < 19 Then ReDim Preserve m_intStream(18)
            ' Any nonzero value in slot 18 reads as True.
            If m_intStream(18) = 0 Then Return False Else Return True
        End Get
        Set(ByVal value As Boolean)
            If blnLocked Then Exit Property ''Gear is locked    
            ' The resize is repeated here because the setter can run before the getter has ever
            ' touched a short stream.
            If m_intStream.Count < 19 Then ReDim Preserve m_intStream(18)
            'index  18 in the integer stream used
            If value = False Then m_intStream(18) = 0 Else m_intStream(18) = 1
        End Set
    End Property

    ''' <summary>
    ''' Teeth_To_Pattern has neither a lock check nor a dirty flag; the value is stored as given.
    ''' </summary>
    <Category("b Part Modeling")> _
    <Description("Sets the number of teeth to pattern when creating the model in CAD.  The default is the number of teeth.  " _
        & "Set this to a lower number to speed up the model creation if the number of teeth in the component is large.")> _
    Property Teeth_To_Pattern() As TeethToPattern
        Get
            Return Me.m_TeethToPattern
        End Get
        Set(ByVal value As TeethToPattern)
            Me.m_TeethToPattern = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Units rescales the stored lengths through SwitchUnits instead of just relabelling
    ''' them.
    ''' </summary>
    <Category("b Part Modeling")> _
    <Description("Sets the measurement units for the component, select inches or millimeters.")> _
    Overrides Property Units() As ciUnits
        Get
            Return Me.m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            SwitchUnits(value)
        End Set
    End Property
    ''' <summary>
    ''' Converts stored lengths between inches and millimetres with a factor of 25.4, when the gear
    ''' is not locked. Geometry fields are rescaled in Double first. Bore and hub dimensions are
    ''' then scaled with a Single constant chosen by Inch.
    ''' </summary>
    Sub SwitchUnits(ByVal Value As ciUnits)
        ' Assigning the current units again does nothing, so repeated sets never rescale the
        ' values twice.
        If Value = Me.Units Then Exit Sub 'The new units are identical, so exit
        ' On a locked gear the units stay unchanged and no value is converted.
        If Not blnLocked Then
            ' Because this assignment comes first, the test below already sees the target units. A
            ' target of Inches means the stored values are in millimetres and must be divided.
            m_intUnits = Value          'Set the new units to prevent an endless loop when the units are changed
            'there are a number of other units that do not change with the simple change in Length Units so they must be
            'explicitly handled here.  Angle unites for involute, are completly controled by functions and therefore
            'need not be handel by this procidure
            If Me.Units = ciUnits.Inches Then 'convert metris to inches
                ' The addendum, thickness, dedendum and fillet radius fields are rescaled only
                ' under Free_Form; other standards leave them untouched here.
                If Me.Gear_Standard = Standards.Free_Form Then
                    m_dblAddendum = m_dblAddendum / 25.4
                    m_dblToothThickness = m_dblToothThickness / 25.4
                    m_dblDedendum = m_dblDedendum / 25.4
                    m_dblFilletRadius = m_dblFilletRadius / 25.4
                End If
                ' For example, a face width of 25.4 mm becomes 1.0 inch.
                m_dblClearanceAdditional = m_dblClearanceAdditional / 25.4
                m_dblPitchDepthRack = m_dblPitchDepthRack / 25.4
                m_dblFaceWidth = m_dblFaceWidth / 25.4
                m_dblBacklash = m_dblBacklash / 25.4
                m_dblToothModification(0) = m_dblToothModification(0) / 25.4
                m_dblToothModification(1) = m_dblToothModification(1) / 25.4
                m_dblPinDiameter = m_dblPinDiameter / 25.4
                ' Stream slots 2, 9 and 10 hold lengths, so they are converted along with the
                ' named fields.
                m_dblStream(2) = m_dblStream(2) / 25.4                   'sled runner correction
                m_dblStream(9) = m_dblStream(9) / 25.4
                m_dblStream(10) = m_dblStream(10) / 25.4
                Me.dblCrowningDrop = Me.dblCrowningDrop / 25.4
                Me.dblModificationProfileAmountAPL = Me.dblModificationProfileAmountAPL / 25.4
                Me.dblModificationProfileAmountBPL = Me.dblModificationProfileAmountBPL / 25.4
                Me.dblModificationProfileLengthAPL = Me.dblModificationProfileLengthAPL / 25.4
                Me.dblModificationProfileLengthBPL = Me.dblModificationProfileLengthBPL / 25.4
                Me.dblToppingAdjustment = Me.dblToppingAdjustment / 25.4
            Else 'convert inches to milimeters
                ' This mirrors the inch branch, with the same four fields converted only in
                ' Free_Form.
                If Me.Gear_Standard = Standards.Free_Form Then
                    m_dblAddendum = m_dblAddendum * 25.4
                    m_dblToothThickness = m_dblToothThickness * 25.4
                    m_dblDedendum = m_dblDedendum * 25.4
                    m_dblFilletRadius = m_dblFilletRadius * 25.4
                End If
                ' For example, a backlash of 0.5 inch becomes 12.7 mm.
                m_dblClearanceAdditional = m_dblClearanceAdditional * 25.4
                m_dblPitchDepthRack = m_dblPitchDepthRack * 25.4
                m_dblFaceWidth = m_dblFaceWidth * 25.4
                m_dblBacklash = m_dblBacklash * 25.4
                m_dblToothModification(0) = m_dblToothModification(0) * 25.4
                m_dblToothModification(1) = m_dblToothModification(1) * 25.4
                m_dblPinDiameter = m_dblPinDiameter * 25.4
                m_dblStream(2) = m_dblStream(2) * 25.4                   'sled runner correction
                m_dblStream(9) = m_dblStream(9) * 25.4
                m_dblStream(10) = m_dblStream(10) * 25.4
                Me.dblCrowningDrop = Me.dblCrowningDrop * 25.4
                Me.dblModificationProfileAmountAPL = Me.dblModificationProfileAmountAPL * 25.4
                Me.dblModificationProfileAmountBPL = Me.dblModificationProfileAmountBPL * 25.4
                Me.dblModificationProfileLengthAPL = Me.dblModificationProfileLengthAPL * 25.4
                Me.dblModificationProfileLengthBPL = Me.dblModificationProfileLengthBPL * 25.4
                Me.dblToppingAdjustment = Me.dblToppingAdjustment * 25.4

            End If
            ' This second group is scaled by a Single factor chosen from Inch, not from Me.Units.
            ' Because the factor passes through Single precision, an inch-to-millimetre-to-inch
            ' round trip can differ in the last digits.
            Dim sngLengthConst As Single
            ' 0.03937008 is 1/25.4 rounded to Single, so it converts millimetres to inches.
            If Inch = 1 Then
                sngLengthConst = 0.03937008F
            Else
                sngLengthConst = 25.4F
            End If
            ' The bore, the bore chamfer and both hub sides (indices 1 and 2) are all multiplied
            ' by the same factor.
            dblBore(Me) = dblBore(Me) * sngLengthConst
            Me.dblBoreChamfer = Me.dblBoreChamfer * sngLengthConst
            Me.dblHubDiameterSide(1) = Me.dblHubDiameterSide(1) * sngLengthConst
            Me.dblHubFilletSide(1) = Me.dblHubFilletSide(1) * sngLengthConst
            Me.dblHubProjectionSide(1) = Me.dblHubProjectionSide(1) * sngLengthConst
            Me.dblHubDiameterSide(2) = Me.dblHubDiameterSide(2) * sngLengthConst
            Me.dblHubFilletSide(2) = Me.dblHubFilletSide(2) * sngLengthConst
            Me.dblHubProjectionSide(2) = Me.dblHubProjectionSide(2) * sngLengthConst

        End If
    End Sub

    ''' <summary>
    ''' Accepts either a plain module or a diametral pitch ending in DP, which is converted. For
    ''' example, 10DP becomes 25.4 / 10 = 2.54.
    ''' </summary>
    <Category("c Pitch")> _
    <PropertyOrder(103)> _
    <Description("Module (transverse) is used in metric system gears.  Module equals the normal module divided by the cosine of the helical angle.")> _
    Property Modular() As String
        Get
            ' Appends one more digit placeholder to the strDecimals pattern.
            Return Format(dblModule, strDecimals & "0")
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ' The two-character suffix is upper-cased, so dp, Dp and DP all match.
            If UCase(Right(value, 2)) = "DP" Then
                ExtractSimpleValue(Left(value, value.Length - 2), Value2, 4, Valid)   'leave off the "DP"
                If Valid Then
                    Valid = False
                    ' A parsed 0 would give positive infinity here, because Double division does
                    ' not throw.
                    Me.dblModule = 25.4 / Value2
                    Exit Property
                End If
            End If
            ' If the DP suffix was present but its number did not parse, the whole text is tried
            ' again as a plain module value.
            ExtractSimpleValue(value, Value2, 5, Valid)
            If Valid Then Me.dblModule = Value2
        End Set
    End Property

    ''' <summary>
    ''' Works like Modular, but stores into dblNormalModule. For example, 8DP becomes 25.4 / 8 =
    ''' 3.175.
    ''' </summary>
    <Category("c Pitch")> _
    <PropertyOrder(102)> _
    <Description("Module Normal is used in metric system gears and is normal to the cutter.  Module = 25.4 / diametral pitch.")> _
    Property Normal_Module() As String
        Get
            Return Format(dblNormalModule, strDecimals & "0")
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ' The suffix test is case-insensitive because of UCase.
            If UCase(Right(value, 2)) = "DP" Then
                ExtractSimpleValue(Left(value, value.Length - 2), Value2, 4, Valid)   'leave off the "DP"
                If Valid Then
                    Valid = False
                    Me.dblNormalModule = 25.4 / Value2
                    Exit Property
                End If
            End If
            ExtractSimpleValue(value, Value2, 5, Valid)
            If Valid Then Me.dblNormalModule = Value2
        End Set
    End Property

    ''' <summary>
    ''' Accepts a plain diametral pitch or a module ending in M. For example, 2.5M becomes 25.4 /
    ''' 2.5 = 10.16.
    ''' </summary>
    <Category("c Pitch")> _
    <PropertyOrder(101)> _
    <Description("Diametral Pitch is the ratio of the number of teeth to the number of inches in the pitch diameter. There is a fixed relation between Diametral pitch (DP) and Circular pitch (CP), namely CP = n/DP.")> _
    Property Pitch_Diametral() As String
        Get
            Return Format(dblDiametralPitch, strDecimals & "0")
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ' Only the final character is checked, so lower-case m also counts as a module entry.
            If UCase(Right(value, 1)) = "M" Then
                ExtractSimpleValue(Left(value, value.Length - 1), Value2, 4, Valid)   'leave off the "M"
                If Valid Then
                    Valid = False
                    Me.dblDiametralPitch = 25.4 / Value2
                    Exit Property
                End If
            End If
            ' Of the four pitch setters here, only this one wraps the plain parse in Try. Any
            ' exception's message is shown in a box instead of propagating to the grid.
            Try
                ExtractSimpleValue(value, Value2, 4, Valid)
                If Valid Then Me.dblDiametralPitch = Value2
            Catch exn As Exception
                MessageBox.Show(exn.Message, "GearTrax")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Works like Pitch_Diametral, with an M suffix converted as 25.4 / module, but without the
    ''' exception handler.
    ''' </summary>
    <Category("c Pitch")> _
    <PropertyOrder(100)> _
    <Description("Diametral Pitch, Normal is used in imperial system gears and is normal to the cutter")> _
    Property Pitch_Diametral_Normal() As String
        Get
            Return Format(dblNormalPitch, strDecimals & "0")
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            If UCase(Right(value, 1)) = "M" Then
                ExtractSimpleValue(Left(value, value.Length - 1), Value2, 4, Valid) '                    leave off the "M"
                If Valid Then
                    Valid = False
                    Me.dblNormalPitch = 25.4 / Value2
                    Exit Property
                End If
            End If
            ExtractSimpleValue(value, Value2, 4, Valid)
            If Valid Then Me.dblNormalPitch = Value2
        End Set
    End Property

    ''' <summary>
    ''' Circular pitch is parsed as a length in the current LengthUnits. The getter adds two extra
    ''' digit placeholders to the strDecimals pattern.
    ''' </summary>
    <Category("c Pitch")> _
    <PropertyOrder(104)> _
    <Description("Circular Pitch is the arc length of a single pitch at the pitch diameter.")> _
    Property Circular_Pitch() As String
        Get
            Return Format(dblCirclePitch, strDecimals & "00" & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ExtractLinearValue(value, Value2, 6, LengthUnits, Valid)
            If Valid Then Me.dblCirclePitch = Value2
        End Set
    End Property

    ''' <summary>
    ''' Shown only for the Fellows_Stub standard. The denominator is derived as diametral pitch
    ''' divided by the addendum coefficient, so DP 8 with a coefficient of 0.8 gives a denominator
    ''' of 10.
    ''' </summary>
    <Category("c Pitch")> _
    <PropertyOrder(105)> _
    <Description("Fellows Stub Tooth denominator.  Set the nominator (Pitch Diametral) before setting this value.")> _
    Property Fellows_Stub_Denominator() As String
        Get
            If Gear_Standard = Standards.Fellows_Stub Then
                ' The quotient is narrowed to Single before formatting.
                Dim dblTemp1 As Single = CSng(Me.dblDiametralPitch / m_dblAddendumCoef)
                ' The display pairs the denominator with a pitch/denominator fraction. The closing
                ' parenthesis is a literal inside the last format pattern.
                Return Format(dblTemp1, strDecimals) & " (" & Format(Me.dblDiametralPitch, "#.##") & "/" & Format(dblTemp1, "#.##)")
            Else
                Return "N/A"
            End If
        End Get
        Set(ByVal value As String)
            ' Edits are ignored without a message unless the standard is Fellows_Stub.
            If Gear_Standard <> Standards.Fellows_Stub Then Exit Property
            Dim Value2 As Double, Valid As Boolean, StringTemp As String = ""
            Dim intTemp1 As Short
            'set the selected value
            For intTemp1 = 1 To value.Length    'look for the top number
                If Mid(value, intTemp1, 1) <> " " And Mid(value, intTemp1, 1) <> "(" Then
                    StringTemp = StringTemp & Mid(value, intTemp1, 1)
                Else 'done with nominator
                    Exit For
                End If
            Next
            ExtractSimpleValue(StringTemp, Value2, 4, Valid)
            If Valid Then
                ' Only denominators at least as large as the current diametral pitch are accepted,
                ' which keeps the addendum coefficient at or below 1. Smaller entries are dropped
                ' without a message.
                If Value2 >= Me.dblDiametralPitch Then      'protect against divide by zero or underfine teeth
                    ' For example, DP 8 with an entry of 10 gives an addendum coefficient of 0.8.
                    m_dblAddendumCoef = Me.dblDiametralPitch / Value2
                    ' The clearance coefficient is tied to a quarter of the addendum coefficient,
                    ' so 0.8 gives 0.2.
                    m_dblClearanceCoef = m_dblAddendumCoef / 4
                End If
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(85)> _
    <Description("Helix Angle is the angle of the tooth from the shaft.  A zero angle would be parallel to the shaft and would define a spur gear. An angle other than zero would define a helical gear.")> _
    Property Helix_Angle() As String
        Get
            ' Shows four decimals followed by the Angle_Units label.
            Return Format(dblHelicalAngle, "0.0000" & Angle_Units)
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ' A parsed angle is stored on this gear and also passed to SetAllMateHelixAngles.
            ' Unparsable text changes neither.
            ExtractDegreeValue(value, Value2, 3, Valid)
            If Valid Then
                Me.dblHelicalAngle = Value2
                Me.SetAllMateHelixAngles(Value2)
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(86)> _
    <Description("Helix Direction defines the direction of the teeth.  The teeth on a left hand helical gear on a horizontal surface lean to the left.")> _
    Property Helix_Direction() As HelixDirection
        Get
            ' The hand is kept as text in m_strHandOfHelix. CStr of an enum yields its numeric
            ' value, and CType converts that text back to HelixDirection.
            Return CType(m_strHandOfHelix, HelixDirection)
        End Get
        Set(ByVal value As HelixDirection)
            m_strHandOfHelix = CStr(value)
        End Set
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(87)> _
    <Description("Lead of the Tooth Helix.  Lead is the pitch diameter multiplied by PI times the Cotangent of the helix angle.")> _
    ReadOnly Property Lead() As String
        Get
            ' Lead is recomputed by dblLead on every read and cannot be edited.
            Return Format(dblLead(), "0.00000" & LengthUnits)
        End Get
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(80)> _
    <Description("Defines the number of teeth for this component.")> _
    Property Number_of_teeth() As Integer
        Get
            Return intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            ' Counts above objOptions.intMaxNumTeeth are dropped silently. There is no lower
            ' bound, and the dirty flag is not set.
            If value <= objOptions.intMaxNumTeeth Then intNumberOfTeeth = value
        End Set
    End Property

    <Category("e Gear Geometry Face Gear")> _
    <Description("Defines the number of teeth for the face gear mate.")> _
    Property Number_of_teeth_Face_gear_mate() As String
        Get
            ' The mate's tooth count is shown only when the component is a face gear.
            If External_Internal_Rack = ExternalInternalRack.Face Then
                ' Reading repairs a stored count below 4 by writing 12, so this getter changes
                ' state.
                If intFaceGearMateTeeth < 4 Then intFaceGearMateTeeth = 12
                Return intFaceGearMateTeeth.ToString
            Else
                Return "n/a"
            End If
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ExtractSimpleValue(value, Value2, 4, Valid)
            ' Counts from 2100 up are ignored. CInt rounds fractions to the nearest even integer,
            ' so 12.5 is stored as 12. The setter accepts values even when the component is not a
            ' face gear.
            If Valid AndAlso Value2 < 2100 Then intFaceGearMateTeeth = CInt(Value2)
        End Set
    End Property

    <Category("e Gear Geometry Face Gear")> _
    <Description("Defines the number of teeth for the face gear mate.")> _
    Property Face_gear_mate_addendum_modification_coefficient() As String
        Get
            If External_Internal_Rack = ExternalInternalRack.Face Then
                Return Format(dblAddModCoefFaceGearMate, "0.00000")
            Else
                Return "n/a"
            End If
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ExtractSimpleValue(value, Value2, 4, Valid)
            ' Only an upper bound applies: values below 2 are accepted, including negatives.
            If Valid AndAlso Value2 < 2 Then dblAddModCoefFaceGearMate = Value2
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the grid, this property keeps the face gear mate's coefficient in slot 7 of
    ''' m_dblStream.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblAddModCoefFaceGearMate() As Double
        Get
            Return Me.m_dblStream(7)
        End Get
        Set(ByVal value As Double)
            ' On a locked gear the difference check still runs, but neither the dirty flag nor the
            ' stored value changes.
            If Me.m_dblStream(7) <> value Then
                If Not blnLocked Then IsDirty = True
            End If
            If Not blnLocked Then Me.m_dblStream(7) = value
        End Set
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(91)> _
    <Description("Face Width is the length of the tooth parallel to the shaft.")> _
    Property Face_Width() As String
        Get
            ' The face width is shown with strDecimals followed by the length unit label.
            Return Format(dblFaceWidth, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ExtractLinearValue(value, Value2, 4, LengthUnits, Valid)
            If Valid Then
                ' The dirty flag is compared against the old width before it is overwritten.
                If dblFaceWidth <> Value2 Then IsDirty = True
                dblFaceWidth = Value2
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(82)> _
    <Description("Pitch Diameter is a theoretical diameter of the gear.")> _
    Property Diameter_Pitch() As String
        Get
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ExtractLinearValue(value, Value2, 4, LengthUnits, Valid)
            ' Sets the pitch diameter directly, without a lock check or dirty flag.
            If Valid Then dblPitchDiameter = Value2
        End Set
    End Property

    <Category("e Gear Geometry Data")> _
   <PropertyOrder(81)> _
   <Description("Pitch Diameter, Normal is a theoretical diameter of the gear normal to the cutter.")> _
   Property Diameter_Pitch_Normal() As String
        Get
            Return Format(dblNormalPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ExtractLinearValue(value, Value2, 4, LengthUnits, Valid)
            ' The normal diameter is converted by multiplying by dblHelicalFactor, and only the
            ' transverse dblPitchDiameter is stored.
            If Valid Then dblPitchDiameter = Value2 * dblHelicalFactor
        End Set
    End Property

    ''' <summary>
    ''' The getter refreshes warning row 33 by comparing the specified outside diameter with the
    ''' involute tip diameter. A face gear instead reports pitch diameter plus twice the face width.
    ''' </summary>
    <Category("e Gear Geometry Data")> _
    <PropertyOrder(83)> _
    <Description("Major Diameter is the outside diameter of a gear.")> _
    Property Diameter_Major() As String
        Get
            'Determine true outside diameter if specified is less than calculated value
            'refer to page 28 of AGMA 908-B89
            Dim intRow As Short = 33 'set a constant to the row number of this property
            Dim dblTipDia As Double
            If Me.External_Internal_Rack = ExternalInternalRack.Internal Then
                Me.strWarnings(intRow) = ""
            ElseIf Me.External_Internal_Rack = ExternalInternalRack.Face Then
                Me.strWarnings(intRow) = ""
            Else 'External Gear
                ' The tip diameter is computed for every type other than internal and face, which
                ' includes racks.
                dblTipDia = Formulas.GetInvoluteTipDiameter(Me)
                If Me.dblMajorDiameter > dblTipDia Then
                    ' Under Free_Form this branch is empty, so row 33 keeps whatever text it
                    ' already held.
                    If Me.Gear_Standard = Standards.Free_Form Then
                    Else
                        Me.strWarnings(intRow) = "The actual outside diameter is less than the specified diameter because of tooth shortening."
                    End If
                Else
                    Me.strWarnings(intRow) = ""
                End If
            End If
            If Me.External_Internal_Rack = ExternalInternalRack.Face Then
                ' For example, a pitch diameter of 100 with a face width of 20 reports 140.
                Dim dblMajorDiameterFG As Double = dblPitchDiameter + dblFaceWidth * 2
                Return Format(dblMajorDiameterFG, strDecimals & LengthUnits)
            Else
                Return Format(dblMajorDiameter, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ' Changes are accepted only in Free_Form mode or for a face gear. Any other
            ' combination ignores the text without a message.
            If Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(value, Value2, 4, LengthUnits, Valid)
                If Valid Then
                    If Me.External_Internal_Rack = ExternalInternalRack.Internal Then
                        ' On an internal gear the band outside the pitch circle is the dedendum.
                        ' For example, a major diameter of 110 with a pitch diameter of 100 gives
                        ' a dedendum of 5.
                        Me.dblDedendum = (Value2 - Me.dblPitchDiameter) / 2
                    ElseIf Me.External_Internal_Rack = ExternalInternalRack.Face Then
                        ' This inverts the getter's face-gear formula: face width = (major -
                        ' pitch) / 2.
                        Me.dblFaceWidth = (Value2 - Me.dblPitchDiameter) / 2
                    Else
                        ' For external gears and racks, the addendum takes half the radial
                        ' difference.
                        Me.dblAddendum = (Value2 - Me.dblPitchDiameter) / 2
                    End If
                End If
            ElseIf Me.External_Internal_Rack = ExternalInternalRack.Face Then
                Dim dblTemp As Double, blnSwitch As Boolean
                ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnSwitch)
                ' The face gear formula also applies outside Free_Form.
                If blnSwitch Then Me.dblFaceWidth = (dblTemp - Me.dblPitchDiameter) / 2
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(93)> _
    <Description("Topping adjustment changes the length of the tooth.  The value must be greater than or equal to zero.")> _
    Property Topping_Adjustment() As String
        Get
            Return Format(dblToppingAdjustment, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ExtractLinearValue(value, Value2, 4, LengthUnits, Valid)
            If Valid Then
                ' Both limits are inclusive, so 0 and exactly dblNormalAddendum are accepted.
                ' Entries outside the range show a message and keep the old value.
                If Value2 >= 0 And Value2 <= dblNormalAddendum Then
                    Me.dblToppingAdjustment = Value2
                Else
                    MessageBox.Show("The value must be equal to or greater than 0 and must be equal to and less than the normal addendum.", "GearTrax", MessageBoxButtons.OK)
                End If
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(84)> _
    <Description("Minor Diameter is the root diameter of a gear.")> _
    Property Diameter_Minor() As String
        Get
            ' Row 19 warns when an internal gear's base diameter is larger than its minor
            ' diameter. All other types clear that row.
            Dim intRow As Short = 19 'set a constant to row 19
            If Me.External_Internal_Rack = ExternalInternalRack.Internal Then
                If Me.dblMinorDiameter < Me.dblBaseDiameter Then
                    Me.strWarnings(intRow) = "The base diameter of the internal gear is larger than " & _
                    "the minor diameter."
                Else
                    'get rid of the note if it is there
                    Me.strWarnings(intRow) = ""
                End If
            Else
                Me.strWarnings(intRow) = ""
            End If
            ' Row 43 is cleared first and then set only when an external gear's bore is larger
            ' than its minor diameter.
            intRow = 43 'set the cosntant to row 43
            Me.strWarnings(intRow) = ""
            If Me.External_Internal_Rack = ExternalInternalRack.External Then
                If Me.dblMinorDiameter < dblBore(Me) Then
                    Me.strWarnings(intRow) = "The bore is larger than the minor diameter."
                Else
                    'get rid of the note if it is there
                    Me.strWarnings(intRow) = ""
                End If
            ElseIf Me.External_Internal_Rack = ExternalInternalRack.Face Then
                Me.strWarnings(intRow) = ""
            Else
                Me.strWarnings(intRow) = ""
            End If
            If Me.External_Internal_Rack = ExternalInternalRack.Face Then
                ' A face gear reports its pitch diameter as the minor diameter.
                Return Format(dblPitchDiameter, strDecimals & LengthUnits)
            Else
                Return Format(dblMinorDiameter, strDecimals & LengthUnits)
            End If
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ' Edits are applied only in Free_Form mode. Under other standards the text is ignored
            ' without a message.
            If Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(value, Value2, 4, LengthUnits, Valid)
                If Valid Then
                    If Me.External_Internal_Rack = ExternalInternalRack.Internal Then
                        ' On an internal gear the radial band inside the pitch circle is the
                        ' addendum. For example, a pitch diameter of 100 with a minor diameter of
                        ' 94 gives an addendum of 3.
                        dblAddendum = (dblPitchDiameter - Value2) / 2
                    ElseIf Me.External_Internal_Rack = ExternalInternalRack.Face Then
                        'nothing is to be changed for a face gear
                    Else
                        ' For external gears and racks the band becomes the dedendum.
                        dblDedendum = (dblPitchDiameter - Value2) / 2
                    End If
                End If
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(90)> _
    <Description("Involute Form Diameter is the smallest possible diameter of the involute curve.")> _
    Property Diameter_True_Involute_Form() As String     'AKA For Active dia 2-16-09
        Get
            ' Dropping the last character of strDecimals shows one digit fewer than the other
            ' diameters.
            Return Format(dblFormDiameter, Left(strDecimals, strDecimals.Length - 1) & LengthUnits)
        End Get
        Set(ByVal value As String)
            'Determine new value let user change the value then determine which is wrong
            Dim Value2 As Double, Valid As Boolean
            If Gear_Standard = Standards.Free_Form Then
                ExtractLinearValue(value, Value2, 4, LengthUnits, Valid)
                If Valid Then dblFormDiameter = Value2
            Else
                ' Outside Free_Form, committing the unchanged display text produces no message.
                ' Any other text warns, and nothing is stored.
                If value <> Format(dblFormDiameter, Left(strDecimals, strDecimals.Length - 1) & LengthUnits) Then _
                    MessageBox.Show("To change this value the Standard must be set to 'Free Form'.", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(89)> _
    <Description("Base Diameter is a diameter that is tangent to the pressure angle.  The involute curve is generated from this diameter.")> _
    ReadOnly Property Diameter_Base() As String        '6/4/09
        Get
            Return Format(dblBaseDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(88)> _
    <Description("Base Diameter is a diameter that is tangent to the pressure angle normal to the cutter.  The involute curve is generated from this diameter.")> _
    ReadOnly Property Diameter_Base_Normal() As String
        Get
            Return Format(dblNormalBaseDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("e Gear Geometry Data")> _
    <PropertyOrder(92)> _
    <Description("Pitch Depth of Rack is the distance from the pitch line to the back of the rack.")> _
    Property Pitch_Depth_of_Rack() As String
        Get
            ' Row 20 warns when a rack's pitch depth does not exceed its dedendum. Other types
            ' clear the row.
            Dim intRow As Short = 20 'set a constant to 20
            If Me.External_Internal_Rack = ExternalInternalRack.Rack Then
                If Me.dblPitchDepthRack <= dblDedendum Then
                    Me.strWarnings(intRow) = "Pitch depth of rack is less than or equal to the dedendum."
                Else
                    Me.strWarnings(intRow) = ""
                End If
            Else
                Me.strWarnings(intRow) = "" 'for nonrack gear clear the note
            End If
            'only display this value for a rack or internal gear
            If Me.External_Internal_Rack = ExternalInternalRack.Internal Or _
             Me.External_Internal_Rack = ExternalInternalRack.Rack Then
                ' The depth is displayed only for internal gears and racks; other types see N/A.
                Return Format(dblPitchDepthRack, strDecimals & LengthUnits)
            Else
                Return "N/A"
            End If
        End Get
        Set(ByVal value As String)
            Dim Value2 As Double, Valid As Boolean
            ExtractLinearValue(value, Value2, 4, LengthUnits, Valid)
            ' The setter stores a parsed depth for any component type, without a lock check or
            ' dirty flag.
            If Valid Then Me.dblPitchDepthRack = Value2
        End Set
    End Property

End Class
