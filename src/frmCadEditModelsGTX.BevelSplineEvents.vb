' Event handlers for the revised-values panel copy what the user enters in bevel, spur and spline
' boxes into the model objects being revised, then call UpdateTextBoxesRevised so the panel shows
' the result. A text box commits on LostFocus, and its KeyPress handler calls that same LostFocus
' handler when Return is pressed, so Enter commits without moving focus. Bevel values go to
' myBevelEdit01 or myBevelEdit02, chosen by blnBevelPinionActive, while Sum_of_Pitch_Angles goes
' to the shared myAP. Spur values go to mySpurRevising, and spline values go to mySplineINT or
' mySplineEXT according to the box. Combo boxes parse their text as enum member names, and the
' teeth spinners write tooth counts straight into the bevel objects.
Imports System.Math
Imports GearTrax.MathFunctions
Imports GearTrax.DialogFunctions
Imports GearTrax.FileFunctions
Imports GearTrax.PathLoad
Imports GearTrax.TypeFunctions
Imports GearTrax.SolidWorks_Functions
Imports GearTrax.ToolFunctions
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    'These are public in case the bevel form is opened.



#Region " Bevel Specific Update Boxes "

    ''' <summary>
    ''' Backlash is committed by the shared txtBevelRevised handlers further down, so this
    ''' TextChanged handler stays empty.
    ''' </summary>
    Private Sub txtBevelBacklashRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBevelBacklashRevised.TextChanged

    End Sub

    ''' <summary>
    ''' Return calls the LostFocus handler directly, passing the KeyPressEventArgs as its EventArgs.
    ''' When focus later leaves the box, LostFocus runs again with the same text.
    ''' </summary>
    Private Sub txtBevelCrowntoBackRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelCrowntoBackRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            ' Call is optional in VB; this is an ordinary synchronous call, so the model is
            ' written and the panel refreshed before the key event returns.
            Call txtBevelCrowntoBackRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Crown_To_Back belongs to one bevel of the pair, so the active flag picks which edit object
    ''' receives it. The myBevelRevising property uses the same rule.
    ''' </summary>
    Private Sub txtBevelCrowntoBackRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelCrowntoBackRevised.LostFocus

        ' True sends the value to myBevelEdit01 (the pinion side) and False sends it to
        ' myBevelEdit02. The flag is read once here, so the write and the refresh use the same
        ' target.
        If blnBevelPinionActive Then
            ' sender is typed Object, so .text is resolved by late binding at run time. The string
            ' goes into Crown_To_Back with whatever conversion that property applies.
            myBevelEdit01.Crown_To_Back = sender.text
        Else
            myBevelEdit02.Crown_To_Back = sender.text
        End If
        ' The refresh runs after the write, so boxes whose values derive from Crown_To_Back show
        ' the new state.
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtBevelCrowntoBackRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBevelCrowntoBackRevised.TextChanged

    End Sub

    ''' <summary>
    ''' Same Return-to-commit pattern as the other revised boxes.
    ''' </summary>
    Private Sub txtBevelSumOfPitchAnglesRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelSumOfPitchAnglesRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtBevelSumOfPitchAnglesRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Sum_of_Pitch_Angles describes the pair as a whole, so it is stored on myAP and not routed
    ''' through blnBevelPinionActive.
    ''' </summary>
    Private Sub txtBevelSumOfPitchAnglesRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelSumOfPitchAnglesRevised.LostFocus

        ' The value is written whichever bevel is on show. Switching between pinion and gear
        ' leaves it unchanged.
        myAP.Sum_of_Pitch_Angles = sender.text
        ' Refreshing here lets the boxes of both bevels reflect the new shaft angle.
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtBevelSumOfPitchAnglesRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBevelSumOfPitchAnglesRevised.TextChanged

    End Sub

    ''' <summary>
    ''' This handler does nothing on Return; the box is handled only through its empty events here.
    ''' </summary>
    Private Sub txtBevelKFactorRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelKFactorRevised.KeyPress

    End Sub

    ''' <summary>
    ''' Leaving the K factor box writes nothing to any model.
    ''' </summary>
    Private Sub txtBevelKFactorRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelKFactorRevised.LostFocus

    End Sub

    Private Sub txtBevelKFactorRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBevelKFactorRevised.TextChanged

    End Sub

    ''' <summary>
    ''' The bevel on show: myBevelEdit01 for the pinion, else myBevelEdit02, as Crown_To_Back is
    ''' routed.
    ''' </summary>
    Private ReadOnly Property myBevelRevising As Bevel
        Get
            ' If() with three operands evaluates only the chosen branch. The property is re-read
            ' on every access, so changing blnBevelPinionActive between two reads switches the
            ' target object.
            Return If(blnBevelPinionActive, myBevelEdit01, myBevelEdit02)
        End Get
    End Property

    ''' <summary>
    ''' One handler serves six bevel boxes. Return forwards to the shared LostFocus handler, which
    ''' tells the boxes apart by comparing sender.
    ''' </summary>
    Private Sub txtBevelRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelBacklashRevised.KeyPress, txtBevelDiametralPitchRevised.KeyPress, txtBevelFaceWidthRevised.KeyPress, txtBevelModuleRevised.KeyPress, txtBevelPressureAngleRevised.KeyPress, txtBevelSpiralAngleRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            ' sender is passed on unchanged, so the LostFocus dispatch below sees the box where
            ' Return was pressed.
            Call txtBevelRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The text goes to the property of the box's name; the setter keeps its value when the text
    ''' is not a number. The revised boxes are then refreshed.
    ''' </summary>
    Private Sub txtBevelRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelBacklashRevised.LostFocus, txtBevelDiametralPitchRevised.LostFocus, txtBevelFaceWidthRevised.LostFocus, txtBevelModuleRevised.LostFocus, txtBevelPressureAngleRevised.LostFocus, txtBevelSpiralAngleRevised.LostFocus
        ' Is compares references, so each branch matches only the one control instance. A box not
        ' listed here writes nothing but still triggers the refresh below.
        If sender Is txtBevelBacklashRevised Then
            ' myBevelRevising is evaluated in each branch, so the value lands on the pinion or
            ' gear object that is active at that moment.
            myBevelRevising.Backlash = sender.text
        ElseIf sender Is txtBevelDiametralPitchRevised Then
            myBevelRevising.Diametral_Pitch = sender.text
        ElseIf sender Is txtBevelFaceWidthRevised Then
            myBevelRevising.Face_Width = sender.text
        ElseIf sender Is txtBevelModuleRevised Then
            ' The module box writes the property named Modular, and the diametral pitch box writes
            ' Diametral_Pitch. These are separate properties, and any coupling between them
            ' happens inside Bevel.
            myBevelRevising.Modular = sender.text
        ElseIf sender Is txtBevelPressureAngleRevised Then
            myBevelRevising.Pressure_Angle = sender.text
        ElseIf sender Is txtBevelSpiralAngleRevised Then
            myBevelRevising.Spiral_Angle = sender.text
        End If
        ' The refresh runs after every matched branch, and also when no branch matched.
        Call UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Typing alone changes no model, as in the other revised boxes.
    ''' </summary>
    Private Sub txtRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBevelDiametralPitchRevised.TextChanged, txtBevelFaceWidthRevised.TextChanged, txtBevelModuleRevised.TextChanged, txtBevelPressureAngleRevised.TextChanged, txtBevelSpiralAngleRevised.TextChanged, txtSplineEXTLengthRevised.TextChanged, txtSplineEXTModuleRevised.TextChanged, txtSplineEXTPressureAngleRevised.TextChanged, txtSplineINTBlankDiameterRevised.TextChanged, txtSplineINTDiametralPitchRevised.TextChanged, txtSplineINTLengthRevised.TextChanged, txtSplineINTModuleRevised.TextChanged, txtSplineINTPressureAngleRevised.TextChanged, txtSplineINTToothThicknessRevised.TextChanged

    End Sub

    ''' <summary>
    ''' The combo text is a member name of the property's enum. A combo emptied while its list is
    ''' reloaded has no selection and sets nothing.
    ''' </summary>
    Private Sub cboBevelRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBevelAGMAClassRevised.SelectedIndexChanged, cboBevelHandofSpiralRevised.SelectedIndexChanged, cboBevelManufacturingMethodRevised.SelectedIndexChanged, cboBevelTypeRevised.SelectedIndexChanged
        ' SelectedIndex is -1 while a list is being cleared or refilled. Exiting here keeps
        ' Enum.Parse from receiving text that is not a member name.
        If sender.SelectedIndex < 0 Then Exit Sub
        ' The three If tests pick out three combos by reference. The fourth handled combo,
        ' cboBevelTypeRevised, falls through to Else.
        If sender Is cboBevelAGMAClassRevised Then
            ' Enum.Parse matches member names case-sensitively and throws ArgumentException when
            ' the text is not a member name. The combo items must therefore be spelled exactly
            ' like the members of Bevel.AGMA.
            myBevelRevising.AGMA_Class = [Enum].Parse(GetType(Bevel.AGMA), sender.text)
        ElseIf sender Is cboBevelHandofSpiralRevised Then
            ' The hand-of-spiral combo writes the property named Spiral_Direction, parsed against
            ' Bevel.SpiralDirection.
            myBevelRevising.Spiral_Direction = [Enum].Parse(GetType(Bevel.SpiralDirection), sender.text)
        ElseIf sender Is cboBevelManufacturingMethodRevised Then
            ' The enum type is spelled ManuFacturingMethod with a capital F, and the parse must
            ' use that exact name.
            myBevelRevising.Manufacturing_Method = [Enum].Parse(GetType(Bevel.ManuFacturingMethod), sender.text)
        Else
            ' Only cboBevelTypeRevised reaches here, because the Handles clause lists four combos
            ' and the three others are matched above.
            myBevelRevising.Bevel_Type = [Enum].Parse(GetType(Bevel.BevelType), sender.text)
        End If
        ' The refresh runs only after a successful parse. A throw from Enum.Parse skips it.
        Call UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' "Me" is the bevel on show and "Mate" the other one of the pair.
    ''' </summary>
    Private Sub nudBevelTeethRevised_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudBevelTeethMeRevised.ValueChanged, nudBevelTeethMateRevised.ValueChanged
        ' Worked case: with the pinion active (flag True), setting the Mate spinner to 40 goes to
        ' the ElseIf branch and sets myBevelEdit02.intNumberOfTeeth to 40, while the Me spinner
        ' sets myBevelEdit01.
        If sender Is nudBevelTeethMeRevised Then
            ' sender.value is late-bound and NumericUpDown.Value is Decimal. It converts to the
            ' type of intNumberOfTeeth on assignment.
            myBevelRevising.intNumberOfTeeth = sender.value
        ElseIf blnBevelPinionActive Then
            myBevelEdit02.intNumberOfTeeth = sender.value
        Else
            myBevelEdit01.intNumberOfTeeth = sender.value
        End If
        ' ValueChanged also fires when code sets Value, so any refresh that writes these spinners
        ' runs this handler again.
        Call UpdateTextBoxesRevised()
    End Sub

#End Region

#Region " Spur Specific Update Boxes"

    ''' <summary>
    ''' The crowning combo writes mySpurRevising directly. No SelectedIndex guard or refresh call
    ''' happens in this handler.
    ''' </summary>
    Private Sub cboSpurCrowningTypeRevised_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSpurCrowningTypeRevised.SelectedIndexChanged
        Dim selectedCrowning As Spur.Crowning
        ' Enum.Parse needs the combo text to equal a Spur.Crowning member name exactly. Empty
        ' text, such as while the list is cleared, makes it throw ArgumentException.
        selectedCrowning = [Enum].Parse(GetType(Spur.Crowning), sender.text)
        ' The parsed value is held in a typed local before the assignment, so the late-bound
        ' Object result is converted to Spur.Crowning first.
        mySpurRevising.Crowning_Type = selectedCrowning
    End Sub

    ''' <summary>
    ''' Return commits the crowning drop through the LostFocus handler below.
    ''' </summary>
    Private Sub txtSpurCrowningDropRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurCrowningDropRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSpurCrowningDropRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Crowning_Drop is written to mySpurRevising and the panel is refreshed. The spur target is
    ''' not switched by blnBevelPinionActive.
    ''' </summary>
    Private Sub txtSpurCrowningDropRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurCrowningDropRevised.LostFocus

        ' The text is assigned as-is through late binding, and any numeric conversion happens in
        ' the Crowning_Drop property.
        mySpurRevising.Crowning_Drop = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSpurCrowningDropRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpurCrowningDropRevised.TextChanged

    End Sub

    Private Sub txtSpurBlankODRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurBlankODRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSpurBlankODRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The blank outside diameter is stored as Blank_OD_of_Internal_Gear on the spur being revised,
    ''' then the panel is redrawn.
    ''' </summary>
    Private Sub txtSpurBlankODRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurBlankODRevised.LostFocus

        mySpurRevising.Blank_OD_of_Internal_Gear = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSpurBlankODRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpurBlankODRevised.TextChanged

    End Sub

#End Region

#Region " Spline Specific Update Boxes "

    ''' <summary>
    ''' GroupBox.Enter fires when focus moves into a child of the group. Nothing is done here.
    ''' </summary>
    Private Sub GroupBox4_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox4.Enter

    End Sub

    ''' <summary>
    ''' Return commits through LostFocus. The spline boxes below all follow this pattern, each tied
    ''' to one fixed property.
    ''' </summary>
    Private Sub txtSplineINTSpaceWidthActualMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTSpaceWidthActualMinimumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineINTSpaceWidthActualMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Internal-spline boxes always write mySplineINT. No flag chooses the target the way
    ''' blnBevelPinionActive does for bevels.
    ''' </summary>
    Private Sub txtSplineINTSpaceWidthActualMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthActualMinimumRevised.LostFocus

        ' Each bound is written on its own. This handler does not compare it with
        ' Space_Width_Actual_Maximum.
        mySplineINT.Space_Width_Actual_Minimum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineINTSpaceWidthActualMinimumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthActualMinimumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTSpaceWidthActualMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTSpaceWidthActualMaximumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineINTSpaceWidthActualMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The maximum actual space width goes to mySplineINT, then the revised boxes are refreshed.
    ''' </summary>
    Private Sub txtSplineINTSpaceWidthActualMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthActualMaximumRevised.LostFocus

        mySplineINT.Space_Width_Actual_Maximum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineINTSpaceWidthActualMaximumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthActualMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTSpaceWidthEffectiveMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTSpaceWidthEffectiveMinimumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineINTSpaceWidthEffectiveMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The effective minimum space width is written separately from the actual limits above, to its
    ''' own property.
    ''' </summary>
    Private Sub txtSplineINTSpaceWidthEffectiveMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthEffectiveMinimumRevised.LostFocus

        mySplineINT.Space_Width_Effective_Minimum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineINTSpaceWidthEffectiveMinimumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthEffectiveMinimumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTSpaceWidthEffectiveMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTSpaceWidthEffectiveMaximumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineINTSpaceWidthEffectiveMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The effective maximum space width goes to mySplineINT.Space_Width_Effective_Maximum,
    ''' followed by a refresh.
    ''' </summary>
    Private Sub txtSplineINTSpaceWidthEffectiveMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthEffectiveMaximumRevised.LostFocus

        mySplineINT.Space_Width_Effective_Maximum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineINTSpaceWidthEffectiveMaximumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthEffectiveMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTDiameterMajorMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTDiameterMajorMaximumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineINTDiameterMajorMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The major diameter maximum of the internal spline is stored here. The external spline has
    ''' its own Diameter_Major_Maximum on mySplineEXT.
    ''' </summary>
    Private Sub txtSplineINTDiameterMajorMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMajorMaximumRevised.LostFocus

        mySplineINT.Diameter_Major_Maximum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineINTDiameterMajorMaximumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMajorMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTDiameterMajorMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTDiameterMajorMinimumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineINTDiameterMajorMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The internal major diameter minimum is written, then the panel is refreshed.
    ''' </summary>
    Private Sub txtSplineINTDiameterMajorMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMajorMinimumRevised.LostFocus

        mySplineINT.Diameter_Major_Minimum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineINTDiameterMajorMinimumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMajorMinimumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTDiameterMinorMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTDiameterMinorMaximumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineINTDiameterMinorMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The internal minor diameter maximum goes to mySplineINT.
    ''' </summary>
    Private Sub txtSplineINTDiameterMinorMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMinorMaximumRevised.LostFocus

        mySplineINT.Diameter_Minor_Maximum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineINTDiameterMinorMaximumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMinorMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTDiameterMinorMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTDiameterMinorMinimumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineINTDiameterMinorMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The internal minor diameter minimum goes to mySplineINT. It ends the internal-spline group.
    ''' </summary>
    Private Sub txtSplineINTDiameterMinorMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMinorMinimumRevised.LostFocus

        mySplineINT.Diameter_Minor_Minimum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineINTDiameterMinorMinimumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMinorMinimumRevised.TextChanged

    End Sub

    ''' <summary>
    ''' External-spline boxes start here. Return commits through the matching LostFocus handler, as
    ''' on the internal side.
    ''' </summary>
    Private Sub txtSplineEXTToothThicknessActualMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTToothThicknessActualMinimumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineEXTToothThicknessActualMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' External-spline boxes always write mySplineEXT, which is separate from mySplineINT.
    ''' Properties with the same name on the two objects do not affect each other here.
    ''' </summary>
    Private Sub txtSplineEXTToothThicknessActualMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessActualMinimumRevised.LostFocus

        ' The minimum actual tooth thickness is stored without checking the paired maximum.
        mySplineEXT.Tooth_Thickness_Actual_Minimum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineEXTToothThicknessActualMinimumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessActualMinimumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTToothThicknessActualMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTToothThicknessActualMaximumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineEXTToothThicknessActualMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The maximum actual tooth thickness goes to mySplineEXT, then the panel is refreshed.
    ''' </summary>
    Private Sub txtSplineEXTToothThicknessActualMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessActualMaximumRevised.LostFocus

        mySplineEXT.Tooth_Thickness_Actual_Maximum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineEXTToothThicknessActualMaximumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessActualMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTToothThicknessEffectiveMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTToothThicknessEffectiveMinimumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineEXTToothThicknessEffectiveMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The effective tooth thickness minimum has its own property, separate from the actual limits.
    ''' </summary>
    Private Sub txtSplineEXTToothThicknessEffectiveMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessEffectiveMinimumRevised.LostFocus

        mySplineEXT.Tooth_Thickness_Effective_Minimum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineEXTToothThicknessEffectiveMinimumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessEffectiveMinimumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTToothThicknessEffectiveMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTToothThicknessEffectiveMaximumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineEXTToothThicknessEffectiveMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The effective tooth thickness maximum goes to mySplineEXT.
    ''' </summary>
    Private Sub txtSplineEXTToothThicknessEffectiveMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessEffectiveMaximumRevised.LostFocus

        mySplineEXT.Tooth_Thickness_Effective_Maximum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineEXTToothThicknessEffectiveMaximumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessEffectiveMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTDiameterMajorMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTDiameterMajorMaximumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineEXTDiameterMajorMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The external major diameter maximum is written to mySplineEXT, not to the internal spline's
    ''' property of the same name.
    ''' </summary>
    Private Sub txtSplineEXTDiameterMajorMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMajorMaximumRevised.LostFocus

        mySplineEXT.Diameter_Major_Maximum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineEXTDiameterMajorMaximumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMajorMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTDiameterMajorMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTDiameterMajorMinimumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineEXTDiameterMajorMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The external major diameter minimum is written, then the panel is refreshed.
    ''' </summary>
    Private Sub txtSplineEXTDiameterMajorMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMajorMinimumRevised.LostFocus

        mySplineEXT.Diameter_Major_Minimum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineEXTDiameterMajorMinimumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMajorMinimumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTDiameterMinorMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTDiameterMinorMaximumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineEXTDiameterMinorMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The external minor diameter maximum goes to mySplineEXT.
    ''' </summary>
    Private Sub txtSplineEXTDiameterMinorMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMinorMaximumRevised.LostFocus

        mySplineEXT.Diameter_Minor_Maximum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineEXTDiameterMinorMaximumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMinorMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTDiameterMinorMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTDiameterMinorMinimumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSplineEXTDiameterMinorMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The external minor diameter minimum goes to mySplineEXT. It is the last spline box in this
    ''' group.
    ''' </summary>
    Private Sub txtSplineEXTDiameterMinorMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMinorMinimumRevised.LostFocus

        mySplineEXT.Diameter_Minor_Minimum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSplineEXTDiameterMinorMinimumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMinorMinimumRevised.TextChanged

    End Sub

#End Region

    ''' <summary>
    ''' Typing in the active-part box triggers no action.
    ''' </summary>
    Private Sub txtSpurActivePart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpurActivePart.TextChanged

    End Sub

    Private Sub txtToppingAdjustmentRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtToppingAdjustmentRevised.TextChanged

    End Sub

    ''' <summary>
    ''' The spur boxes from here on use the same Return-to-LostFocus commit and all write to
    ''' mySpurRevising.
    ''' </summary>
    Private Sub txtToppingAdjustmentRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToppingAdjustmentRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtToppingAdjustmentRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The topping adjustment is written to the spur being revised, and the refresh then shows any
    ''' values it changes.
    ''' </summary>
    Private Sub txtToppingAdjustmentRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToppingAdjustmentRevised.LostFocus

        ' The string is assigned through late binding, and the Topping_Adjustment property decides
        ' how it is converted.
        mySpurRevising.Topping_Adjustment = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtToothTipRadiusRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtToothTipRadiusRevised.TextChanged

    End Sub

    Private Sub txtToothTipRadiusRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToothTipRadiusRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtToothTipRadiusRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The tooth tip radius goes to mySpurRevising.Tooth_Tip_Radius.
    ''' </summary>
    Private Sub txtToothTipRadiusRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothTipRadiusRevised.LostFocus

        mySpurRevising.Tooth_Tip_Radius = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtHobProtuberanceRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHobProtuberanceRevised.TextChanged

    End Sub

    Private Sub txtHobProtuberanceRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHobProtuberanceRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtHobProtuberanceRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The hob protuberance goes to mySpurRevising.Hob_Protuberance, then the revised boxes are
    ''' refreshed.
    ''' </summary>
    Private Sub txtHobProtuberanceRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHobProtuberanceRevised.LostFocus

        mySpurRevising.Hob_Protuberance = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtPitchDiameterRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPitchDiameterRevised.TextChanged

    End Sub

    Private Sub txtPitchDiameterRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPitchDiameterRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtPitchDiameterRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The pitch diameter box writes the property named Diameter_Pitch, not Diametral_Pitch, which
    ''' is a bevel property.
    ''' </summary>
    Private Sub txtPitchDiameterRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPitchDiameterRevised.LostFocus

        ' Any recalculation of other spur sizes from the new pitch diameter happens in the spur
        ' object or in the refresh, not here.
        mySpurRevising.Diameter_Pitch = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtMajorDiameterRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMajorDiameterRevised.TextChanged

    End Sub

    Private Sub txtMajorDiameterRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMajorDiameterRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtMajorDiameterRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The major diameter goes to mySpurRevising.Diameter_Major.
    ''' </summary>
    Private Sub txtMajorDiameterRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMajorDiameterRevised.LostFocus

        mySpurRevising.Diameter_Major = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtMinorDiameterRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinorDiameterRevised.TextChanged

    End Sub

    Private Sub txtMinorDiameterRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMinorDiameterRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtMinorDiameterRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtMinorDiameterRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinorDiameterRevised.LostFocus

        ' The minor diameter goes to Diameter_Minor, then the panel is refreshed.
        mySpurRevising.Diameter_Minor = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtAddendumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddendumRevised.TextChanged

    End Sub

    Private Sub txtAddendumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAddendumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtAddendumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtAddendumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddendumRevised.LostFocus

        ' The addendum goes to mySpurRevising.Addendum.
        mySpurRevising.Addendum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtDedendumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDedendumRevised.TextChanged

    End Sub

    Private Sub txtDedendumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDedendumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtDedendumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtDedendumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDedendumRevised.LostFocus

        ' The dedendum goes to mySpurRevising.Dedendum.
        mySpurRevising.Dedendum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtFilletRadiusRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilletRadiusRevised.TextChanged

    End Sub

    Private Sub txtFilletRadiusRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFilletRadiusRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtFilletRadiusRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtFilletRadiusRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilletRadiusRevised.LostFocus

        ' The fillet radius goes to mySpurRevising.Fillet_Radius.
        mySpurRevising.Fillet_Radius = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtToothThicknessTransverseRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtToothThicknessTransverseRevised.TextChanged

    End Sub

    Private Sub txtToothThicknessTransverseRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToothThicknessTransverseRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtToothThicknessTransverseRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The transverse tooth thickness box writes the plain Tooth_Thickness property. The normal
    ''' value has its own box and property.
    ''' </summary>
    Private Sub txtToothThicknessTransverseRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothThicknessTransverseRevised.LostFocus

        ' Writing Tooth_Thickness leaves Tooth_Thickness_Normal untouched in this handler. Any
        ' link between them would be applied elsewhere.
        mySpurRevising.Tooth_Thickness = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtToothThicknessNormalRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtToothThicknessNormalRevised.TextChanged

    End Sub

    Private Sub txtToothThicknessNormalRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToothThicknessNormalRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtToothThicknessNormalRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The normal tooth thickness goes to Tooth_Thickness_Normal.
    ''' </summary>
    Private Sub txtToothThicknessNormalRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothThicknessNormalRevised.LostFocus

        ' The refresh after this write lets the transverse box show any value the spur object
        ' derives from the normal one.
        mySpurRevising.Tooth_Thickness_Normal = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtToothThicknessMinimumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtToothThicknessMinimumRevised.TextChanged

    End Sub

    Private Sub txtToothThicknessMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToothThicknessMinimumRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtToothThicknessMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The minimum tooth thickness goes to mySpurRevising.Tooth_Thickness_Minimum.
    ''' </summary>
    Private Sub txtToothThicknessMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothThicknessMinimumRevised.LostFocus

        mySpurRevising.Tooth_Thickness_Minimum = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSpaceWidthTransverseRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpaceWidthTransverseRevised.TextChanged

    End Sub

    Private Sub txtSpaceWidthTransverseRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpaceWidthTransverseRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSpaceWidthTransverseRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The transverse space width box writes the plain Space_Width property, mirroring the tooth
    ''' thickness pair.
    ''' </summary>
    Private Sub txtSpaceWidthTransverseRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpaceWidthTransverseRevised.LostFocus

        mySpurRevising.Space_Width = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    Private Sub txtSpaceWidthNormalRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpaceWidthNormalRevised.TextChanged

    End Sub

    Private Sub txtSpaceWidthNormalRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpaceWidthNormalRevised.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            Call txtSpaceWidthNormalRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpaceWidthNormalRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpaceWidthNormalRevised.LostFocus

        ' The normal space width is stored separately as Space_Width_Normal, then the panel is
        ' refreshed.
        mySpurRevising.Space_Width_Normal = sender.text
        Call UpdateTextBoxesRevised()

    End Sub

    ''' <summary>
    ''' Typing in the space width maximum box changes no model in this handler.
    ''' </summary>
    Private Sub txtSpaceWidthMaximumRevised_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpaceWidthMaximumRevised.TextChanged

    End Sub

End Class
