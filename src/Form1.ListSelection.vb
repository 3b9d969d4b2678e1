Partial Public Class Form1
    Inherits Form

#Region "Methods"
    ''' <summary>
    ''' Handles a pick in the shared drop-down List1 and writes it to whatever the active combo
    ''' edits. After the recalculation and the visibility test, it hides the grid and then
    ''' dispatches twice: first on the type of objActiveControl, then on the type of the combo's
    ''' first part. Within a part type, reflection finds the property named by PropertyName and
    ''' records an undo step. The list text is then parsed to that property's enum and written to
    ''' the first part, and often to the rest, before the screen is refreshed. Most cases end with
    ''' their own Exit Sub, and anything unhandled reaches the shared tail.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles List1.SelectedIndexChanged

        ' Shared loop counter for the copy loops below. As an Int16 it holds at most 32767.
        Dim i As Int16

        ' Recalculation runs before the visibility test, so every selection change refreshes the
        ' model, even one that is then ignored.
        Call RecalculateALL()
        ' sender is late-bound here: it is List1, and Visible, Text and text are resolved at run
        ' time. A change raised while the list is hidden stops here, after the recalculation, and
        ' leaves the grid and the active control untouched.
        If sender.visible = False Then Exit Sub

        ' The data grid is hidden and disabled before any value is applied, so it cannot show or
        ' take input while the model is being changed.
        blnKeep_grdDataAlive = False
        ' None of the paths below shows or enables grdData again. So after any selection made
        ' while the list is visible, even one refused with the PRO notice, the grid stays hidden
        ' and disabled until other code restores it.
        grdData.Visible = False
        grdData.Enabled = False


        ' List1 is a shared drop-down. objActiveControl decides which field receives the picked
        ' text, and only ComboBoxKC controls are handled. Any other active control falls through
        ' to the final reset.
        If TypeOf (objActiveControl) Is ComboBoxKC Then

            ' objCbo is the same object as objActiveControl, held in a ComboBoxKC variable so that
            ' its members bind early. Every branch test below reads Components(1), so the combo
            ' must list at least one part before a selection reaches this point.
            Dim objCbo As ComboBoxKC
            objCbo = objActiveControl
            ' PRO-only fields stop before anything changes. The early exit also skips hiding List1
            ' and the final ResetValues, so the list stays open on the old value.
            If objCbo.IsPROFeature And DefaultGTX.PROMode = False Then
                ' MessageBox.Show blocks until the user closes the notice, and only then does the
                ' method exit. The same text, caption and single OK button are used at every PRO
                ' refusal in this method.
                MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)

                ' This exit comes before any undo step or property write, so a refused PRO field
                ' leaves both the parts and the undo lists as they were. The grid stays hidden and
                ' disabled, because that happened before this test.
                Exit Sub
            End If
            ' The type of the first component picks the branch. In the typed branches, items 2
            ' onward are assigned to a variable of that same type, so a part of another type
            ' raises an invalid cast. The spline branches are the exception.
            If TypeOf (objCbo.Components(1)) Is FormControls Then
                ' Switching the main tab drops any expanded panel and shrinks the form back to its
                ' retracted width before the new screen is built.
                If objCbo.PropertyName = "cboGearTraxTabs" Then

                    ' These resets run on every pick in the tab combo, including a pick of the tab
                    ' already shown. So the expanded panel is always cleared and IsExpanded is
                    ' False before the Select below chooses a screen.
                    frmSizingIsHandleCreated = False
                    ' Clear empties the existing collection object in place. The spur
                    ' Gear_Standard case, by contrast, gives colExpandedCollection a new copy
                    ' instead of clearing the current one.
                    colExpandedCollection.Clear()
                    IsExpanded = False

                    ' The retracted width is applied before SwitchComponentScreen or Retract runs,
                    ' so the chosen screen is built in a form that is already at its narrow width.
                    Me.Width = intFormWidthRetracted

                    ' The combo takes the picked text first, because the Select below compares
                    ' that text with the enum member names. List entries must match those names
                    ' exactly, or no screen is switched.
                    objCbo.Text = sender.text
                    ' Text that matches none of the cases switches no screen. If FormControls has
                    ' a GearTraxTabs property, the Enum.Parse in the loop below then raises for
                    ' the same text, so such an entry never reaches ResetValuesAll.
                    Select Case objCbo.Text

                        ' Enum.ToString returns the member name with its underscores, for example
                        ' Spur_Helical. Each tab entry in List1 must therefore carry the
                        ' underscores exactly as the member is spelled.
                        Case FormControls.enmGearTraxTabs.Spur_Helical.ToString
                            Call SwitchComponentScreen(ComponentType.Spur)

                        Case FormControls.enmGearTraxTabs.Bevel_Gears.ToString
                            Call SwitchComponentScreen(ComponentType.Bevel)

                        Case FormControls.enmGearTraxTabs.Sprockets.ToString
                            Call SwitchComponentScreen(ComponentType.Sprocket)

                        Case FormControls.enmGearTraxTabs.Synchronous_Belt_Pulleys.ToString
                            Call SwitchComponentScreen(ComponentType.GearBelt)

                        Case FormControls.enmGearTraxTabs.Belt_Pulleys.ToString
                            Call SwitchComponentScreen(ComponentType.BeltPulley)

                        Case FormControls.enmGearTraxTabs.Worm_Gears.ToString
                            Call SwitchComponentScreen(ComponentType.WormGearSet)

                        Case FormControls.enmGearTraxTabs.Splines.ToString
                            ' The Splines tab opens the external spline screen. SplineExternal is
                            ' the only spline type passed to SwitchComponentScreen from this
                            ' Select.
                            Call SwitchComponentScreen(ComponentType.SplineExternal)

                        Case FormControls.enmGearTraxTabs.Cycloidal.ToString
                            Call SwitchComponentScreen(ComponentType.CycloidalSet)

                        Case FormControls.enmGearTraxTabs.Elliptical.ToString
                            Call SwitchComponentScreen(ComponentType.Elliptical)

                        Case FormControls.enmGearTraxTabs.General_Options.ToString
                            ' General_Options is the one case that calls Retract instead of
                            ' SwitchComponentScreen. It is also the only case in this Select that
                            ' sets the tab index itself.
                            Retract()

                            ' Remembers the last component tab, but never overwrites it with
                            ' General_Options. Choosing the options tab twice therefore still
                            ' leaves the component tab to return to.
                            If DefaultGTX.tabGearTraxSelectedIndex <> FormControls.enmGearTraxTabs.General_Options Then
                                ' Example: going from Bevel_Gears to General_Options, the last
                                ' index becomes Bevel_Gears. A second General_Options pick finds
                                ' the current index already at General_Options, skips this line
                                ' and keeps Bevel_Gears as the tab to return to.
                                DefaultGTX.tabGearTraxLastSelectedIndex = DefaultGTX.tabGearTraxSelectedIndex
                            End If

                            ' Later calls to ResetValues(colActive) now refresh the options
                            ' controls instead of a component screen.
                            colActive = colControlsOptions

                            ' The Spur_Helical test after the loop reads this index. For a
                            ' component tab this method does not set the index, so that test sees
                            ' whatever value it holds once SwitchComponentScreen has returned.
                            DefaultGTX.tabGearTraxSelectedIndex = FormControls.enmGearTraxTabs.General_Options

                    End Select

                    ' objControls is the FormControls object that the tab combo edits. Storing the
                    ' parsed tab on it keeps that object's setting in step with the text the combo
                    ' shows.
                    Dim objControls As FormControls

                    objControls = objCbo.Components(1)


                    ' The loop maps the combo's PropertyName to a FormControls property through
                    ' the cbo prefix. For example, the combo cboGearTraxTabs matches the property
                    ' GearTraxTabs. Any property whose prefixed name differs is passed over.
                    For Each pi As System.Reflection.PropertyInfo In GetType(FormControls).GetProperties()

                        ' The match is case-sensitive string equality. Renaming either the combo's
                        ' PropertyName or the property breaks the link, and the tab value is then
                        ' no longer stored on objControls.
                        If "cbo" & pi.Name = objCbo.PropertyName() Then
                            Select Case pi.Name
                                Case "GearTraxTabs"

                                    ' Enum.Parse raises ArgumentException when the text is not a
                                    ' member name, or the numeric value of a member, of the enum.
                                    Dim enumval As FormControls.enmGearTraxTabs = CType([Enum].Parse(GetType(FormControls.enmGearTraxTabs), sender.text), FormControls.enmGearTraxTabs)
                                    ' The value is written through the property itself, not
                                    ' through pi.SetValue. Here pi serves only to choose this
                                    ' case.
                                    objControls.GearTraxTabs = enumval
                                    ' Enum.Parse also accepts a member's number written as text.
                                    ' Writing the combo text back from enumval makes the combo
                                    ' show the member name whichever form the entry took.
                                    objCbo.Text = enumval.ToString
                                ' A FormControls property that matches the combo but is not
                                ' GearTraxTabs is left unchanged here.
                                Case Else

                            End Select
                        End If
                    Next

                    ' Only the Spur_Helical screen needs its controls shifted left after a tab
                    ' change.
                    Select Case DefaultGTX.tabGearTraxSelectedIndex
                        ' Any other tab value, General_Options among them, skips the shift.
                        Case FormControls.enmGearTraxTabs.Spur_Helical
                            Call ShiftControlsLeft(colControlsSpur, True)
                    End Select


                ElseIf objCbo.PropertyName = "BevelCreateInCAD" Then

                    ' In PRO mode any creation choice is taken. Otherwise the two "Tooth Cut on
                    ' Active Part" choices show the PRO notice and the combo keeps its old text.
                    If DefaultGTX.PROMode = True Then

                        ' The list text is copied to the combo without parsing. This branch writes
                        ' no property of any part: only objCbo.Text changes before the shared
                        ' refresh below.
                        objCbo.Text = sender.text


                    Else
                        ' A rejected choice does not exit, so ResetValuesAll and UpdateTABs below
                        ' still run.
                        If sender.Text = "Pinion Tooth Cut on Active Part" Or sender.Text = "Gear Tooth Cut on Active Part" Then
                            ' The two refused entries are recognised by their exact text. An entry
                            ' worded differently in List1 would not be caught by this test.
                            MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)

                        Else
                            ' Any other creation choice is accepted without PRO, and its text goes
                            ' to the combo without parsing.
                            objCbo.Text = sender.text
                        End If

                    End If

                ElseIf objCbo.PropertyName = "SpurCreateInCAD" Or objCbo.PropertyName = "SprocketCreateInCAD" _
                    Or objCbo.PropertyName = "GearBeltCreateInCAD" Or objCbo.PropertyName = "BeltPulleyCreateInCAD" _
                    Or objCbo.PropertyName = "WormGearSetCreateInCAD" Or objCbo.PropertyName = "cboSplineCreateInCAD" _
                    Or objCbo.PropertyName = "EllipticalCreateInCAD" Or objCbo.PropertyName = "CycloidalCreation" Then

                    ' Each listed combo takes the list text without parsing. cboSplineCreateInCAD
                    ' is the only name in this list with the cbo prefix, so that combo's
                    ' PropertyName must carry the prefix. A FormControls combo whose name is not
                    ' listed changes nothing, but it still reaches the reset below.
                    objCbo.Text = sender.text

                End If

                ' Every FormControls change ends here. All screens are reset, the tabs are redrawn
                ' and the list is hidden. The early exit skips the shared tail at the end of the
                ' method.
                ResetValuesAll()
                ' UpdateTABs runs after ResetValuesAll, so the tabs are redrawn from values that
                ' have just been reset on every screen.
                UpdateTABs()
                List1.Visible = False
                Exit Sub

            ElseIf TypeOf (objCbo.Components(1)) Is Spur Then

                ' obj starts as the first part and is reassigned inside each copy loop below.
                ' After such a loop it refers to the last part, not the first.
                Dim obj As Spur


                obj = objCbo.Components(1)
                ' Reflection finds the Spur property whose name equals the combo's PropertyName.
                ' If none matches, nothing is recorded or changed and the shared tail runs.
                For Each pi As System.Reflection.PropertyInfo In GetType(Spur).GetProperties()
                    ' A Spur property that matches PropertyName but has no case in the Select
                    ' below still gets its undo step. Nothing else is written, and the method then
                    ' reaches the shared tail, which refreshes the active screen and hides the
                    ' list.
                    If pi.Name = objCbo.PropertyName() Then

                        ' Before the change, the undo step stores the current value of the first
                        ' part and every part this combo edits, so one undo restores them all.
                        ' Each component type keeps its own undo list.
                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                ' The old value is read from the first part only. The other parts
                                ' are added to the step's Components, but their own values are not
                                ' stored.
                                .strPropertyValue = pi.GetValue(obj)

                                ' All parts are listed in the step in the combo's order, the first
                                ' part included, so the step names every object the combo is about
                                ' to change.
                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                ' A step is added on every selection, even when the picked value
                                ' equals the current one, because nothing compares the two before
                                ' this point.
                                colUndoSpur.Add(objUndo)

                            End If
                        End With

                        ' Cases are matched on PropertyName, which equals pi.Name at this point,
                        ' so each case label is also the name of the Spur property that pi refers
                        ' to.
                        Select Case objCbo.PropertyName
                            Case "Teeth_To_Pattern"

                                ' Parsing is case-sensitive, and text that names no member raises
                                ' ArgumentException. Nothing has been set at that point, but the
                                ' undo step above has already been added.
                                Dim enumVal As Spur.TeethToPattern = [Enum].Parse(GetType(Spur.TeethToPattern), sender.text)
                                ' PropertyInfo.SetValue calls the property's setter. Any work Spur
                                ' does in that setter therefore runs once for each part the value
                                ' is written to.
                                pi.SetValue(obj, enumVal)
                                objCbo.Text = enumVal.ToString

                                ' Components is indexed from 1. Item 1 was set above, and items 2
                                ' up to Count get the same value. With one part the loop is
                                ' skipped.
                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumVal)
                                    Next
                                End If

                                ' In this case List1 is hidden before the refresh calls, while
                                ' most other Spur cases hide it last.
                                List1.Visible = False

                                ' Pattern changes are refreshed before the tabs are redrawn. Most
                                ' other cases call UpdateTABs first.
                                Call ResetValues(colActive)

                                UpdateTABs()
                                Exit Sub


                            Case "Gear_Standard"
                                ' ProfileModified records whether the expanded panel has to be
                                ' rebuilt for the new standard. It stays False unless the test
                                ' below sets it.
                                Dim ProfileModified As Boolean
                                ProfileModified = False

                                Dim enumValue As Spur.Standards =
                                [Enum].Parse(GetType(Spur.Standards), sender.text)
                                ' The standard is stored on the part before the comparison, but
                                ' objCbo.Text still holds the old standard at that point, so the
                                ' test below compares the old standard with the new one.
                                pi.SetValue(obj, enumValue)
                                ' The expanded panel is rebuilt only when the standard actually
                                ' changes while the panel is open. Picking the same standard again
                                ' keeps the current panel.
                                If objCbo.Text <> enumValue.ToString Then
                                    ' Example: the combo shows DIN_867 and the user picks
                                    ' ISO_1328_1995 with the panel open, so ProfileModified
                                    ' becomes True. The same pick with the panel closed leaves it
                                    ' False, and picking DIN_867 again leaves it False either way.
                                    If IsExpanded = True Then

                                        ProfileModified = True

                                    End If
                                End If

                                objCbo.Text = enumValue.ToString

                                ' The standard is copied to every part, so all parts listed by the
                                ' combo share one standard after the pick.
                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If


                                ' The five involute standards leave the addendum and clearance
                                ' coefficients as they are. So does any other standard that is not
                                ' Cycloidal, through the empty Else below.
                                If enumValue = Spur.Standards.Coarse_Pitch_Involute_20deg Or
                                    enumValue = Spur.Standards.Coarse_Pitch_Involute_25deg Or
                                    enumValue = Spur.Standards.Fine_Pitch_Involute_14deg Or
                                    enumValue = Spur.Standards.Fine_Pitch_Involute_20deg Or
                                    enumValue = Spur.Standards.Fine_Pitch_Involute_25deg Then

                                ElseIf enumValue = Spur.Standards.Cycloidal Then
                                    ' For a cycloidal profile, both gears move from addendum 1 to
                                    ' addendum 1.4 and clearance 0.4. The test looks only at gear
                                    ' 2's addendum being exactly 1, so a value the user has
                                    ' already changed is kept for both gears.
                                    If DefaultGTX.objSpurGear2.dblAddendumCoef = 1 Then
                                        ' Example: if gear 2's addendum is 1, both gears get
                                        ' addendum 1.4 and clearance 0.4. If gear 2 is at 1.25,
                                        ' nothing changes here, even when gear 1 is still at 1.
                                        ' These writes go straight to DefaultGTX's two spur gears,
                                        ' not through pi.
                                        DefaultGTX.objSpurGear2.dblAddendumCoef = 1.4
                                        DefaultGTX.objSpurGear1.dblAddendumCoef = 1.4
                                        DefaultGTX.objSpurGear2.dblClearanceCoef = 0.4
                                        DefaultGTX.objSpurGear1.dblClearanceCoef = 0.4

                                    End If

                                Else

                                End If


                                ' When ProfileModified is False, colExpandedCollection keeps
                                ' whatever it held before, so a panel that is closed, or a
                                ' standard picked again, never triggers a rebuild.
                                If ProfileModified = True Then
                                    ' The template comes from gear 1's standard, which the
                                    ' assignments above set only when gear 1 is among this combo's
                                    ' parts. DIN_867 and ISO_1328_1995 have their own templates,
                                    ' and every other standard uses the AGMA one.
                                    Select Case DefaultGTX.objSpurGear1.Gear_Standard
                                        Case Spur.Standards.DIN_867
                                            ' A copy is taken so that later edits to the expanded
                                            ' panel leave the template collection as it was.
                                            colExpandedCollection =
                                        Module1.CopyCollection(colSpurExpDIN)

                                        Case Spur.Standards.ISO_1328_1995
                                            colExpandedCollection =
                                            Module1.CopyCollection(colSpurExpISO1328)
                                        Case Else
                                            ' Example: Cycloidal, or any of the five involute
                                            ' standards, reaches Case Else and gets a copy of the
                                            ' AGMA template.
                                            colExpandedCollection =
                                             Module1.CopyCollection(colSpurExpAGMA)

                                    End Select

                                    ' Tells the expansion code which button last opened the panel,
                                    ' so the panel is tied to the gear standard.
                                    btnLastExpansionButtonPushed = "SpurGearStandard"


                                End If

                                ' UpdateTABs before ResetValues is the order most cases here use.
                                ' Teeth_To_Pattern above reverses it.
                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Helix_Direction"
                                ' Only the first part gets the helix direction. Other parts in the
                                ' combo keep theirs.
                                Dim enumValue As HelixDirection =
                                       [Enum].Parse(GetType(HelixDirection), sender.text)
                                ' pi.SetValue writes to obj, which still refers to the first part,
                                ' because no copy loop runs before it in this case.
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString
                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Units"

                                ' Units are copied to every part, so all parts listed by the combo
                                ' hold the same unit system after the pick.
                                Dim enumval As ciUnits = [Enum].Parse(GetType(ciUnits), sender.text)


                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "External_Internal_Rack"

                                ' The parse comes before the PRO test. So text that names no
                                ' member raises ArgumentException with or without PRO, and in both
                                ' cases only after the undo step has been added.
                                Dim enumValue As Spur.ExternalInternalRack =
                                    [Enum].Parse(GetType(Spur.ExternalInternalRack), sender.text)
                                ' Face is a PRO choice. Without PRO the notice is shown and the
                                ' method exits before setting anything, leaving the list open.
                                If DefaultGTX.PROMode = False And enumValue = Spur.ExternalInternalRack.Face Then
                                    MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)

                                    Exit Sub
                                End If

                                ' The kind of gear is written to the first part only, with no copy
                                ' loop.
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Keyway"

                                ' Keyway, keyway position and bushing side are set on the first
                                ' spur part only.
                                Dim enumValue As HubBore.BoreKeyway =
                                    [Enum].Parse(GetType(HubBore.BoreKeyway), sender.text)
                                ' pi was found on Spur, while BoreKeyway is declared on HubBore.
                                ' The Spur property must accept a HubBore.BoreKeyway value, or
                                ' PropertyInfo.SetValue raises ArgumentException.
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "Keyway_Position"
                                Dim enumValue As KeywayPos =
                                    [Enum].Parse(GetType(KeywayPos), sender.text)
                                ' KeywayPos is parsed the same way as the keyway and is likewise
                                ' set on the first part only.
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Mounting_Bushing_Side"
                                Dim enumValue As HubBore.BushingSide =
                                    [Enum].Parse(GetType(HubBore.BushingSide), sender.text)
                                ' The bushing side goes to the first part only. Unlike the bushing
                                ' mounting case, the drawing is not repainted here.
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' Both profile modification fields share one enum and one handler.
                            Case "Modification_Profile_APL_Type", "Modification_Profile_BPL_Type"

                                ' One enum serves both fields. pi, found by name, decides whether
                                ' the APL or the BPL property is written, and only the first part
                                ' is set.
                                Dim enumValue As ToothProfileModification =
                                    [Enum].Parse(GetType(ToothProfileModification), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "Crowning", "Crowning_Type"
                                ' Crowning and Crowning_Type both parse to Spur.Crowning, and the
                                ' value goes to the first part only.
                                Dim enumValue As Spur.Crowning =
                                    [Enum].Parse(GetType(Spur.Crowning), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The tooth thickness code is copied to every part so that mating
                            ' parts use the same code.
                            Case "Code_Tooth_Thickness"
                                Dim enumValue As Spur.ToothThicknessCode =
                                    [Enum].Parse(GetType(Spur.ToothThicknessCode), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "AGMA", "AGMA_Class"
                                ' "none" is itself a member name, so it is parsed as it stands.
                                ' Any other entry is a bare class number that needs the "AGMA_"
                                ' prefix added back.
                                If sender.text = "none" Then
                                    ' With the entry none, the text is parsed as it stands. The
                                    ' panel rows are then hidden and shown again by the same rule
                                    ' as for a numbered class.
                                    Dim AGMA As Spur.AGMA =
                                    [Enum].Parse(GetType(Spur.AGMA), sender.text)
                                    ' The AGMA class is written to the first part only. Neither
                                    ' branch of this case has a copy loop.
                                    pi.SetValue(obj, AGMA)
                                    ' The displayed text drops the prefix, so the combo shows the
                                    ' same form of text that the list offers.
                                    objCbo.Text = Replace(AGMA.ToString, "AGMA_", "")

                                    ' Rows 1 to 6 of the AGMA panel always stay visible. Every row
                                    ' from 7 onward is hidden first, and then one block is shown
                                    ' again.
                                    For i = 7 To colSpurExpAGMA.Count
                                        ' Each item is reached through the collection's indexer,
                                        ' and its visible property is late-bound, so every item
                                        ' from 7 onward must expose a Visible property.
                                        colSpurExpAGMA(i).visible = False
                                    Next

                                    ' The comparison uses the enum's underlying value. Values
                                    ' above 99 show rows 7 to 39, and any other value shows rows
                                    ' 40 to the end. Both ranges must stay within
                                    ' colSpurExpAGMA.Count.
                                    If AGMA > 99 Then

                                        For i = 7 To 39

                                            colSpurExpAGMA(i).visible = True

                                        Next

                                    Else

                                        ' If colSpurExpAGMA holds fewer than 40 items, this loop
                                        ' runs no times and no row from 7 onward is shown again.
                                        For i = 40 To colSpurExpAGMA.Count
                                            colSpurExpAGMA(i).visible = True
                                        Next
                                    End If

                                Else

                                    ' Example: picking "10" parses "AGMA_10" and shows "10" in the
                                    ' combo. Text that forms no member name raises
                                    ' ArgumentException.
                                    Dim AGMA As Spur.AGMA =
                                    [Enum].Parse(GetType(Spur.AGMA), "AGMA_" + sender.text)
                                    ' Example: the entry 12 becomes AGMA_12 for the parse, and
                                    ' Replace on the next line turns the member name back into 12
                                    ' for the combo.
                                    pi.SetValue(obj, AGMA)
                                    objCbo.Text = Replace(AGMA.ToString, "AGMA_", "")

                                    For i = 7 To colSpurExpAGMA.Count
                                        colSpurExpAGMA(i).visible = False
                                    Next

                                    If AGMA > 99 Then

                                        For i = 7 To 39

                                            colSpurExpAGMA(i).visible = True

                                        Next

                                    Else

                                        ' The same block choice as in the none branch. Only the
                                        ' way the member name is formed differs between the two
                                        ' branches.
                                        For i = 40 To colSpurExpAGMA.Count
                                            colSpurExpAGMA(i).visible = True
                                        Next
                                    End If
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub
                            Case "ISO1328", "Accuracy_Grade_ISO"
                                ' ISO1328 and Accuracy_Grade_ISO share one enum. The combo shows
                                ' the full member name, with no prefix removed as in the AGMA
                                ' case, and only the first part is set.
                                Dim ISO As Spur.ISO1328 =
                                    [Enum].Parse(GetType(Spur.ISO1328), sender.text)
                                pi.SetValue(obj, ISO)
                                objCbo.Text = ISO.ToString
                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "DIN", "Gear_Tooth_Quality"
                                ' DIN and Gear_Tooth_Quality share Spur.DIN. The value goes to the
                                ' first part only, and the combo shows the full member name.
                                Dim DIN As Spur.DIN =
                                    [Enum].Parse(GetType(Spur.DIN), sender.text)
                                pi.SetValue(obj, DIN)
                                objCbo.Text = DIN.ToString
                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The DIN allowance series is set on the first part only.
                            Case "Series_Allowance"
                                Dim DIN As Spur.DINAllowanceSeries =
                                    [Enum].Parse(GetType(Spur.DINAllowanceSeries), sender.text)
                                pi.SetValue(obj, DIN)
                                objCbo.Text = DIN.ToString
                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Series_Tolerance"

                                ' Series_Tolerance is stored as the raw list text, with no enum
                                ' parse, so any text the list holds is accepted.
                                pi.SetValue(obj, sender.text)
                                ' The combo and the property hold the same unparsed text, and only
                                ' the first part is set.
                                objCbo.Text = sender.text

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub
                            Case "LoadingType"

                                ' The loading type is copied to every part, because the sizing for
                                ' both gears depends on it.
                                Dim Loading As LoadingType =
                                    [Enum].Parse(GetType(LoadingType), sender.text)
                                pi.SetValue(obj, Loading)
                                objCbo.Text = Loading.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, Loading)
                                    Next
                                End If

                                ' Both sizing objects are recalculated before their values are
                                ' shown and the drawing is repainted. Otherwise the sizing boxes
                                ' would show figures from the old loading.
                                objSpurSizingp.Recalculate()
                                ' Both sizing objects are recalculated, not only the one for the
                                ' part that was picked, and both before ResetSizingValues reads
                                ' them.
                                objSpurSizingg.Recalculate()
                                Call ResetSizingValues()
                                ' picScreen is reached through the default instance
                                ' My.Forms.frmGearTrax, so the repaint goes to that instance's
                                ' picture box.
                                My.Forms.frmGearTrax.picScreen.Refresh()


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Mounting_Split_Taper_Bushing"
                                ' The mounting style is copied to every part before the repaint,
                                ' so the drawing is redrawn after every part holds the new style.
                                Dim obj1 As Bushing.MountingStyle =
                                       [Enum].Parse(GetType(Bushing.MountingStyle), sender.text)
                                ' Changes to bushing mounting and material repaint the drawing,
                                ' because they change the part's outline.
                                pi.SetValue(obj, obj1)

                                objCbo.Text = obj1.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, obj1)
                                    Next
                                End If

                                My.Forms.frmGearTrax.picScreen.Refresh()

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The material condition is copied to every part, and then the drawing
                            ' is repainted, as in the bushing mounting case.
                            Case "Material_Condition"
                                Dim enumValue As MaterialCondition =
                                    [Enum].Parse(GetType(MaterialCondition), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString


                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                My.Forms.frmGearTrax.picScreen.Refresh()
                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub
                        End Select
                    End If
                Next


            ElseIf TypeOf (objCbo.Components(1)) Is Bevel Then

                ' As in the Spur branch, obj is reassigned by the copy loops and ends on the last
                ' part.
                Dim obj As Bevel


                obj = objCbo.Components(1)
                ' A Bevel property that matches PropertyName but has no case below still records
                ' its undo step, and the method then reaches the shared tail.
                For Each pi As System.Reflection.PropertyInfo In GetType(Bevel).GetProperties()
                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            ' The same undo recording as in the Spur branch, stored in the bevel
                            ' undo list.
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                ' The undo value comes from the first bevel part only. The other
                                ' parts are listed in the step without their values.
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoBevel.Add(objUndo)

                            End If
                        End With

                        Select Case objCbo.PropertyName
                            Case "DIN3967_AllowanceSeries"

                                ' The DIN allowance series is copied to every part, but the
                                ' tolerance series below is set on the first part only.
                                Dim enumValue As Bevel.DINAllowanceSeries =
                                [Enum].Parse(GetType(Bevel.DINAllowanceSeries), sender.text)
                                pi.SetValue(obj, enumValue)

                                objCbo.Text = enumValue.ToString


                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The tolerance series goes to the first part only. The allowance
                            ' series above is copied to all parts.
                            Case "DIN3967_ToleranceSeries"
                                Dim enumValue As Bevel.DINToleranceSeries =
                                [Enum].Parse(GetType(Bevel.DINToleranceSeries), sender.text)
                                pi.SetValue(obj, enumValue)

                                objCbo.Text = enumValue.ToString


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The bevel type is copied to every part, so all parts of the set
                            ' share it.
                            Case "Bevel_Type"
                                Dim enumValue As Bevel.BevelType =
                                [Enum].Parse(GetType(Bevel.BevelType), sender.text)
                                pi.SetValue(obj, enumValue)

                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The manufacturing method is copied to every part before the refresh.
                            Case "Manufacturing_Method"
                                Dim enumValue As Bevel.ManuFacturingMethod =
                                [Enum].Parse(GetType(Bevel.ManuFacturingMethod), sender.text)
                                pi.SetValue(obj, enumValue)

                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' Unlike the Spur AGMA case, the entry is parsed as it stands. No
                            ' AGMA_ prefix is added, no panel rows are toggled, and the combo
                            ' shows the full member name, so the bevel list must hold full member
                            ' names.
                            Case "AGMA_Class"
                                Dim enumValue As Bevel.AGMA =
                               [Enum].Parse(GetType(Bevel.AGMA), sender.text)
                                pi.SetValue(obj, enumValue)

                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' Mating spiral bevel gears have opposite hands. The first part takes
                            ' the chosen hand, and every other part takes the other hand.
                            Case "Spiral_Direction"
                                ' Example: with two parts and Left_hand picked, part 1 gets
                                ' Left_hand and part 2 gets Right_Hand. With Right_Hand picked,
                                ' part 2 gets Left_hand. With one part, only the first part
                                ' changes.
                                Dim enumValue As Bevel.SpiralDirection =
                       [Enum].Parse(GetType(Bevel.SpiralDirection), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        ' Only Left_hand is tested, so any value other than
                                        ' Left_hand gives the other parts Left_hand.
                                        If enumValue = Bevel.SpiralDirection.Left_hand Then
                                            pi.SetValue(obj, Bevel.SpiralDirection.Right_Hand)
                                        Else
                                            pi.SetValue(obj, Bevel.SpiralDirection.Left_hand)
                                        End If
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' Bevel units are copied to every part, as in the Spur case.
                            Case "Units"
                                Dim enumVal As ciUnits = [Enum].Parse(GetType(ciUnits), sender.text)

                                pi.SetValue(obj, enumVal)
                                objCbo.Text = enumVal.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumVal)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' The pattern value is copied to every part. Unlike the Spur pattern
                            ' case, the tabs are redrawn before the values are reset, and the list
                            ' is hidden last.
                            Case "Teeth_To_Pattern"

                                Dim enumVal As Bevel.TeethToPattern = [Enum].Parse(GetType(Bevel.TeethToPattern), sender.text)
                                pi.SetValue(obj, enumVal)
                                objCbo.Text = enumVal.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumVal)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' Lead_Crowning_Type parses to Bevel.Crowning and is copied to every
                            ' part. The Spur crowning cases set the first part only.
                            Case "Lead_Crowning_Type"
                                Dim enumVal As Bevel.Crowning = [Enum].Parse(GetType(Bevel.Crowning), sender.text)
                                pi.SetValue(obj, enumVal)
                                objCbo.Text = enumVal.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumVal)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' Keyway, keyway position and bushing side go to the first bevel part
                            ' only, with no copy loop, as in the Spur branch.
                            Case "Keyway"

                                Dim enumValue As HubBore.BoreKeyway =
                                    [Enum].Parse(GetType(HubBore.BoreKeyway), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "Keyway_Position"
                                Dim enumValue As KeywayPos =
                                    [Enum].Parse(GetType(KeywayPos), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Mounting_Bushing_Side"
                                Dim enumValue As HubBore.BushingSide =
                                    [Enum].Parse(GetType(HubBore.BushingSide), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' The bevel mounting style is copied to every part, and then the
                            ' drawing is repainted.
                            Case "Mounting_Split_Taper_Bushing"
                                Dim obj1 As Bushing.MountingStyle =
                                       [Enum].Parse(GetType(Bushing.MountingStyle), sender.text)
                                pi.SetValue(obj, obj1)

                                objCbo.Text = obj1.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, obj1)
                                    Next
                                End If

                                My.Forms.frmGearTrax.picScreen.Refresh()

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                        End Select
                    End If
                Next


            ElseIf TypeOf (objCbo.Components(1)) Is Sprocket Then
                ' The sprocket branch follows the same pattern: obj begins as the first part and
                ' is moved along by the copy loops.
                Dim obj As Sprocket


                obj = objCbo.Components(1)
                For Each pi As System.Reflection.PropertyInfo In GetType(Sprocket).GetProperties()
                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            ' The same undo recording, stored in the sprocket undo list.
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                ' The undo value comes from the first sprocket only.
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoSprockets.Add(objUndo)

                            End If
                        End With

                        Select Case objCbo.PropertyName
                            Case "Chain_Number"
                                ' The chain number is copied to every part before the text boxes
                                ' are switched below.
                                Dim enumValue As Sprocket.ChainNumber =
                                    [Enum].Parse(GetType(Sprocket.ChainNumber), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                ' Pitch, roller diameter, width and chamfer boxes can be edited
                                ' only for Special_geometry_ASA. Every standard chain number makes
                                ' them read-only.
                                For Each obj1 In colControlsSprocket
                                    ' Only TextBoxKC controls in colControlsSprocket are checked.
                                    ' Other kinds of control in the collection are passed over.
                                    If TypeOf obj1 Is TextBoxKC Then
                                        Dim objTBX As TextBoxKC
                                        objTBX = obj1
                                        ' The boxes are matched by PropertyName, so renaming one
                                        ' of these properties leaves its box unchanged.
                                        Select Case objTBX.PropertyName

                                            ' The five names are matched by exact text. A box
                                            ' whose PropertyName is not one of them keeps its
                                            ' read-only state.
                                            Case "Chain_Pitch", "Roller_Diameter", "Sprocket_Width", "Sprocket_Chamfer_Width",
                                        "Sprocket_Chamfer_Depth"


                                                ' Example: picking Special_geometry_ASA makes the
                                                ' five boxes editable. Picking any standard chain
                                                ' number later makes them read-only again, so their
                                                ' state always follows the last pick.
                                                If enumValue = Sprocket.ChainNumber.Special_geometry_ASA Then

                                                    objTBX.IsReadOnly = False

                                                Else
                                                    objTBX.IsReadOnly = True
                                                End If

                                        End Select
                                    End If
                                Next

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The chain series is copied to every part.
                            Case "Chain_Series"
                                Dim enumValue As Sprocket.Series =
                                    [Enum].Parse(GetType(Sprocket.Series), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' Sprocket units are copied to every part.
                            Case "Units"
                                Dim enumval As ciUnits = [Enum].Parse(GetType(ciUnits), sender.text)


                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' For sprockets, keyway, keyway position and bushing side are copied
                            ' to every part. The Spur and Bevel cases set them on the first part
                            ' only.
                            Case "Keyway"

                                Dim enumValue As HubBore.BoreKeyway =
                                    [Enum].Parse(GetType(HubBore.BoreKeyway), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "Keyway_Position"
                                Dim enumValue As KeywayPos =
                                    [Enum].Parse(GetType(KeywayPos), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Mounting_Bushing_Side"
                                Dim enumValue As HubBore.BushingSide =
                                    [Enum].Parse(GetType(HubBore.BushingSide), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' The mounting style is copied to every sprocket, and then the drawing
                            ' is repainted.
                            Case "Mounting_Split_Taper_Bushing"
                                Dim obj1 As Bushing.MountingStyle =
                                       [Enum].Parse(GetType(Bushing.MountingStyle), sender.text)
                                pi.SetValue(obj, obj1)

                                objCbo.Text = obj1.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, obj1)
                                    Next
                                End If

                                My.Forms.frmGearTrax.picScreen.Refresh()

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' The pattern value is copied to every part.
                            Case "Teeth_To_Pattern"
                                Dim enumVal As Sprocket.TeethToPattern = [Enum].Parse(GetType(Sprocket.TeethToPattern), sender.text)
                                pi.SetValue(obj, enumVal)
                                objCbo.Text = enumVal.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumVal)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                        End Select
                    End If
                Next



            ElseIf TypeOf (objCbo.Components(1)) Is BeltPulley Then


                ' In the belt pulley branch, every case copies its value to every part of the
                ' combo.
                Dim obj As BeltPulley


                obj = objCbo.Components(1)
                For Each pi As System.Reflection.PropertyInfo In GetType(BeltPulley).GetProperties()
                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            ' The same undo recording, stored in the belt pulley undo list.
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                ' The undo value comes from the first pulley only.
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoBeltPulleys.Add(objUndo)

                            End If
                        End With

                        Select Case objCbo.PropertyName
                            Case "Units"
                                Dim enumval As ciUnits = [Enum].Parse(GetType(ciUnits), sender.text)


                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The belt section is copied to every pulley of the combo.
                            Case "Belt_Section"

                                Dim enumValue As BeltPulley.BeltType =
                                   [Enum].Parse(GetType(BeltPulley.BeltType), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub
                            Case "Keyway"

                                Dim enumValue As HubBore.BoreKeyway =
                                    [Enum].Parse(GetType(HubBore.BoreKeyway), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "Keyway_Position"
                                Dim enumValue As KeywayPos =
                                    [Enum].Parse(GetType(KeywayPos), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Mounting_Bushing_Side"
                                Dim enumValue As HubBore.BushingSide =
                                    [Enum].Parse(GetType(HubBore.BushingSide), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' The mounting style is copied to every pulley, and then the drawing
                            ' is repainted.
                            Case "Mounting_Split_Taper_Bushing"
                                Dim obj1 As Bushing.MountingStyle =
                                       [Enum].Parse(GetType(Bushing.MountingStyle), sender.text)
                                pi.SetValue(obj, obj1)

                                objCbo.Text = obj1.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, obj1)
                                    Next
                                End If

                                My.Forms.frmGearTrax.picScreen.Refresh()

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                        End Select
                    End If
                Next


            ElseIf TypeOf (objCbo.Components(1)) Is GearBelt Then

                ' In the gear belt branch, every case except Belt_Width copies its value to every
                ' part of the combo.
                Dim obj As GearBelt


                obj = objCbo.Components(1)
                For Each pi As System.Reflection.PropertyInfo In GetType(GearBelt).GetProperties()
                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            ' The same undo recording, stored in the gear belt undo list.
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoGearBelt.Add(objUndo)

                            End If
                        End With

                        Select Case objCbo.PropertyName
                            Case "Units"

                                Dim enumValue As ciUnits =
                                    [Enum].Parse(GetType(ciUnits), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' The pitch is copied to every part before the width list is rebuilt
                            ' from it.
                            Case "Belt_Pitch"
                                Dim enumValue As BeltPitch =
                                [Enum].Parse(GetType(BeltPitch), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                ' The width combo is found by position: item 8 of
                                ' colControlsGearBelt. Reordering that collection points this code
                                ' at another control.
                                Dim cmbObj As ComboBoxKC
                                ' The collection item is assigned to a ComboBoxKC variable, so
                                ' item 8 must be a ComboBoxKC, or the assignment raises an invalid
                                ' cast.
                                cmbObj = colControlsGearBelt.Item(8)
                                ' The width list is rebuilt for the new pitch. If BeltWidths is
                                ' Nothing, the list stays empty and Belt_Width is left unchanged.
                                cmbObj.Items.Clear()

                                ' The widths are read from objGearBelt01 whichever part the pitch
                                ' was set on.
                                If IsNothing(DefaultGTX.objGearBelt01.BeltWidths) = False Then
                                    ' ComboBox.Items is zero-based, so Items.Item(1), used after
                                    ' this loop, is the second width in the list. A list holding a
                                    ' single width raises ArgumentOutOfRangeException there. The
                                    ' reset width is written to objGearBelt01 only.
                                    For Each strItem In DefaultGTX.objGearBelt01.BeltWidths

                                        ' Each width is added as BeltWidths yields it, so
                                        ' Belt_Width later receives an object of that same type.
                                        cmbObj.Items.Add(strItem)

                                    Next
                                    ' The belt width is reset to an entry of the new list, because
                                    ' the old width may not exist for the new pitch.
                                    DefaultGTX.objGearBelt01.Belt_Width = cmbObj.Items.Item(1)

                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Belt_Width"

                                ' Belt_Width holds the list text itself, not an enum value.
                                pi.SetValue(obj, sender.text)
                                ' Only the first part takes the width. The other parts keep
                                ' theirs.
                                objCbo.Text = sender.text

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The flange creation choice is copied to every part.
                            Case "Flange_Creation"
                                Dim enumValue As GearBelt.FlangeCreation =
                                [Enum].Parse(GetType(GearBelt.FlangeCreation), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' The pattern value is copied to every part, without a repaint.
                            Case "Teeth_To_Pattern"
                                Dim enumVal As GearBelt.TeethToPattern =
                                [Enum].Parse(GetType(GearBelt.TeethToPattern), sender.text)
                                pi.SetValue(obj, enumVal)
                                objCbo.Text = enumVal.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumVal)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Keyway"

                                Dim enumValue As HubBore.BoreKeyway =
                                    [Enum].Parse(GetType(HubBore.BoreKeyway), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "Keyway_Position"
                                Dim enumValue As KeywayPos =
                                    [Enum].Parse(GetType(KeywayPos), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Mounting_Bushing_Side"
                                Dim enumValue As HubBore.BushingSide =
                                    [Enum].Parse(GetType(HubBore.BushingSide), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "Mounting_Split_Taper_Bushing"
                                Dim obj1 As Bushing.MountingStyle =
                                       [Enum].Parse(GetType(Bushing.MountingStyle), sender.text)
                                pi.SetValue(obj, obj1)

                                objCbo.Text = obj1.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, obj1)
                                    Next
                                End If

                                My.Forms.frmGearTrax.picScreen.Refresh()

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                        End Select
                    End If
                Next

            ElseIf TypeOf (objCbo.Components(1)) Is WormGearSet Then

                ' In the worm gear set branch, Keyway and Keyway_Worm are the only cases that do
                ' not copy their value to every part.
                Dim obj As WormGearSet


                obj = objCbo.Components(1)
                For Each pi As System.Reflection.PropertyInfo In GetType(WormGearSet).GetProperties()
                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            ' The same undo recording, stored in the worm gear set undo list.
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                ' The undo value comes from the first part of the set.
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoWGS.Add(objUndo)

                            End If
                        End With

                        Select Case objCbo.PropertyName
                            ' The worm standard is copied to every part. Unlike the Spur standard,
                            ' it changes no coefficients and no expanded panel.
                            Case "Gear_Standard"

                                Dim enumvalue As WormGearSet.Standards =
                                    [Enum].Parse(GetType(WormGearSet.Standards), sender.text)
                                pi.SetValue(obj, enumvalue)
                                objCbo.Text = enumvalue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumvalue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The gear system is copied to every part.
                            Case "Gear_System"
                                Dim enumvalue As WormGearSet.GearSystem =
                                    [Enum].Parse(GetType(WormGearSet.GearSystem), sender.text)
                                pi.SetValue(obj, enumvalue)
                                objCbo.Text = enumvalue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumvalue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub
                            ' The DIN 3972 profile is copied to every part.
                            Case "DIN_3972_Profile"

                                Dim enumvalue As WormGearSet.DIN3972Profiles =
                                    [Enum].Parse(GetType(WormGearSet.DIN3972Profiles), sender.text)
                                pi.SetValue(obj, enumvalue)
                                objCbo.Text = enumvalue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumvalue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The parse comes before the PRO test, so the undo step has already
                            ' been added by the time the notice is shown.
                            Case "Enveloping_System"

                                Dim enumvalue As WormGearSet.Enveloping =
                                   [Enum].Parse(GetType(WormGearSet.Enveloping), sender.text)
                                ' Duplex_Worm_Helical is a PRO choice. Without PRO the method
                                ' exits before any change, leaving the list open.
                                If enumvalue = WormGearSet.Enveloping.Duplex_Worm_Helical And DefaultGTX.PROMode = False Then
                                    MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)

                                    Exit Sub
                                End If


                                pi.SetValue(obj, enumvalue)
                                objCbo.Text = enumvalue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumvalue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Units"

                                Dim enumval As ciUnits = [Enum].Parse(GetType(ciUnits), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' The direction is copied unchanged to every part. The bevel spiral
                            ' direction, by contrast, gives the other parts the opposite hand.
                            Case "Direction_Gear"

                                Dim enumval As WormGearSet.Direction =
                                    [Enum].Parse(GetType(WormGearSet.Direction), sender.text)


                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' Keyway and Keyway_Worm are set on the first part only. Keyway_Worm
                            ' has its own property name but uses the same BoreKeyway enum.
                            Case "Keyway"
                                Dim enumValue As HubBore.BoreKeyway =
                                    [Enum].Parse(GetType(HubBore.BoreKeyway), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' Keyway_Worm writes a property of its own, separate from Keyway, so
                            ' the worm keyway and the wheel keyway can differ.
                            Case "Keyway_Worm"
                                Dim enumValue As HubBore.BoreKeyway =
                                    [Enum].Parse(GetType(HubBore.BoreKeyway), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Keyway_Position"
                                Dim enumValue As KeywayPos =
                                    [Enum].Parse(GetType(KeywayPos), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Mounting_Bushing_Side"
                                Dim enumValue As HubBore.BushingSide =
                                    [Enum].Parse(GetType(HubBore.BushingSide), sender.text)
                                pi.SetValue(obj, enumValue)
                                objCbo.Text = enumValue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumValue)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Mounting_Split_Taper_Bushing"
                                Dim obj1 As Bushing.MountingStyle =
                                       [Enum].Parse(GetType(Bushing.MountingStyle), sender.text)
                                pi.SetValue(obj, obj1)

                                objCbo.Text = obj1.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, obj1)
                                    Next
                                End If

                                My.Forms.frmGearTrax.picScreen.Refresh()

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' Cavity is refused without PRO only after the undo step has been
                            ' added. After the notice closes, the method exits with the list still
                            ' open.
                            Case "Wheel_Cut_Method"

                                Dim enumvalue As WormGearSet.CutMethod =
                                   [Enum].Parse(GetType(WormGearSet.CutMethod), sender.text)
                                ' Cavity cutting is a PRO choice. Without PRO the method exits
                                ' before any change.
                                If DefaultGTX.PROMode = False And enumvalue = WormGearSet.CutMethod.Cavity Then
                                    MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)

                                    Exit Sub
                                End If

                                pi.SetValue(obj, enumvalue)
                                objCbo.Text = enumvalue.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumvalue)
                                    Next
                                End If
                                My.Forms.frmGearTrax.picScreen.Refresh()
                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The pattern is copied to every part. Unlike the pattern cases of the
                            ' other branches, this one also repaints the drawing.
                            Case "Teeth_To_Pattern"
                                Dim enumVal As WormGearSet.TeethToPattern =
                                [Enum].Parse(GetType(WormGearSet.TeethToPattern), sender.text)
                                pi.SetValue(obj, enumVal)
                                objCbo.Text = enumVal.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumVal)
                                    Next
                                End If
                                My.Forms.frmGearTrax.picScreen.Refresh()
                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' What is created, the worm, the wheel or both, changes what is drawn,
                            ' so the screen is repainted.
                            Case "Create_Worm_and_or_Wheel"

                                ' The creation choice is copied to every part, and the combo text
                                ' is written once more after the loop with the same value.
                                Dim enumvalue As WormGearSet.CreateWormWheel =
                                   [Enum].Parse(GetType(WormGearSet.CreateWormWheel), sender.text)

                                pi.SetValue(obj, enumvalue)
                                objCbo.Text = enumvalue.ToString


                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumvalue)
                                    Next
                                End If
                                objCbo.Text = enumvalue.ToString
                                My.Forms.frmGearTrax.picScreen.Refresh()
                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                        End Select
                    End If
                Next

            ElseIf TypeOf (objCbo.Components(1)) Is SplineExternal Then
                ' The external spline branch can meet internal splines among items 2 onward, so
                ' several of its copy loops test each part's type.
                Dim obj As SplineExternal

                obj = objCbo.Components(1)
                For Each pi As System.Reflection.PropertyInfo In GetType(SplineExternal).GetProperties()
                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            ' The same undo recording, stored in the spline undo list.
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                ' The undo value comes from the first spline only.
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoSplines.Add(objUndo)

                            End If
                        End With

                        Select Case objCbo.PropertyName
                            Case "Spline_Gages_EXT"

                                ' Without PRO the notice is shown, but the tabs and values are
                                ' still refreshed and the list is hidden. The gage setting keeps
                                ' its old value.
                                If DefaultGTX.PROMode = True Then
                                    ' In PRO mode the gage choice goes to the first part only.
                                    Dim CADCreatingGoNoGo As SplineExternal.CADCreatingGoNoGo =
                                        [Enum].Parse(GetType(SplineExternal.CADCreatingGoNoGo), sender.text)
                                    pi.SetValue(obj, CADCreatingGoNoGo)

                                    objCbo.Text = CADCreatingGoNoGo.ToString

                                Else
                                    MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)

                                End If


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Units"

                                Dim enumval As ciUnits = [Enum].Parse(GetType(ciUnits), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        ' A combo can hold external and internal splines together.
                                        ' pi belongs to SplineExternal, and PropertyInfo.SetValue
                                        ' raises TargetException on an object of another type, so
                                        ' a SplineInternal needs its own property, looked up by
                                        ' the same name.
                                        If TypeOf (objCbo.Components(i)) Is SplineInternal Then
                                            ' GetProperties on SplineInternal runs again for each
                                            ' internal part, inside the loop over the parts.
                                            For Each pi1 As System.Reflection.PropertyInfo In GetType(SplineInternal).GetProperties()
                                                If pi1.Name = objCbo.PropertyName() Then
                                                    Dim obj1 As SplineInternal
                                                    obj1 = objCbo.Components(i)
                                                    pi1.SetValue(obj1, enumval)
                                                End If
                                            Next
                                        Else


                                            ' Parts that are not SplineInternal are assigned to a
                                            ' SplineExternal variable, so they must be external
                                            ' splines.
                                            obj = objCbo.Components(i)
                                            pi.SetValue(obj, enumval)
                                        End If
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "Standard"

                                ' InternationalStandard is declared on SplineInherit, so one
                                ' parsed value fits the property on both spline types.
                                Dim enumval As SplineInherit.InternationalStandard = [Enum].Parse(GetType(SplineInherit.InternationalStandard), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        If TypeOf (objCbo.Components(i)) Is SplineInternal Then
                                            For Each pi1 As System.Reflection.PropertyInfo In GetType(SplineInternal).GetProperties()
                                                If pi1.Name = objCbo.PropertyName() Then
                                                    Dim obj1 As SplineInternal
                                                    obj1 = objCbo.Components(i)
                                                    pi1.SetValue(obj1, enumval)
                                                End If
                                            Next
                                        Else


                                            obj = objCbo.Components(i)
                                            pi.SetValue(obj, enumval)
                                        End If
                                    Next
                                End If


                                ' DIN 5480 takes its reference diameter and modification from the
                                ' internal spline's module and tooth count, so these are set
                                ' before the boxes are rebuilt.
                                If enumval = SplineInherit.InternationalStandard.DIN_5480 Then

                                    ' The reference diameter and modification are computed from
                                    ' objSplineINT's module and tooth count, whichever parts the
                                    ' combo lists.
                                    My.Forms.frmGearTrax.SetDIN5480_Ref_Dia_and_Modification(DefaultGTX.objSplineINT.dblModule,
                                                                                             DefaultGTX.objSplineINT.intNumberOfTeeth)
                                End If
                                ' The spline boxes depend on the standard, so they are rebuilt
                                ' before the tabs are redrawn and the values reset.
                                RebuildSplineBoxes()

                                UpdateTABs()

                                Call ResetValues(colActive)
                                ' The expanded panel also shows values that depend on the
                                ' standard, so it is reset too.
                                ResetValues(colExpandedCollection)


                                List1.Visible = False
                                Exit Sub


                            ' The root and fit choice is copied to all parts, and internal splines
                            ' receive it through their own property.
                            Case "Root_and_Fit"

                                Dim enumval As SplineInherit.RootAndFit = [Enum].Parse(GetType(SplineInherit.RootAndFit), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        If TypeOf (objCbo.Components(i)) Is SplineInternal Then
                                            For Each pi1 As System.Reflection.PropertyInfo In GetType(SplineInternal).GetProperties()
                                                If pi1.Name = objCbo.PropertyName() Then
                                                    Dim obj1 As SplineInternal
                                                    obj1 = objCbo.Components(i)
                                                    pi1.SetValue(obj1, enumval)
                                                End If
                                            Next
                                        Else


                                            obj = objCbo.Components(i)
                                            pi.SetValue(obj, enumval)
                                        End If
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub
                            ' The DIN manufacturing method parses to
                            ' SplineExternal.ManufacturingMethod and is copied to all parts,
                            ' internal ones through their own property.
                            Case "Manufacturing_Method_DIN"

                                Dim enumval As SplineExternal.ManufacturingMethod = [Enum].Parse(GetType(SplineExternal.ManufacturingMethod), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        If TypeOf (objCbo.Components(i)) Is SplineInternal Then
                                            For Each pi1 As System.Reflection.PropertyInfo In GetType(SplineInternal).GetProperties()
                                                If pi1.Name = objCbo.PropertyName() Then
                                                    Dim obj1 As SplineInternal
                                                    obj1 = objCbo.Components(i)
                                                    pi1.SetValue(obj1, enumval)
                                                End If
                                            Next
                                        Else


                                            obj = objCbo.Components(i)
                                            pi.SetValue(obj, enumval)
                                        End If
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' The tolerance class is set on the first part only.
                            Case "Tolerance_Class"

                                Dim enumval As SplineExternal.enumTolerance_Class = [Enum].Parse(GetType(SplineExternal.enumTolerance_Class), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "Tolerance_Grade"
                                ' The grade is assigned to objSplineEXT as text, without
                                ' reflection or parsing. Only that object changes, whichever parts
                                ' the combo lists.
                                objSplineEXT.Tolerance_Grade = sender.Text

                                objCbo.Text = sender.text

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The ANSI fit class goes to the first part only.
                            Case "intClassFitANSI"

                                Dim enumval As SplineExternal.enmSplineFitClass = [Enum].Parse(GetType(SplineExternal.enmSplineFitClass), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' The JIS fit class goes to the first part only.
                            Case "intClassFitJIS"

                                Dim enumval As SplineExternal.enmSplineFitClassJIS = [Enum].Parse(GetType(SplineExternal.enmSplineFitClassJIS), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Deviation"

                                ' The deviation goes to the first part only, before both panels
                                ' are refreshed.
                                Dim enumval As SplineExternal.enmTolerance_Position = [Enum].Parse(GetType(SplineExternal.enmTolerance_Position), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString


                                ' The deviation also changes values in the expanded panel, so that
                                ' panel is reset before the active screen.
                                ResetValues(colExpandedCollection)


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The JIS tolerance class goes to the first part only.
                            Case "Tolerance_Class_JIS"

                                Dim enumval As SplineExternal.enumTolerance_ClassJIS = [Enum].Parse(GetType(SplineExternal.enumTolerance_ClassJIS), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                        End Select

                    End If
                Next


            ElseIf TypeOf (objCbo.Components(1)) Is SplineInternal Then


                ' In the internal spline branch, Units is the only case that copies its value to
                ' other parts.
                Dim obj As SplineInternal


                obj = objCbo.Components(1)

                For Each pi As System.Reflection.PropertyInfo In GetType(SplineInternal).GetProperties()


                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            ' The same undo recording, stored in the spline undo list shared with
                            ' external splines.
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                ' The undo value comes from the first internal spline only.
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoSplines.Add(objUndo)

                            End If
                        End With

                        Select Case objCbo.PropertyName

                            Case "Spline_Gages_INT"

                                ' Without PRO the notice is shown and the gage setting is
                                ' unchanged, but the screen is still refreshed.
                                If DefaultGTX.PROMode = True Then
                                    ' In PRO mode the gage choice goes to the first part only.
                                    Dim CADCreatingGoNoGo As SplineInternal.CADCreatingGoNoGo =
                                        [Enum].Parse(GetType(SplineInternal.CADCreatingGoNoGo), sender.text)
                                    pi.SetValue(obj, CADCreatingGoNoGo)

                                    objCbo.Text = CADCreatingGoNoGo.ToString
                                Else
                                    MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)

                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Units"

                                Dim enumval As ciUnits = [Enum].Parse(GetType(ciUnits), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Tolerance_Class"
                                ' The tolerance class goes to the first internal spline only.
                                Dim enumval As SplineInternal.enumTolerance_Class = [Enum].Parse(GetType(SplineInternal.enumTolerance_Class), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Tolerance_Grade"
                                ' As with the external spline, only objSplineINT takes the grade
                                ' text.
                                objSplineINT.Tolerance_Grade = sender.Text

                                objCbo.Text = sender.text

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub
                            Case "intClassFitANSI"
                            ' Unlike the external Deviation case, this case does not reset
                            ' colExpandedCollection before the refresh.
                            Case "Deviation"
                                Dim enumval As SplineInternal.enmTolerance_Position = [Enum].Parse(GetType(SplineInternal.enmTolerance_Position), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Tolerance_Class_JIS"
                                ' The JIS tolerance class goes to the first part only.
                                Dim enumval As SplineInternal.enumTolerance_ClassJIS = [Enum].Parse(GetType(SplineInternal.enumTolerance_ClassJIS), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "What's Next"


                        End Select

                    End If
                Next

            ElseIf TypeOf (objCbo.Components(1)) Is CycloidalSet Then


                ' In the cycloidal branch, every case copies its value to every part of the set.
                Dim obj As CycloidalSet


                obj = objCbo.Components(1)

                For Each pi As System.Reflection.PropertyInfo In GetType(CycloidalSet).GetProperties()


                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            ' The same undo recording, stored in the cycloidal undo list.
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoCycloidal.Add(objUndo)

                            End If
                        End With

                        Select Case objCbo.PropertyName

                            Case "Units"

                                Dim enumval As ciUnits = [Enum].Parse(GetType(ciUnits), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The set type is copied to every part before the notice is shown.
                            Case "Type_of_Set"
                                Dim enumval As CycloidalSet.TypeOfSet = [Enum].Parse(GetType(CycloidalSet.TypeOfSet), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If

                                ' The value is stored before the notice, so Dual_Cycloidal is kept
                                ' after the message is closed.
                                If enumval = CycloidalSet.TypeOfSet.Dual_Cycloidal Then

                                    MessageBox.Show("This is an experimental release of the Dual Cycloidal set.",
                                                      "GearTrax", MessageBoxButtons.OK)

                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            ' The tangency is copied to every part.
                            Case "Tangency"
                                Dim enumval As CycloidalSet.CycloidTangency = [Enum].Parse(GetType(CycloidalSet.CycloidTangency), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            ' What is created, lobes, pins or both, is copied to every part of the
                            ' set.
                            Case "Create_Lobes_and_or_Pins"
                                ' CycloidalCreation is declared outside CycloidalSet, and the
                                ' parsed value is written through pi to each part.
                                Dim enumval As CycloidalCreation = [Enum].Parse(GetType(CycloidalCreation), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString
                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "What's Next"

                        End Select

                    End If
                Next
            ElseIf TypeOf (objCbo.Components(1)) Is Elliptical Then


                ' In the elliptical branch, both handled cases copy their value to every part.
                Dim obj As Elliptical

                obj = objCbo.Components(1)

                For Each pi As System.Reflection.PropertyInfo In GetType(Elliptical).GetProperties()


                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoSplines.Add(objUndo)

                            End If
                        End With

                        Select Case objCbo.PropertyName
                            Case "Units"

                                Dim enumval As ciUnits = [Enum].Parse(GetType(ciUnits), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString

                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If


                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                            Case "Create_in_CAD"
                                ' Create_in_CAD parses to EllipticalCreation, which is declared
                                ' outside Elliptical, and the value is copied to every part.
                                Dim enumval As EllipticalCreation = [Enum].Parse(GetType(EllipticalCreation), sender.text)

                                pi.SetValue(obj, enumval)
                                objCbo.Text = enumval.ToString
                                If objCbo.Components.Count > 1 Then
                                    For i = 2 To objCbo.Components.Count
                                        obj = objCbo.Components(i)
                                        pi.SetValue(obj, enumval)
                                    Next
                                End If

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                            Case "What's Next"

                        End Select

                    End If
                Next

            ElseIf TypeOf (objCbo.Components(1)) Is FormControls Then

            ElseIf TypeOf (objCbo.Components(1)) Is AssyPosition Then

                ' For AssyPosition, reflection only confirms that a property named PropertyName
                ' exists. The SpurBalance case then writes that property directly.
                Dim obj As AssyPosition
                obj = objCbo.Components(1)
                For Each pi As System.Reflection.PropertyInfo In GetType(AssyPosition).GetProperties()
                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoSplines.Add(objUndo)

                            End If
                        End With

                        ' Only SpurBalance is handled. It is set directly on the first part, not
                        ' through reflection.
                        Select Case objCbo.PropertyName


                            Case "SpurBalance"
                                Dim enumValue As AssyPosition.Balance =
                                    [Enum].Parse(GetType(AssyPosition.Balance), sender.text)
                                ' The balance is set on the first AssyPosition only.
                                obj.SpurBalance = enumValue

                                objCbo.Text = enumValue.ToString

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub


                        End Select

                    End If

                Next

            ElseIf TypeOf (objCbo.Components(1)) Is AssemblyGTX Then
                Dim obj As AssemblyGTX
                obj = objCbo.Components(1)
                For Each pi As System.Reflection.PropertyInfo In GetType(AssemblyGTX).GetProperties()

                    If pi.Name = objCbo.PropertyName() Then

                        Dim objUndo As New UndoRedoItem
                        With objUndo
                            ' The same undo recording, stored in the spur undo list, since this
                            ' mode belongs to the spur screen.
                            If .strPropertyName = objCbo.PropertyName = False Then


                                .strPropertyName = objCbo.PropertyName
                                .strPropertyValue = pi.GetValue(obj)

                                For Each objItem In objCbo.Components
                                    .Components.Add(objItem)
                                Next
                                colUndoSpur.Add(objUndo)

                            End If
                        End With

                        Select Case objCbo.PropertyName


                            ' For AssemblyGTX, too, reflection only confirms the property's name,
                            ' and the mode is then written directly.
                            Case "Spur_Gear_Mode"
                                Dim SpurGearMode1 As SpurGearMode =
                                    [Enum].Parse(GetType(SpurGearMode), sender.text)
                                ' The mode is set on the first assembly object only.
                                obj.Spur_Gear_Mode = SpurGearMode1

                                objCbo.Text = SpurGearMode1.ToString
                                ' The two column headers follow the mode. PINION and GEAR come
                                ' from the current language, while FACE, EXTERNAL, INTERNAL and
                                ' RACK are fixed text.
                                Select Case SpurGearMode1

                                    Case SpurGearMode.External_Set
                                        ' Example: Internal_Set sets the headers to EXTERNAL and
                                        ' INTERNAL whatever the language. A mode not listed here
                                        ' leaves both headers unchanged.
                                        lblSpurGear1.Text = objOptions.Language.PINION.ToString
                                        lblSpurGear2.Text = objOptions.Language.GEAR.ToString
                                    Case SpurGearMode.Face_Gear_Set
                                        lblSpurGear1.Text = "FACE"
                                        lblSpurGear2.Text = objOptions.Language.PINION.ToString
                                    Case SpurGearMode.Internal_Set
                                        lblSpurGear1.Text = "EXTERNAL"
                                        lblSpurGear2.Text = "INTERNAL"
                                    Case SpurGearMode.Rack_and_Pinion
                                        lblSpurGear1.Text = objOptions.Language.PINION.ToString
                                        lblSpurGear2.Text = "RACK"

                                End Select

                                UpdateTABs()

                                Call ResetValues(colActive)

                                List1.Visible = False
                                Exit Sub

                        End Select
                    End If


                Next pi


            ElseIf TypeOf (objCbo.Components(1)) Is Style Then

                ' Style and Options changes keep no undo step, and each is saved to the options
                ' file at once.
                Select Case objCbo.PropertyName

                    ' The entry names which colour slot to edit. The colour itself comes from the
                    ' dialog.
                    Case "cboColorsOption"
                        Dim colorOption As ColorOptions = [Enum].Parse(GetType(ColorOptions), sender.Text)
                        ' The colour dialog opens on the current colour and writes back only on
                        ' OK, so Cancel leaves the style unchanged.
                        With My.Forms.frmGearTrax.ColorDialog1
                            ' FullOpen opens the dialog with its custom colour section already
                            ' shown.
                            .FullOpen = True
                            Select Case colorOption
                                Case ColorOptions.GearTrax_Frame
                                    ' Each case first loads the dialog with the stored colour, so
                                    ' the picker opens on the current value.
                                    .Color = objOptions.Style.Color_GearTrax_Frame
                                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.Color_GearTrax_Frame = .Color
                                        ' Panel colours also store a lower and an upper gradient
                                        ' shade, both derived from the chosen colour. All three
                                        ' must be updated together, or the gradient no longer
                                        ' matches the base colour.
                                        objOptions.Style.Color_GearTrax_Frame_Lower = GetGradientColor(.Color, False)
                                        ' GetGradientColor is called with False for the lower
                                        ' shade and True for the upper one, both from the colour
                                        ' just picked.
                                        objOptions.Style.Color_GearTrax_Frame_Upper = GetGradientColor(.Color, True)
                                    End If

                                Case ColorOptions.Main_Screen
                                    .Color = objOptions.Style.Color_Main_Screen
                                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.Color_Main_Screen = .Color
                                        objOptions.Style.Color_Main_Screen_Lower = GetGradientColor(.Color, False)
                                        objOptions.Style.Color_Main_Screen_Upper = GetGradientColor(.Color, True)
                                    End If

                                Case ColorOptions.Graphic_Screen
                                    .Color = objOptions.Style.Color_Graphics_Screen

                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.Color_Graphics_Screen = .Color
                                        objOptions.Style.Color_Graphics_Screen_Lower = GetGradientColor(.Color, False)
                                        objOptions.Style.Color_Graphics_Screen_Upper = GetGradientColor(.Color, True)
                                    End If
                                Case ColorOptions.Textbox
                                    .Color = objOptions.Style.Color_Textbox

                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.Color_Textbox = .Color
                                        objOptions.Style.Color_Textbox_Lower = GetGradientColor(.Color, False)
                                        objOptions.Style.Color_Textbox_Upper = GetGradientColor(.Color, True)
                                    End If

                                Case ColorOptions.Textbox_Readonly

                                    .Color = objOptions.Style.Color_Textbox_Readonly

                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        ' Inside the With block,
                                        ' My.Forms.frmGearTrax.ColorDialog1.Color and .Color name
                                        ' the same property of the same dialog.
                                        objOptions.Style.Color_Textbox_Readonly = My.Forms.frmGearTrax.ColorDialog1.Color
                                        objOptions.Style.Color_Textbox_Readonly_Lower = GetGradientColor(.Color, False)
                                        objOptions.Style.Color_Textbox_Readonly_Upper = GetGradientColor(.Color, True)
                                    End If

                                ' Border, mouse-over and line colours are single colours with no
                                ' gradient shades.
                                Case ColorOptions.Textbox_Border

                                    .Color = objOptions.Style.Color_Textbox_Border

                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                                        objOptions.Style.Color_Textbox_Border = My.Forms.frmGearTrax.ColorDialog1.Color
                                    End If

                                Case ColorOptions.Mouse_Over_Controls
                                    .Color = objOptions.Style.Color_Mouse_Over


                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.Color_Mouse_Over = My.Forms.frmGearTrax.ColorDialog1.Color
                                    End If

                                Case ColorOptions.Base_Line
                                    .Color = objOptions.Style.Color_Base_Line
                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.Color_Base_Line = My.Forms.frmGearTrax.ColorDialog1.Color
                                    End If

                                Case ColorOptions.Pitch_Line
                                    .Color = objOptions.Style.Color_Pitch_Line
                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.Color_Pitch_Line = My.Forms.frmGearTrax.ColorDialog1.Color
                                    End If

                                Case ColorOptions.Component_1

                                    .Color = objOptions.Style.Color_Component_1
                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        ' Only the two component colours call SetComponentColors.
                                        ' The panel, line and border colours are followed only by
                                        ' the repaint after saving.
                                        objOptions.Style.Color_Component_1 = My.Forms.frmGearTrax.ColorDialog1.Color
                                        ' The component colours are applied to the parts on screen
                                        ' as soon as they are chosen.
                                        SetComponentColors()
                                    End If

                                Case ColorOptions.Component_2
                                    .Color = objOptions.Style.Color_Component_2
                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.Color_Component_2 = My.Forms.frmGearTrax.ColorDialog1.Color
                                        SetComponentColors()
                                    End If

                            End Select
                        End With
                        ' Options are saved after the dialog, whether it was accepted or
                        ' cancelled. After a cancel, the unchanged values are written again.
                        SaveOptionsGTX()
                        ' Unlike the part branches, this branch calls neither UpdateTABs nor
                        ' ResetValues. It only hides the list and repaints.
                        List1.Visible = False
                        My.Forms.frmGearTrax.picScreen.Refresh()
                        Exit Sub

                    Case "cboFontOptions"

                        ' The entry names which font slot to edit. The font and its colour come
                        ' from the dialog.
                        Dim fontColor As FontOptions = [Enum].Parse(GetType(FontOptions), sender.Text)

                        ' The font dialog shows its colour picker, so one dialog sets both the
                        ' font and its colour.
                        With My.Forms.frmGearTrax.FontDialog1
                            Select Case fontColor
                                Case FontOptions.Column_Label
                                    ' Each case loads the dialog with the stored font and colour,
                                    ' and writes both back only on OK.
                                    .Font = objOptions.Style.FontColumnLabel
                                    .ShowColor = True
                                    .Color = objOptions.Style.Color_Font_Column_Label
                                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.FontColumnLabel = .Font
                                        objOptions.Style.Color_Font_Column_Label = .Color

                                    End If

                                Case FontOptions.Text_Box
                                    .Font = objOptions.Style.FontTextbox
                                    .ShowColor = True
                                    .Color = objOptions.Style.Color_Font_Textbox

                                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.FontTextbox = .Font
                                        objOptions.Style.Color_Font_Textbox = .Color


                                    End If

                                Case FontOptions.Typical_Label
                                    .Font = objOptions.Style.FontLabel
                                    .ShowColor = True
                                    .Color = objOptions.Style.Color_Font_TypicalLabel

                                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                        objOptions.Style.FontLabel = .Font
                                        objOptions.Style.Color_Font_TypicalLabel = .Color


                                    End If

                            End Select
                        End With
                        ' This branch repaints nothing after saving. The colour and line weight
                        ' branches refresh picScreen.
                        SaveOptionsGTX()
                        List1.Visible = False
                        Exit Sub


                    Case "cboLineWeight"
                        Dim LineWeight As Options.LineWeight =
                            [Enum].Parse(GetType(Options.LineWeight), sender.text)

                        ' The line weight is saved and the drawing repainted, so the new weight
                        ' shows at once.
                        objOptions.Line_Weight = LineWeight
                        ' The combo shows the parsed member name. The colour and font cases leave
                        ' the combo text as it was.
                        objCbo.Text = LineWeight.ToString
                        SaveOptionsGTX()

                        List1.Visible = False
                        My.Forms.frmGearTrax.picScreen.Refresh()
                        Exit Sub

                End Select


            ElseIf TypeOf (objCbo.Components(1)) Is Options Then

                ' obj is set only in Case Else. The named cases write straight to objOptions.
                Dim obj As Options

                Select Case objCbo.PropertyName
                    Case "cboImageQuality"
                        ' The named options from here to CAD version are written to objOptions and
                        ' saved at once, with no undo step, no tab redraw and no value reset.
                        Dim enumVal As Options.Smoothing = [Enum].Parse(GetType(Options.Smoothing), sender.text)

                        objOptions.Image_Quality = enumVal
                        objCbo.Text = enumVal.ToString
                        SaveOptionsGTX()

                        List1.Visible = False
                        My.Forms.frmGearTrax.picScreen.Refresh()
                        Exit Sub

                    Case "Default_Units"
                        Dim enumVal As ciUnits = [Enum].Parse(GetType(ciUnits), sender.text)

                        ' Only objOptions changes. The units already stored on the parts stay as
                        ' they were.
                        objOptions.Default_Units = enumVal
                        objCbo.Text = enumVal.ToString
                        SaveOptionsGTX()

                        List1.Visible = False
                        My.Forms.frmGearTrax.picScreen.Refresh()
                        Exit Sub

                    Case "Involute_Precision"
                        Dim enumVal As Options.InvolutePrecision = [Enum].Parse(GetType(Options.InvolutePrecision), sender.text)

                        objOptions.Involute_Precision = enumVal
                        objCbo.Text = enumVal.ToString
                        SaveOptionsGTX()

                        List1.Visible = False
                        My.Forms.frmGearTrax.picScreen.Refresh()
                        Exit Sub

                    Case "Decimal_Places"
                        Dim enumVal As Options.enmDecimalPlaces = [Enum].Parse(GetType(Options.enmDecimalPlaces), sender.text)

                        objOptions.Decimal_Places = enumVal
                        objCbo.Text = enumVal.ToString
                        SaveOptionsGTX()

                        List1.Visible = False
                        My.Forms.frmGearTrax.picScreen.Refresh()
                        Exit Sub

                    Case "Tooth_Creation"
                        Dim enumVal As Options.enmToothCreation = [Enum].Parse(GetType(Options.enmToothCreation), sender.text)

                        objOptions.Tooth_Creation = enumVal
                        objCbo.Text = enumVal.ToString
                        SaveOptionsGTX()

                        List1.Visible = False
                        My.Forms.frmGearTrax.picScreen.Refresh()
                        Exit Sub

                    Case "cboCADVersion"
                        ' The CAD version parses to Options.SWVersion and is saved with the other
                        ' options.
                        Dim enumVal As Options.SWVersion = [Enum].Parse(GetType(Options.SWVersion), sender.text)

                        objOptions.CAD_Version = enumVal
                        objCbo.Text = enumVal.ToString
                        SaveOptionsGTX()

                        List1.Visible = False
                        My.Forms.frmGearTrax.picScreen.Refresh()
                        Exit Sub

                    Case "Language_Selector"
                        ' The current language is saved before CurrentLanguage changes. Saving
                        ' after the change would write it under the new language.
                        SaveLanguage()

                        Dim enumVal As Languages = [Enum].Parse(GetType(Languages), sender.text)

                        objOptions.CurrentLanguage = enumVal
                        objCbo.Text = enumVal.ToString
                        ' The new language is loaded before the tabs are redrawn, so the labels
                        ' use it.
                        OpenLanguage()
                        UpdateTABs()
                        List1.Visible = False
                        ' The options are saved after the switch, so the stored CurrentLanguage is
                        ' the new language.
                        SaveOptionsGTX()

                        List1.Visible = False
                        Exit Sub

                    Case Else

                        ' Here the first component is the Options object that the combo edits. In
                        ' the named cases above, objOptions is used instead.
                        obj = objCbo.Components(1)

                        ' Here reflection only confirms that a property with the combo's name
                        ' exists on Options. Each case then writes that property directly on obj.
                        For Each pi As System.Reflection.PropertyInfo In GetType(Options).GetProperties()


                            If pi.Name = objCbo.PropertyName() Then
                                Select Case objCbo.PropertyName
                                    Case "Component_Creation_External_Tooth_Thickness"

                                        Dim MMCext As Options.MMCext = [Enum].Parse(GetType(Options.MMCext), sender.text)

                                        obj.Component_Creation_External_Tooth_Thickness = MMCext

                                        objCbo.Text = MMCext.ToString
                                        UpdateTABs()
                                        Call ResetValues(colActive)

                                        List1.Visible = False
                                        ' Exit For leaves only the loop, so the tail below runs
                                        ' ResetValues a second time and hides the list again.
                                        Exit For

                                    ' MMCmajorDia serves both the external and the internal major
                                    ' diameter. Each case writes its own property.
                                    Case "Component_Creation_Major_Diameter_Ext"

                                        Dim MMCmajorDia As Options.MMCmajorDia = [Enum].Parse(GetType(Options.MMCmajorDia), sender.text)

                                        obj.Component_Creation_Major_Diameter_Ext = MMCmajorDia

                                        objCbo.Text = MMCmajorDia.ToString
                                        UpdateTABs()
                                        Call ResetValues(colActive)

                                        List1.Visible = False
                                        Exit For

                                    Case "Component_Creation_Minor_Diameter_Ext"

                                        Dim MMCminorDia As Options.MMCminorDia = [Enum].Parse(GetType(Options.MMCminorDia), sender.text)

                                        obj.Component_Creation_Minor_Diameter_Ext = MMCminorDia

                                        objCbo.Text = MMCminorDia.ToString


                                        UpdateTABs()
                                        Call ResetValues(colActive)

                                        List1.Visible = False
                                        Exit For
                                    ' The internal space width uses its own enum, MMCint, and
                                    ' writes only its own property.
                                    Case "Component_Creation_Internal_Space_Width"

                                        Dim MMCint As Options.MMCint = [Enum].Parse(GetType(Options.MMCint), sender.text)

                                        obj.Component_Creation_Internal_Space_Width = MMCint

                                        objCbo.Text = MMCint.ToString


                                        UpdateTABs()
                                        Call ResetValues(colActive)

                                        List1.Visible = False
                                        Exit For
                                    Case "Component_Creation_Major_Diameter_Int"

                                        Dim MMCmajorDia As Options.MMCmajorDia = [Enum].Parse(GetType(Options.MMCmajorDia), sender.text)

                                        obj.Component_Creation_Major_Diameter_Int = MMCmajorDia

                                        objCbo.Text = MMCmajorDia.ToString

                                        UpdateTABs()
                                        Call ResetValues(colActive)

                                        List1.Visible = False
                                        Exit For

                                    Case "Component_Creation_Minor_Diameter_Int"

                                        Dim MMCminorDia As Options.MMCminorDia = [Enum].Parse(GetType(Options.MMCminorDia), sender.text)

                                        obj.Component_Creation_Minor_Diameter_Int = MMCminorDia

                                        objCbo.Text = MMCminorDia.ToString


                                        UpdateTABs()
                                        Call ResetValues(colActive)

                                        List1.Visible = False
                                        Exit For
                                End Select
                            End If
                        Next pi

                End Select

            Else

            End If
        End If
        ' This tail is reached when no case exits the method: an unmatched property name, an
        ' unhandled branch, or an Options case that ends with Exit For. The active screen is
        ' refreshed and the list is closed.
        Call ResetValues(colActive)
        ' List1 is hidden here on every path that reaches the tail, including selections made
        ' while the active control is not a ComboBoxKC.
        List1.Visible = False

    End Sub

#End Region 'Methods

End Class
