' Turns a mouse click on a TabsKC strip into either an inline tab rename or a tab switch.
' TabsKC_TabChanged converts the click's X position into a 1-based tab number from the strip's
' Left, Width and tab count. When blnEditLabel is set, it opens the Text1 box over the strip
' holding that tab's name. Otherwise it sets SelectedTab and, keyed on UniqueName and the tab
' number, replaces colExpandedCollection with the result of CopyCollection on the matching
' form-level collection. On annotation tabs it also shows grdData, binds it to the active
' component's Annotation and lays it over the property grid at index 2 of the new collection; it
' hides the grid on the other tabs of those strips, and keeps blnKeep_grdDataAlive in step with
' that visibility. Notes_LostFocus writes note text back onto the active component.
Imports Microsoft.Win32
Imports System.Math
Imports System.ComponentModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only e.X is read from the mouse event. Every branch derives the clicked tab number the same
    ''' way, so a change to that arithmetic has to be made in all eleven places. Nothing happens
    ''' when the offset is not positive or the number falls outside 1 to colTabs.Count.
    ''' </summary>
    Private Sub TabsKC_TabChanged(ByVal mtTabs As TabsKC, ByVal blnEditLabel As Boolean, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Every dotted member below, such as .Left, .Width, .colTabs and .UniqueName, refers to
        ' mtTabs, while Text1, grdData and the collections are members of the form itself.
        With mtTabs
            ' A rename click leaves SelectedTab and colExpandedCollection alone; only
            ' EditingTabNumber and the Text1 box change.
            If blnEditLabel = True Then
                Dim intW As Short
                ' The offset is measured from a point 32 units left of the strip's Left. Because
                ' it is a Short, the result is narrowed to 16 bits on assignment.
                intW = e.X - (.Left - 32S)
                If intW > 0S Then
                    ' The offset becomes a fraction of Width, is scaled by the tab count, has 0.5
                    ' added and is rounded to a whole Short on assignment. With Width 400 and two
                    ' tabs: intW 150 gives 0.75 + 0.5 = 1.25, which is tab 1. intW 250 gives 1.75,
                    ' which is tab 2. intW 450 gives 2.75, which is tab 3 and is rejected by the
                    ' range test below.
                    Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                    ' Only tab numbers from 1 through colTabs.Count pass. Anything else leaves
                    ' both the strip and Text1 as they were.
                    If intResult > 0S And intResult <= .colTabs.Count Then
                        ' EditingTabNumber records which tab the box was opened for. colTabs is
                        ' indexed here with that same 1-based number to fetch the tab's current
                        ' name.
                        mtTabs.EditingTabNumber = intResult
                        Text1.Text = (.colTabs.Item(intResult).name)
                        Text1.TextAlign = HorizontalAlignment.Center
                        ' Placing the box 100 units left of the click and making it 200 wide
                        ' centres it horizontally on the click point. Top is fixed at 28 whatever
                        ' the strip's position.
                        Text1.Left = e.X - 100
                        Text1.Top = 28
                        Text1.Width = 200
                        Text1.Height = 20
                        ' The box is made editable, single line, borderless and yellow so it
                        ' stands out from the strip.
                        Text1.ReadOnly = False
                        Text1.BackColor = Color.Yellow
                        Text1.Visible = True
                        Text1.Enabled = True
                        Text1.BorderStyle = BorderStyle.None
                        Text1.Multiline = False
                        ' Focus is taken last, after the box is visible and enabled, so typing
                        ' goes straight into the name field.
                        Text1.Focus()
                    End If
                End If
                If .UniqueName = "SplineInspect" Then
                ElseIf .UniqueName = "SpurCAD" Then
                ElseIf .UniqueName = "SpurSizing" Then
                ElseIf .UniqueName = "SplineCAD" Then
                End If
            Else
                ' For a plain click, UniqueName picks which family of per-tab collections applies.
                ' A strip whose UniqueName has no Case here changes nothing, not even SelectedTab.
                Select Case .UniqueName
                    ' This strip has two mapped tabs that swap in the internal or external
                    ' inspection collection. grdData is not touched, so the grid keeps whatever
                    ' visibility the previously handled tab gave it.
                    Case "SplineInspect"
                        Dim intW As Short
                        ' This uses the same click-to-tab arithmetic as the rename branch, so the
                        ' worked numbers there apply here.
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                ' SelectedTab is set for any in-range number, even one the inner
                                ' Select has no case for. In that case colExpandedCollection keeps
                                ' its previous contents.
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1
                                        ' colExpandedCollection is replaced by what CopyCollection
                                        ' returns for the chosen tab's collection, not assigned
                                        ' the form-level collection itself.
                                        colExpandedCollection = CopyCollection(colSplinesExpInternalInspect)
                                    Case 2
                                        colExpandedCollection = CopyCollection(colSplinesExpExternalInspect)
                                End Select
                            End If
                        End If
                    ' Tab 1 hides the data grid and tab 2 shows it over the annotation
                    ' collection's property grid. Any other in-range tab only moves SelectedTab.
                    Case "SpurCAD"
                        Dim intW As Short
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1
                                        colExpandedCollection = CopyCollection(colSpurExpCAD)
                                        ' The flag is cleared together with hiding and disabling
                                        ' grdData, so the flag and the grid's visibility always
                                        ' agree after this case.
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False

                                    Case 2
                                        colExpandedCollection = CopyCollection(colSpurExpAnnotate)
                                        ' Item 2 of the freshly assigned collection must be a
                                        ' PropertyGridKC, since CType throws on any other type. It
                                        ' is used only as a reference for position and size.
                                        Dim pgAnnotate As PropertyGridKC = CType(colExpandedCollection(2), PropertyGridKC)
                                        With Me.grdData
                                            blnKeep_grdDataAlive = True
                                            .Visible = True
                                            .Enabled = True
                                            ' The grid is pointed at the Annotation of
                                            ' Default1.objActiveComponent each time this tab is
                                            ' chosen, so it follows whichever component is active
                                            ' at the moment of the click.
                                            .SelectedObject = Default1.objActiveComponent.Annotation
                                            ' The grid copies the property grid's Top, Width and
                                            ' Height but sits 30 units further left. With
                                            ' pgAnnotate.Left at 230, the grid's Left becomes 200.
                                            ' The CType calls turn the values into Integer for the
                                            ' grid's properties.
                                            .Left = pgAnnotate.Left - 30
                                            .Top = CType(pgAnnotate.Top, Integer)
                                            .Width = CType(pgAnnotate.Width, Integer)
                                            .Height = CType(pgAnnotate.Height, Integer)
                                        End With
                                End Select
                            End If
                        End If
                    ' These four tabs map one-to-one onto the loading, factors, bending and
                    ' pitting collections. The grid is not touched here either, so its state
                    ' carries over from earlier tabs.
                    Case "SpurSizing"
                        Dim intW As Short
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1 'Loading
                                        colExpandedCollection = CopyCollection(colSpurExpSizingLoading)
                                    Case 2 'Factors
                                        colExpandedCollection = CopyCollection(colSpurExpSizingFactors)
                                    Case 3 'Bending
                                        colExpandedCollection = CopyCollection(colSpurExpSizingBending)
                                    Case 4 'Pitting
                                        colExpandedCollection = CopyCollection(colSpurExpSizingPitting)
                                End Select
                            End If
                        End If
                    ' This follows the same two-tab pattern as SpurCAD with the bevel collections.
                    ' The flag is set after Visible and Enabled rather than before, which changes
                    ' nothing because nothing in between reads it.
                    Case "BevelCAD"
                        Dim intW As Short
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1
                                        ' Leaving the annotation tab hides and disables the grid
                                        ' and clears the flag, undoing everything the annotation
                                        ' case turned on.
                                        colExpandedCollection = CopyCollection(colBevelExpCAD)
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False
                                    Case 2
                                        colExpandedCollection = CopyCollection(colBevelExpAnnotate)
                                        Dim pgAnnotate As PropertyGridKC = CType(colExpandedCollection(2), PropertyGridKC)
                                        With Me.grdData
                                            .Visible = True
                                            .Enabled = True
                                            blnKeep_grdDataAlive = True
                                            .SelectedObject = Default1.objActiveComponent.Annotation
                                            .Left = pgAnnotate.Left - 30
                                            .Top = CType(pgAnnotate.Top, Integer)
                                            .Width = CType(pgAnnotate.Width, Integer)
                                            .Height = CType(pgAnnotate.Height, Integer)
                                        End With
                                End Select
                            End If
                        End If
                    ' This strip has four mapped tabs. Only tab 2 shows the grid, while tabs 1, 3
                    ' and 4 all hide it, so moving off the annotation tab by any route clears it.
                    Case "SplineCAD"
                        Dim intW As Short
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1
                                        colExpandedCollection = CopyCollection(colSplinesExpCAD)
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False
                                    Case 2
                                        colExpandedCollection = CopyCollection(colSplinesExpAnnotate)
                                        ' Item 2 of colSplinesExpAnnotate gives the position and
                                        ' size for the grid, as in the other annotation cases.
                                        Dim pgAnnotate As PropertyGridKC = CType(colExpandedCollection(2), PropertyGridKC)
                                        With Me.grdData
                                            .Visible = True
                                            .Enabled = True
                                            blnKeep_grdDataAlive = True
                                            .SelectedObject = Default1.objActiveComponent.Annotation
                                            .Left = pgAnnotate.Left - 30
                                            .Top = CType(pgAnnotate.Top, Integer)
                                            .Width = CType(pgAnnotate.Width, Integer)
                                            .Height = CType(pgAnnotate.Height, Integer)
                                        End With
                                    ' Tabs 3 and 4 swap in colSplinesExpGoNoGoINT and
                                    ' colSplinesExpGoNoGoEXT and reset the grid exactly as tab 1
                                    ' does.
                                    Case 3
                                        colExpandedCollection = CopyCollection(colSplinesExpGoNoGoINT)
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False
                                    Case 4
                                        colExpandedCollection = CopyCollection(colSplinesExpGoNoGoEXT)
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False
                                End Select
                            End If
                        End If
                    ' This uses the two-tab pattern: tab 1 hides the grid, and tab 2 shows it
                    ' bound to the active component's Annotation.
                    Case "SprocketCAD"
                        Dim intW As Short
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1
                                        colExpandedCollection = CopyCollection(colSprocketExpCAD)
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False
                                    Case 2
                                        colExpandedCollection = CopyCollection(colSprocketExpAnnotate)
                                        ' The layout source is again item 2 of the annotation
                                        ' collection, with the grid shifted 30 units left of it.
                                        Dim pgAnnotate As PropertyGridKC = CType(colExpandedCollection(2), PropertyGridKC)
                                        With Me.grdData
                                            .Visible = True
                                            .Enabled = True
                                            blnKeep_grdDataAlive = True
                                            .SelectedObject = Default1.objActiveComponent.Annotation
                                            .Left = pgAnnotate.Left - 30
                                            .Top = CType(pgAnnotate.Top, Integer)
                                            .Width = CType(pgAnnotate.Width, Integer)
                                            .Height = CType(pgAnnotate.Height, Integer)
                                        End With
                                End Select
                            End If
                        End If
                    ' This is the same two-tab pattern, with the gear belt collections.
                    Case "GearBeltCAD"
                        Dim intW As Short
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1
                                        colExpandedCollection = CopyCollection(colGearBeltExpCAD)
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False
                                    Case 2
                                        colExpandedCollection = CopyCollection(colGearBeltExpAnnotate)
                                        Dim pgAnnotate As PropertyGridKC = CType(colExpandedCollection(2), PropertyGridKC)
                                        With Me.grdData
                                            .Visible = True
                                            .Enabled = True
                                            blnKeep_grdDataAlive = True
                                            .SelectedObject = Default1.objActiveComponent.Annotation
                                            .Left = pgAnnotate.Left - 30
                                            .Top = CType(pgAnnotate.Top, Integer)
                                            .Width = CType(pgAnnotate.Width, Integer)
                                            .Height = CType(pgAnnotate.Height, Integer)
                                        End With
                                End Select
                            End If
                        End If
                    ' This is the same two-tab pattern, with the belt pulley collections.
                    Case "BeltPulleyCAD"
                        Dim intW As Short
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1
                                        colExpandedCollection = CopyCollection(colBeltPulleysExpCAD)
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False
                                    Case 2
                                        colExpandedCollection = CopyCollection(colBeltPulleysExpAnnotate)
                                        Dim pgAnnotate As PropertyGridKC = CType(colExpandedCollection(2), PropertyGridKC)
                                        With Me.grdData
                                            .Visible = True
                                            .Enabled = True
                                            blnKeep_grdDataAlive = True
                                            .SelectedObject = Default1.objActiveComponent.Annotation
                                            .Left = pgAnnotate.Left - 30
                                            .Top = CType(pgAnnotate.Top, Integer)
                                            .Width = CType(pgAnnotate.Width, Integer)
                                            .Height = CType(pgAnnotate.Height, Integer)
                                        End With
                                End Select
                            End If
                        End If
                    ' This is the same two-tab pattern, with the worm gear collections.
                    Case "WormGearSetCAD"
                        Dim intW As Short
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1
                                        colExpandedCollection = CopyCollection(colWormGearsExpCAD)
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False
                                    Case 2
                                        colExpandedCollection = CopyCollection(colWormGearsExpAnnotate)
                                        Dim pgAnnotate As PropertyGridKC = CType(colExpandedCollection(2), PropertyGridKC)
                                        With Me.grdData
                                            .Visible = True
                                            .Enabled = True
                                            blnKeep_grdDataAlive = True
                                            .SelectedObject = Default1.objActiveComponent.Annotation
                                            .Left = pgAnnotate.Left - 30
                                            .Top = CType(pgAnnotate.Top, Integer)
                                            .Width = CType(pgAnnotate.Width, Integer)
                                            .Height = CType(pgAnnotate.Height, Integer)
                                        End With
                                End Select
                            End If
                        End If
                    ' This is the two-tab pattern, except that tab 2 first checks that the
                    ' annotation collection has at least two items.
                    Case "CycloidalCAD"
                        Dim intW As Short
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1
                                        colExpandedCollection = CopyCollection(colCycloidalExpCAD)
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False
                                    Case 2
                                        colExpandedCollection = CopyCollection(colCycloidalExpAnnotate)
                                        ' With fewer than two items, nothing is read from the
                                        ' collection. The grid then keeps whatever visibility,
                                        ' binding and layout it had, and blnKeep_grdDataAlive is
                                        ' not changed.
                                        If colExpandedCollection.Count > 1 Then
                                            Dim pgAnnotate As PropertyGridKC = CType(colExpandedCollection(2), PropertyGridKC)
                                            With Me.grdData
                                                .Visible = True
                                                .Enabled = True
                                                blnKeep_grdDataAlive = True
                                                .SelectedObject = Default1.objActiveComponent.Annotation
                                                .Left = pgAnnotate.Left - 30
                                                .Top = CType(pgAnnotate.Top, Integer)
                                                .Width = CType(pgAnnotate.Width, Integer)
                                                .Height = CType(pgAnnotate.Height, Integer)
                                            End With
                                        End If
                                End Select
                            End If
                        End If
                    ' This is the same two-tab pattern, with the elliptical collections and no
                    ' item-count check before reading item 2.
                    Case "EllipticalCAD"
                        Dim intW As Short
                        intW = e.X - (.Left - 32S)
                        If intW > 0S Then
                            Dim intResult As Short = intW / .Width * .colTabs.Count + 0.5
                            If intResult > 0S And intResult <= .colTabs.Count Then
                                mtTabs.SelectedTab = intResult
                                Select Case intResult
                                    Case 1
                                        colExpandedCollection = CopyCollection(colEllipticalExpCAD)
                                        blnKeep_grdDataAlive = False
                                        Me.grdData.Visible = False
                                        Me.grdData.Enabled = False
                                    Case 2
                                        colExpandedCollection = CopyCollection(colEllipticalExpAnnotate)
                                        ' The cast runs right after the assignment, so
                                        ' colEllipticalExpAnnotate must already hold a
                                        ' PropertyGridKC at index 2 when this tab is clicked.
                                        Dim pgAnnotate As PropertyGridKC = CType(colExpandedCollection(2), PropertyGridKC)
                                        With Me.grdData
                                            .Visible = True
                                            .Enabled = True
                                            blnKeep_grdDataAlive = True
                                            .SelectedObject = Default1.objActiveComponent.Annotation
                                            .Left = pgAnnotate.Left - 30
                                            .Top = CType(pgAnnotate.Top, Integer)
                                            .Width = CType(pgAnnotate.Width, Integer)
                                            .Height = CType(pgAnnotate.Height, Integer)
                                        End With
                                End Select
                            End If
                        End If
                End Select
            End If
        End With
    End Sub


    ''' <summary>
    ''' The given text replaces the active component's strNotes outright. Nothing is trimmed or
    ''' validated, so an empty string is stored as it is.
    ''' </summary>
    Private Sub Notes_LostFocus(senderText As String)
        'this applies to notes only(mar-2013)
        Default1.objActiveComponent.strNotes = senderText
    End Sub

End Class
