' Handles mouse-up on the form's custom controls. The shared button handler routes on UniqueName
' to CAD creation, spline gage creation, DXF export, spur balance auto-adjust or sizing reset.
' FormControls_MouseUp instead acts on whatever objActiveControl holds, chosen by its runtime
' type, using the mouse position kept in MSX and MSY. LabelKC_MouseUP lays the shared Text1 box
' over a label for in-place editing. Each CAD case disables its button and refreshes PIX before
' the CreateInCAD call, then re-enables the button after it.
Imports System.Reflection

Imports GearTrax.ButtonImgKC
Imports GearTrax.ComboBoxKC
Imports GearTrax.SliderKC

Partial Public Class Form1
    Inherits Form

    'Text strings

#Region "General Purpose"
    ''' <summary>
    ''' Routes on the clicked button's UniqueName; a name with no matching case does nothing here
    ''' but still reaches ResetValue at the end, while any Exit Sub below skips that reset.
    ''' </summary>
    Private Sub ButtonImgKC_MouseUp(ByVal myBTN As ButtonImgKC) 'Used for all buttons here
        Select Case myBTN.UniqueName

            Case Is = "btnSpurCreateInCAD"
                If objOptions.Tooth_Creation = Options.enmToothCreation.Legacy_Full_Involute Then
                    Dim response As DialogResult = MessageBox.Show("The root of the Full Involute option does not conform to any known standard. Click OK to continue.", "GearTrax", MessageBoxButtons.OKCancel)
                    ' The empty OK branch lets creation go on; Cancel, or closing the box, which
                    ' an OKCancel box reports as Cancel, leaves before the button is disabled.
                    If response = DialogResult.OK Then
                    Else
                        Exit Sub
                    End If
                End If
                ' Disabling the button and refreshing PIX before CreateInCAD gets the screen
                ' redrawn before the long call; the button is enabled again only when CreateInCAD
                ' returns normally.
                btnSpurCreateInCAD.Enabled = False
                PIX.Refresh()
                CreateInCAD(myBTN.UniqueName)
                btnSpurCreateInCAD.Enabled = True
            Case Is = "btnBevelCreateInCAD"

                'The following conditional statement resolves an issue when otherwise, when changing  the Mounting Distance, it would create an interference Code inside PC not resolvable because of the gear in
                'the same axial position as the pinion.  It is achieved by calculating each gear to create and then seeing if you are inside the allowable range

                If objBevel01.dblMountingDistance - objBevel01.dblHubProjectionSide(1) < objBevel01.dblPitchApexToCrown Or _
                    objBevel02.dblMountingDistance - objBevel02.dblHubProjectionSide(1) < objBevel02.dblPitchApexToCrown Then
                    ' Turns the combo text into the enum by swapping spaces for underscores, so
                    ' "Pinion only" parses as Pinion_only; text that names no member makes
                    ' Enum.Parse throw ArgumentException.
                    Select Case CType([Enum].Parse(GetType(BevelCreateInCAD), Replace$(cboBevelCreate.Text, " ", "_")), BevelCreateInCAD)
                        Case BevelCreateInCAD.Both_models_only, BevelCreateInCAD.Both_models_and_assembly

                            ' For both models the block applies only while the pitch angles sum to
                            ' 90 or less: a sum of 90 stops here, a sum of 100 goes on to creation
                            ' despite the failed clearance.
                            If objAPBevel02.dblSumofPitchAngles <= 90 Then
                                MessageBox.Show("The hub projection or mounting distance is invalid for one of the gears.", "GearTrax", MessageBoxButtons.OK)
                                Exit Sub
                            End If
                        Case BevelCreateInCAD.Pinion_only
                            ' Each gear is tested again on its own because the outer Or may have
                            ' been tripped by the other gear; if only the gear fails, Pinion_only
                            ' still creates.
                            If objBevel01.dblMountingDistance - objBevel01.dblHubProjectionSide(1) < objBevel01.dblPitchApexToCrown Then
                                MessageBox.Show("The hub projection or mounting distance is invalid for the pinion.", "GearTrax", MessageBoxButtons.OK)
                                Exit Sub
                            End If
                        Case BevelCreateInCAD.Gear_only
                            If objBevel02.dblMountingDistance - objBevel02.dblHubProjectionSide(1) < objBevel02.dblPitchApexToCrown Then
                                MessageBox.Show("The hub projection or mounting distance is invalid for the gear.", "GearTrax", MessageBoxButtons.OK)
                                Exit Sub
                            End If
                        ' Any other selection goes on to creation with no message.
                        Case Else
                            Exit Select
                    End Select
                End If
                btnBevelCreateInCAD.Enabled = False
                PIX.Refresh()
                CreateInCAD(myBTN.UniqueName)
                btnBevelCreateInCAD.Enabled = True
            Case Is = "btnSprocketCreateInCAD"
                btnSprocketCreateInCAD.Enabled = False
                PIX.Refresh()
                CreateInCAD(myBTN.UniqueName)
                btnSprocketCreateInCAD.Enabled = True
            Case Is = "btnGearBeltCreateInCAD"
                btnGearBeltCreateInCAD.Enabled = False
                PIX.Refresh()
                CreateInCAD(myBTN.UniqueName)
                btnGearBeltCreateInCAD.Enabled = True
            Case Is = "btnBeltPulleyCreateInCAD"
                btnBeltPulleyCreateInCAD.Enabled = False
                PIX.Refresh()
                CreateInCAD(myBTN.UniqueName)
                btnBeltPulleyCreateInCAD.Enabled = True
            Case Is = "btnWormGearSetCreateInCAD"
                btnWormGearSetCreateInCAD.Enabled = False
                PIX.Refresh()
                CreateInCAD(myBTN.UniqueName)
                btnWormGearSetCreateInCAD.Enabled = True
            Case Is = "btnSplineCreateInCAD"
                ' The gage settings are saved and both forced to NotCreatingGoNoGo, so CreateInCAD
                ' runs with no gage selected; the saved values are put back once it returns.
                Dim enmGagesINT As SplineInternal.CADCreatingGoNoGo = objSplineINT.Spline_Gages_INT
                Dim enmGagesEXT As SplineExternal.CADCreatingGoNoGo = objSplineEXT.Spline_Gages_EXT
                objSplineINT.Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.NotCreatingGoNoGo
                objSplineEXT.Spline_Gages_EXT = SplineExternal.CADCreatingGoNoGo.NotCreatingGoNoGo
                btnSplineCreateInCAD.Enabled = False
                PIX.Refresh()
                CreateInCAD(myBTN.UniqueName)
                btnSplineCreateInCAD.Enabled = True
                objSplineINT.Spline_Gages_INT = enmGagesINT
                objSplineEXT.Spline_Gages_EXT = enmGagesEXT
            Case Is = "btnCycloidalCreateInCAD"
                btnCycloidalCreateInCAD.Enabled = False
                PIX.Refresh()
                CreateInCAD(myBTN.UniqueName)
                btnCycloidalCreateInCAD.Enabled = True
            Case Is = "btnEllipticalCreateInCAD"
                btnEllipticalCreateInCAD.Enabled = False
                PIX.Refresh()
                CreateInCAD(myBTN.UniqueName)
                btnEllipticalCreateInCAD.Enabled = True
            Case Is = "btnSplineCreateGoNotGoINT"
                ' Gage creation needs PROMode; without it the message is shown and nothing else
                ' changes.
                If PROMode = False Then
                    MessageBox.Show(Form1.strPROFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                ' Only ANSI (B92.1 or B92.2M) internal splines may produce gages.
                If objSplineINT.Standard <> SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 And objSplineINT.Standard <> SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                    MessageBox.Show("For ANSI splines only.", "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                btnSplineCreateGoNotGoINT.Enabled = False
                PIX.Refresh()
                Dim strGages As String = cboGagesINT.Text
                ' Matches the combo text against enum member names through ToString, so the items
                ' must spell the names exactly, underscores included; anything else, an empty
                ' selection among them, only shows the prompt.
                Select Case strGages
                    Case Is = SplineInternal.CADCreatingGoNoGo.NotGo_Sector_Plug_Gage.ToString

                        objSplineINT.Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.NotGo_Sector_Plug_Gage
                        ' Sets the chosen gage type before CreatePartInCad; a False return clears
                        ' frmGearTrax.blnCreatingModel.
                        If Not CreatePartInCad(objSplineINT, objAPSplineINT, objSplineINT.Name_Component, 0) Then
                            frmGearTrax.blnCreatingModel = False
                        End If
                    Case Is = SplineInternal.CADCreatingGoNoGo.NotGo_Composite_Plug_Gage.ToString

                        objSplineINT.Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.NotGo_Composite_Plug_Gage
                        If Not CreatePartInCad(objSplineINT, objAPSplineINT, objSplineINT.Name_Component, 0) Then
                            frmGearTrax.blnCreatingModel = False
                        End If
                    Case Is = SplineInternal.CADCreatingGoNoGo.Go_Composite_Plug_Gage.ToString

                        objSplineINT.Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.Go_Composite_Plug_Gage
                        If Not CreatePartInCad(objSplineINT, objAPSplineINT, objSplineINT.Name_Component, 0) Then
                            frmGearTrax.blnCreatingModel = False
                        End If
                    Case Else
                        MessageBox.Show("Please select a " & "Type of Gage.", "GearTrax", MessageBoxButtons.OK)
                End Select
                ' Reset after every outcome, so a later plain CAD creation never carries the last
                ' gage choice.
                objSplineINT.Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.NotCreatingGoNoGo
                btnSplineCreateGoNotGoINT.Enabled = True

            ' Mirrors the internal case for external splines, with the same PRO and ANSI checks,
            ' using ring gages and the objSplineEXT objects.
            Case Is = "btnSplineCreateGoNotGoEXT"
                If PROMode = False Then
                    MessageBox.Show(Form1.strPROFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If objSplineEXT.Standard <> SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 And objSplineEXT.Standard <> SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                    MessageBox.Show("For ANSI splines only.", "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                btnSplineCreateGoNotGoEXT.Enabled = False
                PIX.Refresh()
                Dim strGages As String = cboGagesEXT.Text
                Select Case strGages
                    Case Is = SplineExternal.CADCreatingGoNoGo.Go_Composite_Ring_Gage.ToString

                        objSplineEXT.Spline_Gages_EXT = SplineExternal.CADCreatingGoNoGo.Go_Composite_Ring_Gage
                        If Not CreatePartInCad(objSplineEXT, objAPSplineEXT, objSplineEXT.Name_Component, 0) Then
                            frmGearTrax.blnCreatingModel = False
                        End If
                    Case Is = SplineExternal.CADCreatingGoNoGo.NotGo_Composite_Ring_Gage.ToString

                        objSplineEXT.Spline_Gages_EXT = SplineExternal.CADCreatingGoNoGo.NotGo_Composite_Ring_Gage
                        If Not CreatePartInCad(objSplineEXT, objAPSplineEXT, objSplineEXT.Name_Component, 0) Then
                            frmGearTrax.blnCreatingModel = False
                        End If
                    Case Is = SplineExternal.CADCreatingGoNoGo.NotGo_Sector_Ring_Gage.ToString

                        objSplineEXT.Spline_Gages_EXT = SplineExternal.CADCreatingGoNoGo.NotGo_Sector_Ring_Gage
                        If Not CreatePartInCad(objSplineEXT, objAPSplineEXT, objSplineEXT.Name_Component, 0) Then
                            frmGearTrax.blnCreatingModel = False
                        End If
                    Case Else
                        MessageBox.Show("Please select a " & "Type of Gage.", "GearTrax", MessageBoxButtons.OK)
                End Select
                objSplineEXT.Spline_Gages_EXT = SplineExternal.CADCreatingGoNoGo.NotCreatingGoNoGo
                btnSplineCreateGoNotGoEXT.Enabled = True
            ' The DXF cases gate on the button's own IsPROFeature rather than PROMode; all of them
            ' call the same subCreateDXF with no argument, so which component is exported is not
            ' chosen here.
            Case Is = "btnSpurCreateDXF"
                If btnSpurCreateDXF.IsPROFeature Then
                    frmGearTrax.subCreateDXF()
                Else
                    MessageBox.Show("This is a PRO Version feature only.", "GearTrax", MessageBoxButtons.OK)
                End If
            Case Is = "btnBevelCreateDXF"
                If btnBevelCreateDXF.IsPROFeature Then
                    frmGearTrax.subCreateDXF()
                Else
                    MessageBox.Show("This is a PRO Version feature only.", "GearTrax", MessageBoxButtons.OK)
                End If

            Case Is = "btnSprocketCreateDXF"
                If btnSprocketCreateDXF.IsPROFeature Then
                    frmGearTrax.subCreateDXF()
                Else
                    MessageBox.Show("This is a PRO Version feature only.", "GearTrax", MessageBoxButtons.OK)
                End If
            Case Is = "btnGearBeltCreateDXF"
                If btnGearBeltCreateDXF.IsPROFeature Then
                    frmGearTrax.subCreateDXF()
                Else
                    MessageBox.Show("This is a PRO Version feature only.", "GearTrax", MessageBoxButtons.OK)
                End If
            Case Is = "btnSplineCreateDXF"
                If btnSplineCreateDXF.IsPROFeature Then
                    frmGearTrax.subCreateDXF()
                Else
                    MessageBox.Show("This is a PRO Version feature only.", "GearTrax", MessageBoxButtons.OK)
                End If
            Case Is = "btnEllipticalCreateDXF"
                If btnEllipticalCreateDXF.IsPROFeature Then
                    frmGearTrax.subCreateDXF()
                Else
                    MessageBox.Show("This is a PRO Version feature only.", "GearTrax", MessageBoxButtons.OK)
                End If
            Case Is = "btnCycloidalCreateDXF"
                If btnCycloidalCreateDXF.IsPROFeature Then
                    frmGearTrax.subCreateDXF()
                Else
                    MessageBox.Show("This is a PRO Version feature only.", "GearTrax", MessageBoxButtons.OK)
                End If
            Case Is = "btnBeltPulleyCreateDXF"
                If btnBeltPulleyCreateDXF.IsPROFeature Then
                    frmGearTrax.subCreateDXF()
                Else
                    MessageBox.Show("This is a PRO Version feature only.", "GearTrax", MessageBoxButtons.OK)
                End If
            Case Is = "btnWormCreateDXF"
                If btnWormCreateDXF.IsPROFeature Then
                    frmGearTrax.subCreateDXF()
                Else
                    MessageBox.Show("This is a PRO Version feature only.", "GearTrax", MessageBoxButtons.OK)
                End If

            ' Splits the pair's total addendum modification coefficient between the two gears by
            ' the chosen balance rule, keeping the total unchanged.
            Case Is = "btnAutoAdjust"
                Dim dblSum As Double
                Dim dblAddModCoefGear As Double
                Dim dblTeethRatio As Double
                Dim dblAddModCoefPinion As Double
                ' Example: 20 and 40 teeth with a total of 0.3 gives a ratio of 2;
                ' General_applications yields (1 - 0.5) / 3 + 0.3 / 3 = 0.2667 for the first value
                ' and 0.0333 for the remainder.
                dblSum = objSpurGear2.dblAddModCoef + objSpurGear1.dblAddModCoef
                dblTeethRatio = objSpurGear2.intNumberOfTeeth / objSpurGear1.intNumberOfTeeth
                ' If SpurBalance matches none of the three rules, dblAddModCoefGear stays 0 and
                ' the remainder takes the whole sum.
                Select Case objAPSpurGear2.SpurBalance
                    Case AssyPosition.Balance.General_applications
                        dblAddModCoefGear = (1 - 1 / dblTeethRatio) * (1 / 3) + dblSum / (1 + dblTeethRatio)
                    Case AssyPosition.Balance.Approx_equal_of_bending_strength_factors
                        dblAddModCoefGear = (1 - 1 / dblTeethRatio) * (1 / 2) + dblSum / (1 + dblTeethRatio)
                    Case AssyPosition.Balance.Approx_equal_of_ratios_of_sliding_or_slide_roll
                        Dim dblBaseCircleRadius As Double
                        ' A Double used as a condition is True when nonzero, so a zero helix angle
                        ' takes the fixed 1/100 argument; otherwise the angle is converted from
                        ' degrees to radians.
                        If objSpurGear1.dblHelicalAngle Then
                            dblBaseCircleRadius = objSpurGear1.intNumberOfTeeth * (Secant(objSpurGear1.dblHelicalAngle * (Math.PI / 180))) ^ 3
                        Else
                            dblBaseCircleRadius = objSpurGear1.intNumberOfTeeth * Secant(1 / 100) ^ 3
                        End If
                        ' The sliding rule scales the ratio term by 2 over the square root of that
                        ' value: a value of 25 gives a factor of 0.4.
                        dblAddModCoefGear = (1 - 1 / dblTeethRatio) * (2 / Math.Sqrt(dblBaseCircleRadius)) + dblSum / (1 + dblTeethRatio)
                End Select
                dblAddModCoefPinion = dblSum - dblAddModCoefGear
                ' The value computed as dblAddModCoefGear is stored on objSpurGear1 and the
                ' remainder on objSpurGear2.
                objSpurGear1.dblAddModCoef = dblAddModCoefGear
                objSpurGear2.dblAddModCoef = dblAddModCoefPinion

                'Adjust the slider for the displayed condition
                Dim intAdjustedValue As Short
                ' Maps the split onto the slider: a first value of 0.2667 and a total of 0.3 give
                ' 50 - 13.33 + 15 = 51.67, which the Short conversion rounds to 52; a result
                ' outside the Short range throws OverflowException.
                intAdjustedValue = 50 - (Math.Abs(dblAddModCoefGear) * 50) + (dblSum * 50)
                slrSpurBalance.Value = intAdjustedValue

                ' Redraws the graphics screen so the new coefficients show.
                frmGearTrax.picScreen.Refresh()

            Case Is = "btnSpurSizingRefresh"
                ResetSizingValues()

        End Select
        ' Runs after every case that did not leave early, unknown button names included.
        ResetValue(colControlsSpur)
    End Sub


    ''' <summary>
    ''' The slider moves only when e.X - Left + 32 is positive: e.X of 10 with Left 50 gives -8, so
    ''' nothing moves. The new position comes from MSX, not from e.X.
    ''' </summary>
    Private Sub SliderKC_MouseUp(ByVal mySlider As SliderKC, e As System.Windows.Forms.MouseEventArgs) 'Used for all sliders here
        With mySlider
            Dim intWidth As Short = e.X - .Left + 32
            If intWidth > 0 Then .PositionSliderByMouseX(MSX)
        End With
    End Sub
    ''' <summary>
    ''' Runs the type dispatch once for each public property of FormControls, though the loop
    ''' variable is never read; each pass tests objActiveControl again until an Exit For or Exit
    ''' Sub. Select Case True takes the first TypeOf that holds. A Nothing control matches none, and
    ''' the TextBoxKC and CheckBoxKC cases do nothing.
    ''' </summary>
    Private Sub FormControls_MouseUp()

        Dim TypeActive As PropertyInfo() = GetType(FormControls).GetProperties
        For Each propertyInfo As PropertyInfo In TypeActive
            Select Case True
                Case TypeOf objActiveControl Is TextBoxKC

                Case TypeOf objActiveControl Is ToolBarsKC
                    Dim myTBK As ToolBarsKC = DirectCast(objActiveControl, ToolBarsKC)

                    With myTBK
                        'Sets a new action button
                        If MSX > .Left And MSX < .Left + .Width Then
                            ' Strict comparisons leave the bar's edge pixels out, and no button
                            ' changes while Resizing is set.
                            If MSY > .Top And MSY < .Top + .Height And Resizing = False Then
                                ' Example: Left 0 and Spacing 20 with MSX 150 gives 7.5 - 0.5 = 7,
                                ' then 8 after the shift, which becomes the active button; MSX 175
                                ' gives 8.25, rounded to 8, then 9, which is excluded and resets
                                ' ActiveButton to 0.
                                Dim intActive As Short = (MSX - .Left) / .Spacing - 0.5 'The number of buttons widths from the left edge of the bar
                                intActive += 1 'Allows the strip to begin at 1 again - it has been shifted to the first cascadible cbo , cbo(1) is the gear assembly control which does nothing
                                ' Only slots 7 through 14 other than 9 become the active button;
                                ' any other slot sets 0.
                                If intActive <> 9 And intActive > 6 And intActive < 15 Then 'Newly acquired button - not for the expandor contractor button
                                    .ActiveButton = intActive
                                Else : .ActiveButton = 0 'There is no button of this color being immediately chosen - reset the assembly color.
                                End If
                            End If
                        End If
                    End With

                Case TypeOf objActiveControl Is CheckBoxKC


                Case TypeOf objActiveControl Is ButtonImgKC
                    Dim myButtonImgKC As ButtonImgKC = DirectCast(objActiveControl, ButtonImgKC)

                    'Menu button
                    If myButtonImgKC.Text = "Menu" Then
                        MenuStrip1.Visible = True
                    End If

                Case TypeOf objActiveControl Is ComboBoxKC

                    Dim myComboBoxKC As ComboBoxKC = DirectCast(objActiveControl, ComboBoxKC)

                    'Menu button
                    If myComboBoxKC.PropertyName = "Menu" Then
                        MenuStrip1.Visible = True
                        MenuStrip1.BackColor = objOptions.Style.Color_Mouse_Over

                    Else
                        'drop down List on clicked
                        With List1
                            .Items.Clear()
                            ' Reads the combo's items at indexes 1 through Count.
                            For n As Short = 1 To myComboBoxKC.Items.Count
                                .Items.Add(myComboBoxKC.Items(n).ToString)
                            Next
                            .Left = myComboBoxKC.Left
                            .Top = myComboBoxKC.Top + myComboBoxKC.Height
                            ' The list is sized for its items plus one spare row, capped at the
                            ' room left below the combo: ItemHeight 15 with 5 items wants 90, but
                            ' 60 pixels of room gives a height of 60.
                            Dim intRoom As Short = Height - .Top
                            Dim intHeight As Short = .ItemHeight * (.Items.Count + 1)
                            If intRoom > intHeight Then
                                .Height = intHeight
                            Else
                                .Height = intRoom
                            End If
                            .Width = myComboBoxKC.Width

                            .Visible = True
                            ' The drop-down font is two points smaller than the combo's FontSize.
                            .Font = New Font(.Font.FontFamily, myComboBoxKC.FontSize - 2, .Font.Style)
                            Dim index As Integer = List1.FindString(myComboBoxKC.Text)
                        End With
                        ' Leaving here skips the remaining loop passes and the final PIX refresh.
                        Exit Sub
                    End If

                Case TypeOf objActiveControl Is ExitButton
                    ' Sets blnStop on the graphics form, then closes it before this form.
                    frmGearTrax.blnStop = True
                    frmGearTrax.Close()
                    Me.Close()
                Case TypeOf objActiveControl Is MaxButton
                    ' Toggles between maximized and normal.
                    If WindowState = FormWindowState.Maximized Then
                        WindowState = FormWindowState.Normal
                    Else
                        WindowState = FormWindowState.Maximized
                    End If
                    Exit For
                Case TypeOf objActiveControl Is MinButton
                    ' The location is kept before minimizing, and the graphics form is hidden
                    ' along with this one.
                    myLocationAtMinimize = Location
                    frmGearTrax.Visible = False
                    WindowState = FormWindowState.Minimized
                    Exit For

                Case TypeOf objActiveControl Is OptionsButton

                    ' Tab 9 is treated as the options screen: pressing again returns to the
                    ' remembered tab and switches the component screen; otherwise the current tab
                    ' is remembered and the options controls become colActive.
                    Retract()
                    If tabGearTraxSelectedIndex = 9 Then
                        tabGearTraxSelectedIndex = tabGearTraxLastSelectedIndex
                        SwitchComponentScreen(tabGearTraxSelectedIndex)
                    Else
                        tabGearTraxLastSelectedIndex = tabGearTraxSelectedIndex
                        SetGradientSlider()
                        colActive = colControlsOptions

                        tabGearTraxSelectedIndex = 9
                    End If
                    ' Parsing the index as a numeric string gives the enum member with that value,
                    ' so the combo shows that member's name; a value with no member shows as
                    ' digits.
                    cboGearTraxTabs.Text = CType([Enum].Parse(GetType(FormControls.enmGearTraxTabs), CStr(CInt(tabGearTraxSelectedIndex))), FormControls.enmGearTraxTabs).ToString
                    Exit For
                Case TypeOf objActiveControl Is UndoButton

                    Undo()
                    ' Clearing objActiveControl stops later loop passes from calling Undo again,
                    ' since Nothing matches no case.
                    objActiveControl = Nothing
                    frmGearTrax.picScreen.Refresh()

                Case TypeOf objActiveControl Is RedoButton

                    Redo()
                    ' As with Undo, clearing the control keeps Redo to one call per mouse-up.
                    objActiveControl = Nothing
                    frmGearTrax.picScreen.Refresh()

                Case TypeOf objActiveControl Is SideRetactor
                    Retract()
                    Exit For

                Case TypeOf objActiveControl Is TetherButtonKC
                    ' The checkbox and objOptions.Tether_Graphics_Form are flipped together before
                    ' Tether, and SaveOptionsGTX persists the change either way.
                    If chkTetherGraphicsForm.Checked = True Then
                        chkTetherGraphicsForm.Checked = False
                        objOptions.Tether_Graphics_Form = False

                        Tether(False)
                        frmGearTrax.Top = frmGearTrax.Top + 20 'Fix Frustrating bug
                    Else
                        chkTetherGraphicsForm.Checked = True
                        objOptions.Tether_Graphics_Form = True

                        Tether(True)
                    End If
                    SaveOptionsGTX()
                    Exit For

                Case TypeOf objActiveControl Is NotesButtonKC
                    ' Text1 becomes a 400 by 200 multiline box centered under btnNotesButton, two
                    ' button heights below its top: a button Left of 600 puts Text1.Left at 400.
                    With btnNotesButton
                        Text1.Width = 400
                        Text1.Height = 200
                        Text1.Left = .Left - Text1.Width / 2
                        Text1.Top = .Top + .Height * 2


                        ' Reads strNotes late-bound through Object, so the active component must
                        ' have that member at run time or the call throws MissingMemberException.
                        Text1.Text = CType(objActiveComponent, Object).strNotes
                        Text1.ReadOnly = False

                        Text1.Visible = True
                        Text1.Enabled = True
                        Text1.TextAlign = HorizontalAlignment.Left
                        Text1.Multiline = True

                        Text1.BorderStyle = BorderStyle.FixedSingle
                    End With
                    Exit For

            End Select

        Next

        ' Reached after the loop ends or exits through Exit For; only the combo drop-down path
        ' skips it.
        PIX.Refresh()
    End Sub
    ''' <summary>
    ''' Lays Text1 over the label as a yellow single-line editor 200 wide and as tall as the label,
    ''' then gives it focus. Left-aligned labels keep their Left. Centered and any other alignment
    ''' move it left by 1.5 label widths (Left 300 with width 40 gives 240), and only the centered
    ''' case centers the text.
    ''' </summary>
    Private Sub LabelKC_MouseUP(ByVal myLB As LabelKC)

        With myLB
            If myLB.Text_Alignment = TextAlignment.Left Then
                Text1.Left = .Left
                Text1.TextAlign = HorizontalAlignment.Left
            ElseIf myLB.Text_Alignment = TextAlignment.Center Then
                Text1.Left = .Left - .Width * 1.5
                Text1.TextAlign = HorizontalAlignment.Center
            Else
                Text1.Left = .Left - .Width * 1.5
                Text1.TextAlign = HorizontalAlignment.Left
            End If
            Text1.Top = .Top
            Text1.Text = .Text
            Text1.Width = 200
            Text1.Height = .Height
            Text1.ReadOnly = False
            Text1.BackColor = Color.Yellow

            Text1.Visible = True
            Text1.Enabled = True
            Text1.Focus()

            Text1.BorderStyle = BorderStyle.None
            Text1.Multiline = False
        End With

    End Sub

#End Region

End Class
