' Handles a mouse-up on a side-bar button of the main form in one of two ways. When label editing
' is requested, it lays the Text1 box over the button so its text can be retyped; otherwise it
' toggles the expanded side panel chosen by the button's UniqueName. The toggle is shared by every
' button through btnLastExpansionButtonPushed: pressing the recorded button again narrows the
' form, while any other button widens it, moves btnSideRetractor and loads colExpandedCollection
' for that panel. Widths come from per-family arrays read at index 0 (collapsed), 2 (expanded) and
' 1 minus 40 (retractor). Every path that does not exit early ends with ResetValuesAll.
Imports RKLib.ExtensionMethods
Imports System.IO
Imports System.IO.Ports
Imports TsudaKageyu

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Called with the pressed SideButtonKC and a flag asking for label editing. Everything else it
    ''' needs is form-level state: the last expansion button name, colExpandedCollection,
    ''' IsExpanded, the width arrays and the product objects. It returns early in two cases: when
    ''' label editing starts, and when a CAD panel is pressed while CAD functions are disabled.
    ''' </summary>
    Private Sub SideButtonKC_MouseUp(ByVal mySB As SideButtonKC, ByVal blnEditLabel As Boolean)

        ' Cleared on every call, before any branch. Only the expand branch of "SpurSizing" sets it
        ' back to True, so collapsing that panel, opening any other panel, or editing a label all
        ' leave it False.
        frmSizingIsHandleCreated = False

        ' Both spline gage modes are reset to NotCreatingGoNoGo on every button press, including
        ' the label-editing path that exits below. A gage-creation mode therefore never survives a
        ' side-button click.
        objSplineINT.Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.NotCreatingGoNoGo
        objSplineEXT.Spline_Gages_EXT = SplineExternal.CADCreatingGoNoGo.NotCreatingGoNoGo

        'We should allow editing the label of buttons
        If blnEditLabel = True And mySB.Text <> "" Then

            ' Text1 is reused as an overlay editor rather than a box owned by the button. Each
            ' property is rewritten here because the same box may have been left with other
            ' settings by an earlier edit.
            With Text1
                ' The box starts one button-height to the left of the button. Example: a button
                ' with Left 10 and Height 120 puts the box at Left -110, relative to the shared
                ' parent's coordinates.
                .Left = (mySB.Left - mySB.Height)
                .TextAlign = HorizontalAlignment.Left
                ' 0.5 * mySB.Height is a Double and is narrowed implicitly to the Integer Top,
                ' which VB rounds half to even. With Top 100 and Height 120, the box's Top is 160.
                .Top = mySB.Top + (0.5 * mySB.Height)
                .Text = mySB.Text
                ' Width and height are swapped relative to the button, so a tall narrow side
                ' button gets a wide short editor. A 30-wide, 120-high button yields a box 120
                ' wide and nominally 45 high (30 * 1.5).
                .Width = (mySB.Height)
                .Height = (mySB.Width * 1.5)
                ' ReadOnly, Visible and Enabled are all forced on here because the box may have
                ' been hidden or locked after the previous edit. Without them the Focus call below
                ' would have nothing to give input to.
                .ReadOnly = False
                .BackColor = Color.Yellow
                .Visible = True 'make it visible so you can see it when you type
                .Enabled = True 'enable it so you can type in it
                .BorderStyle = BorderStyle.None 'I like it better without a border
                .Multiline = False 'set this to false so I can get the size I want
                ' Focus is requested last, after the box is visible and enabled. That order
                ' matters because an invisible or disabled control cannot take focus.
                .Focus()
            End With

            ' Leaving here skips all panel logic below. The spur flags, colExpandedCollection, the
            ' grid, IsExpanded and btnLastExpansionButtonPushed keep their current values, and
            ' ResetValuesAll is not run. A button whose Text is empty falls through to the panel
            ' toggle instead of editing.
            Exit Sub

        End If

        'With the sidebar retractor and accordion style tabbed pages
        'We need to be sure to set the LastTabPage.Visible = False
        'to retract the tab drawer that may currently be open.

        blnSpurActiveCAD = False
        ' All seven Spur activity flags are cleared before the Select. At most one Spur case then
        ' sets its own flag on expand, so no two spur panels are ever marked active at once after
        ' this method.
        blnSpurActivePlanet = False
        blnSpurActiveHub = False
        blnSpurActiveBalance = False
        blnSpurActiveInspect = False
        blnSpurActiveSizing = False
        blnSpurActiveOptions = False

        ' The expanded collection is emptied on every non-editing call, even before the
        ' disabled-CAD checks. If a case then exits early, the form keeps its current width and
        ' IsExpanded value but holds an empty collection.
        colExpandedCollection.Clear()
        ' The grid is hidden and released on every call. Only the Spur CAD annotation branch turns
        ' it back on, so collapsing that panel or switching to any other panel leaves it hidden.
        blnKeep_grdDataAlive = False
        grdData.Visible = False
        grdData.Enabled = False

        ' Dispatch is by the string UniqueName. A name matching no case changes nothing further
        ' here, but it still reaches the shared IsExpanded step and ResetValuesAll below.
        Select Case mySB.UniqueName
            Case "SpurCAD"
                ' When CAD functions are disabled, a message is shown with the fixed caption and
                ' the method returns. ResetValuesAll and the final recording step are skipped, so
                ' the last-pressed button name is left unchanged.
                If blnCAD_Functions_Disabled Then
                    MessageBox.Show(strPDisabledFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                ' The toggle test: if this button opened the current panel, the press collapses
                ' it; any other button expands to its own panel, replacing whatever was open.
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    ' The literal string "nothing" serves as a marker here, not VB Nothing. It
                    ' matches a button only if that button's UniqueName were exactly "nothing", so
                    ' the next press of any button takes the expand branch.
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    ' Collapsing uses entry 0 of the standard width array. The retractor is not
                    ' moved on collapse; it keeps the Left it was given at the last expansion.
                    Me.Width = intFormWidthStandard(0)
                    ' Spur panels also shift colControlsSpur, passing True on collapse and False
                    ' on expand. The Bevel, Sprocket, belt, worm, spline, cycloidal and elliptical
                    ' cases never call ShiftControlsLeft.
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    ' Expanding uses entry 2 for the form width. The retractor button is placed 40
                    ' pixels left of entry 1, so if entry 1 were 900 it would sit at Left 860.
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    blnSpurActiveCAD = True
                    Me.IsExpanded = True
                    If mySpurTabCAD.SelectedTab = 1 Then 'index = 1 is the template page
                        colExpandedCollection = CopyCollection(colSpurExpCAD)
                        blnKeep_grdDataAlive = False
                    Else 'index = 0 is the annotation page
                        colExpandedCollection = CopyCollection(colSpurExpAnnotate)
                        blnKeep_grdDataAlive = True
                        grdData.Visible = True
                        grdData.Enabled = True
                        ' The property grid is bound to the annotation of objSpurGear2, not
                        ' objSpurGear1. Edits made in the grid act on that object.
                        grdData.SelectedObject = objSpurGear2.Annotation
                    End If
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            ' This case, like Hub, Balance, Inspect and Options below, does not write
            ' btnLastExpansionButtonPushed itself. It relies on the shared IsExpanded step after
            ' the Select to record the button.
            Case "SpurPlanet"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    blnSpurActivePlanet = True
                    colExpandedCollection = CopyCollection(colSpurExpPlanet)
                    Me.IsExpanded = True
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurHub"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    blnSpurActiveHub = True
                    colExpandedCollection = CopyCollection(colSpurExpHub)
                    Me.IsExpanded = True
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurBalance"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    blnSpurActiveBalance = True
                    colExpandedCollection = CopyCollection(colSpurExpBalance)
                    Me.IsExpanded = True
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurInspect"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    blnSpurActiveInspect = True
                    colExpandedCollection = CopyCollection(colSpurExpInspect)
                    Me.IsExpanded = True
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurSizing"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    ' The sizing panel is prepared before it is shown: tab 1 is selected, both
                    ' sizing objects are recalculated, and then ResetSizingValues runs. Because of
                    ' that order, ResetSizingValues sees the recalculated objects.
                    mySpurSizingTab.SelectedTab = 1
                    objSpurSizingp.Recalculate()
                    objSpurSizingg.Recalculate()
                    ResetSizingValues()
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    blnSpurActiveSizing = True
                    colExpandedCollection = CopyCollection(colSpurExpSizingLoading)
                    ' Set here, before IsExpanded becomes True and before the controls shift. It
                    ' is the only place in this method that turns the flag on.
                    frmSizingIsHandleCreated = True
                    Me.IsExpanded = True
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurOptions"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    blnSpurActiveOptions = True
                    colExpandedCollection = CopyCollection(colSpurExpOptions)
                    Me.IsExpanded = True
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurGearStandard"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    ' The panel depends on objSpurGear1's standard. DIN_867 and ISO_1328_1995 each
                    ' get their own collection, and every other value falls to the AGMA
                    ' collection. Width, retractor and recording are identical across the three
                    ' branches.
                    Select Case objSpurGear1.Gear_Standard
                        Case Spur.Standards.DIN_867
                            Me.Width = intFormWidthStandard(2)
                            btnSideRetractor.Left = intFormWidthStandard(1) - 40
                            colExpandedCollection = CopyCollection(colSpurExpDIN)
                            Me.IsExpanded = True
                            ' Cases from here down record the button name themselves. The shared
                            ' step after the Select then writes the same value again, because
                            ' IsExpanded is True.
                            btnLastExpansionButtonPushed = mySB.UniqueName
                        Case Spur.Standards.ISO_1328_1995
                            Me.Width = intFormWidthStandard(2)
                            btnSideRetractor.Left = intFormWidthStandard(1) - 40
                            colExpandedCollection = CopyCollection(colSpurExpISO1328)
                            Me.IsExpanded = True
                            btnLastExpansionButtonPushed = mySB.UniqueName
                        Case Else
                            Me.Width = intFormWidthStandard(2)
                            btnSideRetractor.Left = intFormWidthStandard(1) - 40
                            colExpandedCollection = CopyCollection(colSpurExpAGMA)
                            Me.IsExpanded = True
                            btnLastExpansionButtonPushed = mySB.UniqueName
                    End Select
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurPressureAngle"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpPA)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurGearRatio"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpHunting)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurCenterDistanceActual"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpCenterDist)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurDiameterPitch"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpOperating)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurDiameterMajor"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpTopping)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurDiameterMinor"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpTIF)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurAddendumModification"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    ' This case runs ResetValuesAll before expanding as well as at the end of the
                    ' method, so on expand it runs twice in one press. On collapse it runs only
                    ' once, at the end.
                    ResetValuesAll()
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpContactRatio)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurWholeDepth"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpProfileMod)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurFilletRadius"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpTipRadius)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurBacklash"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpBacklash)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurToothThickness"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpToothThickness)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurSpaceWidth"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpSpaceWidth)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            Case "SpurFaceWidth"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                    ShiftControlsLeft(colControlsSpur, True)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSpurExpCrowning)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                    ShiftControlsLeft(colControlsSpur, False)
                End If
            ' The Bevel cases resize the form but leave the spur controls where they are. They
            ' follow the same toggle through btnLastExpansionButtonPushed.
            Case "BevelCAD"
                If blnCAD_Functions_Disabled Then
                    MessageBox.Show(strPDisabledFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colBevelExpCAD)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                End If
                ' This line sits outside the If, so the Bevel CAD tab is switched to index 1 on
                ' both collapse and expand. The other CAD cases set their tab only when expanding.
                myBevelTabCAD.SelectedTab = 1
            Case "BevelHub"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colBevelExpHub)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                End If
            Case "BevelInspect"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colBevelExpInspect)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                End If
            Case "BevelCrowning"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colBevelExpCrowning)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                End If
            Case "BevelHunting"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colBevelExpHunting)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                End If
            Case "BevelGearRatio"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    ' Bevel gear ratio opens the same collection as Bevel hunting. Because the
                    ' recorded names differ, pressing one after the other expands again instead of
                    ' collapsing.
                    colExpandedCollection = CopyCollection(colBevelExpHunting)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                End If
            Case "BevelFaceWidth"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    ' Bevel face width loads the crowning collection, the same one used by
                    ' "BevelCrowning".
                    colExpandedCollection = CopyCollection(colBevelExpCrowning)
                    Me.IsExpanded = True
                    btnLastExpansionButtonPushed = mySB.UniqueName
                End If
            Case "BevelTolerancesAndClass"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Select Case objBevel01.Manufacturing_Method
                        Case Bevel.ManuFacturingMethod.DIN_3971
                            Me.Width = intFormWidthStandard(2)
                            btnSideRetractor.Left = intFormWidthStandard(1) - 40
                            colExpandedCollection = CopyCollection(colBevelExpDIN)
                            Me.IsExpanded = True
                            btnLastExpansionButtonPushed = mySB.UniqueName
                    End Select
                End If
            ' The Sprocket, belt, pulley, worm, spline, cycloidal and elliptical cases never write
            ' the button name inside the case. Recording happens only through the shared
            ' IsExpanded step after the Select.
            Case "SprocketCAD"
                If blnCAD_Functions_Disabled Then
                    MessageBox.Show(strPDisabledFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSprocketExpCAD)
                    Me.IsExpanded = True
                    ' The CAD tab is switched to index 1 only when expanding. Collapsing leaves
                    ' the tab on whatever page it was showing.
                    mySprocketsTabCAD.SelectedTab = 1
                End If
            Case "SprocketHub"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colSprocketExpHub)
                    Me.IsExpanded = True
                End If
            Case "GearBeltCAD"
                If blnCAD_Functions_Disabled Then
                    MessageBox.Show(strPDisabledFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colGearBeltExpCAD)
                    Me.IsExpanded = True
                    myGearBeltTabCAD.SelectedTab = 1
                End If
            Case "GearBeltHub"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colGearBeltExpHub)
                    Me.IsExpanded = True
                End If
            Case "BeltPulleyCAD"
                If blnCAD_Functions_Disabled Then
                    MessageBox.Show(strPDisabledFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colBeltPulleysExpCAD)
                    Me.IsExpanded = True
                    myBeltPulleyTabCAD.SelectedTab = 1
                End If
            Case "BeltPulleyHub"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colBeltPulleysExpHub)
                    Me.IsExpanded = True
                End If
            ' Each worm panel reads its own width array: Inspect, Hub, CAD, Crowning and Options.
            ' The same 0/1/2 index convention applies, so each panel can have a different expanded
            ' width.
            Case "WormGearSetInspect"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthWGSInspect(0)
                Else
                    Me.Width = intFormWidthWGSInspect(2)
                    btnSideRetractor.Left = intFormWidthWGSInspect(1) - 40
                    colExpandedCollection = CopyCollection(colWormGearsExpInspect)
                    Me.IsExpanded = True
                End If
            Case "WormGearSetHub"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthWGSHub(0)
                Else
                    Me.Width = intFormWidthWGSHub(2)
                    btnSideRetractor.Left = intFormWidthWGSHub(1) - 40
                    colExpandedCollection = CopyCollection(colWormGearsExpHub)
                    Me.IsExpanded = True
                End If
            Case "WormGearSetCAD"
                If blnCAD_Functions_Disabled Then
                    MessageBox.Show(strPDisabledFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthWGSCAD(0)
                Else
                    Me.Width = intFormWidthWGSCAD(2)
                    btnSideRetractor.Left = intFormWidthWGSCAD(1) - 40
                    colExpandedCollection = CopyCollection(colWormGearsExpCAD)
                    Me.IsExpanded = True
                    myWGSTabCAD.SelectedTab = 1
                End If
            Case "WormGearSetCrowning"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthWGSCrowning(0)
                Else
                    Me.Width = intFormWidthWGSCrowning(2)
                    btnSideRetractor.Left = intFormWidthWGSCrowning(1) - 40
                    colExpandedCollection = CopyCollection(colWormGearsExpCrowning)
                    Me.IsExpanded = True
                End If
            Case "WormGearSetOptions"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthWGSOptions(0)
                Else
                    Me.Width = intFormWidthWGSOptions(2)
                    btnSideRetractor.Left = intFormWidthWGSOptions(1) - 40
                    colExpandedCollection = CopyCollection(colWormGearsExpOptions)
                    Me.IsExpanded = True
                End If
            ' Repeats the gage reset done at the top of the method. It runs before the disabled
            ' check, so the modes are reset even when the method exits there.
            Case "SplineCAD"
                objSplineINT.Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.NotCreatingGoNoGo
                objSplineEXT.Spline_Gages_EXT = SplineExternal.CADCreatingGoNoGo.NotCreatingGoNoGo
                If blnCAD_Functions_Disabled Then
                    MessageBox.Show(strPDisabledFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthSplineCAD(0)
                Else
                    Me.Width = intFormWidthSplineCAD(2)
                    btnSideRetractor.Left = intFormWidthSplineCAD(1) - 40
                    colExpandedCollection = CopyCollection(colSplinesExpCAD)
                    Me.IsExpanded = True
                    mySplineTabCAD.SelectedTab = 1
                End If
            Case "SplineChart"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthSplineChart(0)
                Else
                    Me.Width = intFormWidthSplineChart(2)
                    btnSideRetractor.Left = intFormWidthSplineChart(1) - 40
                    colExpandedCollection = CopyCollection(colSplinesExpChart)
                    Me.IsExpanded = True
                End If
            Case "SplineDiameter"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthSplineDiameter(0)
                Else
                    Me.Width = intFormWidthSplineDiameter(2)
                    btnSideRetractor.Left = intFormWidthSplineDiameter(1) - 40
                    colExpandedCollection = CopyCollection(colSplinesExpDiameters)
                    Me.IsExpanded = True
                End If
            Case "SplineInspect"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthSplineInspect(0)
                Else
                    Me.Width = intFormWidthSplineInspect(2)
                    btnSideRetractor.Left = intFormWidthSplineInspect(1) - 40
                    ' The inspection collection follows the spline inspection tab: index 1 loads
                    ' the internal set, and any other index loads the external set.
                    If mySplineInspectTab.SelectedTab = 1 Then
                        colExpandedCollection = CopyCollection(colSplinesExpInternalInspect)
                    Else
                        colExpandedCollection = CopyCollection(colSplinesExpExternalInspect)
                    End If
                    Me.IsExpanded = True
                End If
            Case "SplineOptions"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthSplineOptions(0)
                Else
                    Me.Width = intFormWidthSplineOptions(2)
                    btnSideRetractor.Left = intFormWidthSplineOptions(1) - 40
                    colExpandedCollection = CopyCollection(colSplinesExpOptions)
                    Me.IsExpanded = True
                End If
            Case "SplineWidth"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthSplineSpaceWidth(0)
                Else
                    Me.Width = intFormWidthSplineSpaceWidth(2)
                    btnSideRetractor.Left = intFormWidthSplineSpaceWidth(1) - 40
                    colExpandedCollection = CopyCollection(colSplinesExpWidths)
                    Me.IsExpanded = True
                End If
            ' Two external diameter buttons share one case with SplineDiameter's width array and
            ' collection. Their UniqueNames still differ, so each toggles on its own.
            Case "SplineEXTDiameterMajor", "SplineEXTDiameterMinor"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthSplineDiameter(0)
                Else
                    Me.Width = intFormWidthSplineDiameter(2)
                    btnSideRetractor.Left = intFormWidthSplineDiameter(1) - 40
                    colExpandedCollection = CopyCollection(colSplinesExpDiameters)
                    Me.IsExpanded = True
                End If
            ' Space width and tooth thickness share the widths collection and the space-width
            ' array, the same pair used by "SplineWidth".
            Case "SplineSpaceWidth", "SplineToothThickness"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthSplineSpaceWidth(0)
                Else
                    Me.Width = intFormWidthSplineSpaceWidth(2)
                    btnSideRetractor.Left = intFormWidthSplineSpaceWidth(1) - 40
                    colExpandedCollection = CopyCollection(colSplinesExpWidths)
                    Me.IsExpanded = True
                End If
            ' The external tooth tip radius panel reuses the spline space-width array for sizing
            ' but loads its own collection.
            Case "ToothTipRadiusEXT"
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthSplineSpaceWidth(0)
                Else
                    Me.Width = intFormWidthSplineSpaceWidth(2)
                    btnSideRetractor.Left = intFormWidthSplineSpaceWidth(1) - 40
                    colExpandedCollection = CopyCollection(colSplinesExpToothTipRadius)
                    Me.IsExpanded = True
                End If
            ' Cycloidal and elliptical CAD use the standard width array, as the Spur and Bevel
            ' cases do, not a family-specific one.
            Case "CycloidalCAD"
                If blnCAD_Functions_Disabled Then
                    MessageBox.Show(strPDisabledFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colCycloidalExpCAD)
                    Me.IsExpanded = True
                    myCycloidalTabCAD.SelectedTab = 1
                End If
            Case "EllipticalCAD"
                If blnCAD_Functions_Disabled Then
                    MessageBox.Show(strPDisabledFeature, "GearTrax", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If btnLastExpansionButtonPushed = mySB.UniqueName Then
                    btnLastExpansionButtonPushed = "nothing"
                    colExpandedCollection.Clear()
                    Me.IsExpanded = False
                    Me.Width = intFormWidthStandard(0)
                Else
                    Me.Width = intFormWidthStandard(2)
                    btnSideRetractor.Left = intFormWidthStandard(1) - 40
                    colExpandedCollection = CopyCollection(colEllipticalExpCAD)
                    Me.IsExpanded = True
                    myEllipticalTabCAD.SelectedTab = 1
                End If
            Case "btnAssemblyTemplateFile"
                ' Assembly Template File
                frmGearTrax.btnOptionsCadAssemblyTemplate_Click()
                ' The text box is updated only when a template path is set. If the called click
                ' handler leaves it Nothing, the box keeps its previous text.
                If Not objOptions.Template_File_for_Assembly Is Nothing Then
                    txtAssemblyTemplateFile.Text = objOptions.Template_File_for_Assembly.ToString
                End If
                SaveOptionsGTX()
            Case "btnPartTemplateFile"
                ' Part Template File
                frmGearTrax.btnOptionsCadPartTemplate_Click()
                If Not objOptions.Template_File_for_Component Is Nothing Then
                    txtPartTemplateFile.Text = objOptions.Template_File_for_Component.ToString
                End If
                SaveOptionsGTX()
        End Select

        ' Several cases open a panel without recording the button name themselves: Spur CAD,
        ' planetary, hub, balance, inspect, sizing and options, plus the sprocket, belt, pulley,
        ' worm, spline, cycloidal and elliptical cases. They all depend on this step. When a case
        ' leaves IsExpanded untouched, its earlier value decides whether this button is recorded.
        If IsExpanded Then
            ' Collapse branches set IsExpanded False, so the "nothing" marker survives them. For
            ' example, a first press of SpurHub records "SpurHub", and a second press collapses
            ' and leaves "nothing".
            btnLastExpansionButtonPushed = mySB.UniqueName
        End If

        ' Runs after every case that does not exit early, including collapses and the two template
        ' buttons. It also runs when the UniqueName matched no case.
        ResetValuesAll()

    End Sub

End Class
