' Runs the form's startup sequence and drives a single floating text box, Text1, that edits
' whichever custom control is held in objActiveControl. Key presses in Text1 either filter input
' or commit the edit through Text1_LostFocus. That handler dispatches on the active control's
' type. Caption edits are written by reflection into the matching property of objOptions.Language,
' and value edits go to type-specific handlers followed by a full recalculation. ResetValuesAll
' then pushes recalculated values back into the control collections of the current tab.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
    End Sub

    ''' <summary>
    ''' Startup order matters: options load in two stages around the form setup, each separated by a
    ''' pause, and the first full recalculation only runs after both stages.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadOptionsGTX_1ST()

        WAIT(500)

        'Set up form controls
        aw()

        WAIT(500)

        LoadOptionsGTX_2ND()

        RecalculateALL()

        ' colActive is pointed at the spur collection before switching to the Spur_Helical screen,
        ' so the active collection and the visible tab start out matching.
        colActive = colControlsSpur

        SwitchComponentScreen(FormControls.enmGearTraxTabs.Spur_Helical)

        ' Both this form and frmGearTrax are taken out of topmost mode before the final
        ' recalculation and update check.
        My.Forms.frmGearTrax.TopMost = False
        TopMost = False


        RecalculateALL()

        CheckForUpdate()
    End Sub

    ''' <summary>
    ''' Recalculates, resets only the collections of the tab that is currently selected, always
    ''' resets the options collection, then recalculates again. Text1_LostFocus calls this after
    ''' every committed value edit.
    ''' </summary>
    Public Sub ResetValuesAll()

        ' Recalculating first means the values pushed into the controls below come from the
        ' current inputs rather than stale results.
        RecalculateALL()

        'Save to form controls
        Select Case objFormControls.GearTraxTabs
            Case FormControls.enmGearTraxTabs.Spur_Helical
                ResetValue(colControlsSpur)
                ResetValue(colControlsForm)

                Dim add As Boolean = True
                ResetValue(colSpurExpBacklash)
                ResetValue(colSpurExpBalance)
                ResetValue(colSpurExpCAD)
                ResetValue(colSpurExpCenterDist)
                ResetValue(colSpurExpAGMA)
                ResetValue(colSpurExpDIN)
                ResetValue(colSpurExpISO1328)
                ResetValue(colSpurExpContactRatio)
                ResetValue(colSpurExpCrowning)
                ResetValue(colSpurExpHub)
                ResetValue(colSpurExpHunting)
                ResetValue(colSpurExpInspect)
                ResetValue(colSpurExpOperating)
                ResetValue(colSpurExpOptions)
                ResetValue(colSpurExpPA)
                ResetValue(colSpurExpProfileMod)
                ResetValue(colSpurExpSizingLoading)
                ResetValue(colSpurExpSizingFactors)
                ResetValue(colSpurExpSizingBending)
                ResetValue(colSpurExpSizingPitting)
                ResetValue(colSpurExpTIF)
                ResetValue(colSpurExpTipRadius)
                ResetValue(colSpurExpToothThickness)
                ResetValue(colSpurExpSpaceWidth)
                ResetValue(colSpurExpTopping)
                ResetValue(colSpurExpPlanet)
            Case FormControls.enmGearTraxTabs.Bevel_Gears
                ResetValue(colControlsBevel)
                ResetValue(colBevelExpCrowning)
                ResetValue(colBevelExpCAD)
                ResetValue(colBevelExpHub)
                ResetValue(colBevelExpInspect)
                ResetValue(colBevelExpHunting)
                ResetValue(colBevelExpDIN)
            Case FormControls.enmGearTraxTabs.Sprockets
                ResetValue(colControlsSprocket)
                ResetValue(colSprocketExpCAD)
                ResetValue(colSprocketExpHub)
            Case FormControls.enmGearTraxTabs.Synchronous_Belt_Pulleys
                ResetValue(colControlsGearBelt)
                ResetValue(colGearBeltExpCAD)
                ResetValue(colGearBeltExpHub)
            Case FormControls.enmGearTraxTabs.Belt_Pulleys
                ResetValue(colControlsBeltPulleys)
                ResetValue(colBeltPulleysExpCAD)
                ResetValue(colBeltPulleysExpHub)
            Case FormControls.enmGearTraxTabs.Worm_Gears
                ResetValue(colControlsWormGears)
                ResetValue(colWormGearsExpCAD)
                ResetValue(colWormGearsExpCrowning)
                ResetValue(colWormGearsExpHub)
                ResetValue(colWormGearsExpInspect)
                ResetValue(colWormGearsExpOptions)
            Case FormControls.enmGearTraxTabs.Splines
                ResetValue(colControlsSplines)
                ResetValue(colSplinesExpCAD)
                ResetValue(colSplinesExpAnnotate)
                ResetValue(colSplinesExpChart)
                ResetValue(colSplinesExpOptions)
                ResetValue(colSplinesExpDiameters)
                ResetValue(colSplinesExpInternalInspect)
                ResetValue(colSplinesExpExternalInspect)
                ResetValue(colSplinesExpToothTipRadius)
                ResetValue(colSplinesExpWidths)
                ResetValue(colSplinesExpGoNoGoEXT)
                ResetValue(colSplinesExpGoNoGoINT)
            Case FormControls.enmGearTraxTabs.Cycloidal
                ResetValue(colControlsCycloidal)
                ResetValue(colCycloidalExpCAD)
            Case FormControls.enmGearTraxTabs.Elliptical
                ResetValue(colControlsElliptical)
                ResetValue(colEllipticalExpCAD)
        End Select

        ' The options collection is reset whatever tab is selected, including a tab value that
        ' matches no case above.
        ResetValue(colControlsOptions)

        RecalculateALL()
    End Sub

    ''' <summary>
    ''' Recalculates both sizing objects before refreshing the four sizing collections, so the
    ''' collections show the new results; it uses ResetValues rather than ResetValue.
    ''' </summary>
    Private Sub ResetSizingValues()

        objSpurSizingp.Recalculate()
        objSpurSizingg.Recalculate()

        ResetValues(colSpurExpSizingLoading)
        ResetValues(colSpurExpSizingFactors)
        ResetValues(colSpurExpSizingBending)
        ResetValues(colSpurExpSizingPitting)

    End Sub

    ''' <summary>
    ''' Filters keys typed into the floating editor according to the type of control being edited;
    ''' Enter generally commits the edit by calling Text1_LostFocus directly.
    ''' </summary>
    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Text1.KeyPress


        If TypeOf (objActiveControl) Is NumericUpDownBoxKC Then
            ' Verify that the pressed key isn't CTRL, ALT or any non-numeric key.
            Dim objKC As NumericUpDownBoxKC = objActiveControl
            ' Unless the control uses a single value, only digits, Backspace and Enter are
            ' accepted. Any other key, for example a minus sign, commits the current text and is
            ' itself swallowed.
            If objKC.blnUseSingleValue = False Then
                If (IsNumeric(e.KeyChar)) Or (e.KeyChar = ControlChars.Back) Or (e.KeyChar = ControlChars.Cr) Then
                Else
                    Text1_LostFocus(sender, e)
                    e.Handled = True
                End If
            End If
        ElseIf TypeOf (objActiveControl) Is NotesButtonKC Then

            ' For notes, Shift+Enter is left alone so a line break can be typed, while a plain
            ' Enter commits. Exit Sub then skips the generic Enter/Escape handling below.
            If (e.KeyChar = ControlChars.Cr) And (ModifierKeys = Keys.Shift) Then
                'have carriage return
            ElseIf (e.KeyChar = ControlChars.Cr) Then

                'have carriage return and not SHIFT
                Text1_LostFocus(sender, e)
                e.Handled = True
            End If

            Exit Sub
        End If

        If e.KeyChar = ControlChars.Cr Then
            Text1_LostFocus(sender, e)
            e.Handled = True
        ElseIf e.KeyChar = ChrW(Keys.Escape) Then
            Text1.Visible = False
            Text1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Commits the editor's text to objActiveControl. Select Case True takes the first case whose
    ''' type test matches, so case order decides which handler runs.
    ''' </summary>
    Private Sub Text1_LostFocus(sender As Object, e As EventArgs) Handles Text1.LostFocus

        Select Case True

            Case TypeOf objActiveControl Is TextBoxKC
                Call TextboxKC_LostFocus(sender.text)

            Case TypeOf objActiveControl Is LabelKC
                Dim objKC As LabelKC
                ' myTextAtStart holds the text when editing began. An unchanged label caption
                ' exits with no recalculation, and the editor is only hidden when label editing is
                ' enabled.
                If myTextAtStart = sender.text Then
                    If chkEnableLabelEdit.Checked Then
                        Text1.Visible = False
                        Text1.Enabled = False
                    End If
                    Exit Sub
                Else
                    objKC = objActiveControl
                    ' A label with an empty PropertyName gets no caption change. The editor is
                    ' still hidden below.
                    If objKC.PropertyName <> "" Then
                        objKC.Text = sender.text

                        Dim Props() As Reflection.PropertyInfo
                        Dim Prop As Reflection.PropertyInfo
                        ' Finds the LanguageGTX property whose name exactly equals PropertyName
                        ' and stores the new caption in objOptions.Language, then refreshes every
                        ' label caption. If no name matches, nothing is stored and captions are
                        ' not refreshed.
                        Props = GetType(LanguageGTX).GetProperties()

                        For Each Prop In Props

                            If Prop.Name = objKC.PropertyName Then
                                Prop.SetValue(objOptions.Language, sender.Text)
                                ResetLabelTextALL()
                                Exit For
                            End If
                        Next

                    End If
                End If
                Text1.Visible = False
                Text1.Enabled = False
                ' Caption edits exit here, skipping the recalculation at the end of the method.
                Exit Sub

            Case TypeOf objActiveControl Is CheckBoxKC
                ' Unlike the label case, an unchanged check box caption exits without hiding or
                ' disabling the editor.
                If myTextAtStart = sender.text Then

                    Exit Sub
                Else
                    Dim objKC As CheckBoxKC
                    objKC = objActiveControl
                    If objKC.PropertyName <> "" Then
                        objKC.Text = sender.text

                        'set property value
                        Dim Props() As Reflection.PropertyInfo
                        Dim Prop As Reflection.PropertyInfo
                        Props = GetType(LanguageGTX).GetProperties()

                        For Each Prop In Props

                            If Prop.Name = objKC.PropertyName Then
                                Prop.SetValue(objOptions.Language, sender.Text)
                                ResetLabelTextALL()
                                Exit For
                            End If
                        Next

                    End If
                End If

                Text1.Visible = False
                Text1.Enabled = False
                Exit Sub
            ' This case has no Exit Sub, so after a button caption edit control falls through to
            ' the full recalculation and reset below.
            Case TypeOf objActiveControl Is ButtonTxtKC
                If myTextAtStart <> sender.text Then

                    Dim objKC As ButtonTxtKC
                    objKC = objActiveControl
                    If objKC.PropertyName <> "" Then

                        ' ButtonTxtKC exposes its caption through Text1 rather than Text.
                        objKC.Text1 = sender.text

                        'set property value
                        Dim Props() As Reflection.PropertyInfo
                        Dim Prop As Reflection.PropertyInfo
                        Props = GetType(LanguageGTX).GetProperties()

                        For Each Prop In Props

                            If Prop.Name = objKC.PropertyName Then
                                Prop.SetValue(objOptions.Language, sender.Text)
                                ResetLabelTextALL()
                                Exit For
                            End If
                        Next
                    End If
                End If
                Text1.Visible = False
                Text1.Enabled = False
            Case TypeOf objActiveControl Is SideButtonKC
                If myTextAtStart <> sender.text Then
                    Dim objKC As SideButtonKC
                    objKC = objActiveControl
                    If objKC.PropertyName <> "" Then
                        objKC.Text = sender.text
                        'set property value
                        Dim Props() As Reflection.PropertyInfo
                        Dim Prop As Reflection.PropertyInfo
                        Props = GetType(LanguageGTX).GetProperties()

                        For Each Prop In Props

                            If Prop.Name = objKC.PropertyName Then
                                Prop.SetValue(objOptions.Language, sender.Text)
                                ResetLabelTextALL()
                                Exit For
                            End If
                        Next

                    End If
                End If

                Text1.Visible = False
                Text1.Enabled = False
                Exit Sub

            ' Value edits for numeric, notes and tab controls are handed to their own handlers,
            ' then continue into the recalculation below.
            Case TypeOf objActiveControl Is NumericUpDownBoxKC

                NumericUpDownBoxKC_LostFocus(sender.text)
            Case TypeOf objActiveControl Is NotesButtonKC

                Notes_LostFocus(sender.text)
            Case TypeOf objActiveControl Is TabsKC
                SetTabsKC(sender.text)

        End Select

        ' The editor is hidden before recalculating. ResetValuesAll runs after UpdateTABs and
        ' recalculates twice more, so a single committed edit triggers three full recalculations.
        Text1.Visible = False
        Text1.Enabled = False

        'update sizes & recalculate!

        RecalculateALL()
        PIX.Refresh()

        UpdateTABs()

        ResetValuesAll()

        PIX.Focus()

        ' Records the mouse position at the moment the edit finished.
        myMouseTBLoation = Windows.Forms.Control.MousePosition
    End Sub

    ''' <summary>
    ''' Renames the tab at EditingTabNumber, then stores the new name in the LanguageGTX property
    ''' named by that tab's PropertyName. It assumes objActiveControl is a TabsKC and that
    ''' EditingTabNumber indexes an existing entry of colTabs.
    ''' </summary>
    Private Sub SetTabsKC(senderText As String)
        Dim objKC As TabsKC

        objKC = objActiveControl
        objKC.colTabs(objKC.EditingTabNumber).name = senderText

        Dim Props() As Reflection.PropertyInfo
        Dim Prop As Reflection.PropertyInfo
        Props = GetType(LanguageGTX).GetProperties()

        For Each Prop In Props

            ' The property name is read from the tab entry itself, not from the TabsKC control, so
            ' each tab can map to a different caption property.
            If Prop.Name = objKC.colTabs(objKC.EditingTabNumber).PropertyName Then
                Prop.SetValue(objOptions.Language, senderText)
                ResetLabelTextALL()
                Exit For
            End If
        Next
        ' Text1_LostFocus hides the editor again after this returns, so these lines matter only
        ' when SetTabsKC is called from elsewhere.
        Text1.Visible = False
        Text1.Enabled = False

    End Sub

End Class
