' Reverses the most recent recorded property change for whichever calculator tab is selected. Each
' tab has its own undo stack and redo stack, and each stack is a 1-based VB Collection whose
' newest entry is the item at index Count. An entry holds a property name, a stored value and the
' component objects the change touched. Undo uses reflection on the entry's component type to find
' the named public property. It then pushes a reverse entry holding the first component's current
' value onto the matching redo stack, writes the stored value into every listed component, pops
' the undo entry and calls ResetValues with colActive. RecalculateALL runs before any of this, and
' at most one entry is processed per call.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every tab follows the same pattern: read the top entry, match its property by name, record
    ''' the reverse change, apply the stored value, pop the entry, then refresh. An empty stack
    ''' returns at once. A property name that matches no public property of the chosen type leaves
    ''' the components unchanged and leaves the entry on the stack. A tab index outside 0 to 9 does
    ''' nothing beyond the initial recalculation.
    ''' </summary>
    Private Sub Undo()
        ' This runs unconditionally, before the stack checks, so it still runs when there is
        ' nothing to undo.
        RecalculateALL()
        ' The selected tab index picks which undo/redo stack pair and which component type are
        ' used, one Case per tab.
        Select Case tabGearTraxSelectedIndex
            Case 0
                ' A 1-based Collection has no item 0, so an empty stack must return here before
                ' Item(Count) is read.
                If colUndoSpur.Count < 1 Then Exit Sub
                ' Collection is a reference type, so this name refers to the same stack object as
                ' colUndoSpur, not to a copy.
                Dim colSpurTemp = colUndoSpur
                ' The newest entry is the last one added. With three entries on the stack, Item(3)
                ' is read here, and the later Remove(3) pops exactly this entry.
                Dim objChangeItem As UndoRedoItem = colSpurTemp.Item(colSpurTemp.Count)
                ' Only the first component decides which branch runs, and that branch then treats
                ' every component in the entry as that same type.
                Dim objFirstComponent As Object = objChangeItem.Components.Item(1)
                If TypeOf objFirstComponent Is AssyPosition Then
                    Dim objAssyPosition As AssyPosition = objChangeItem.Components.Item(1)
                    ' The scan compares names exactly and case-sensitively. It stops at the first
                    ' match through the Exit Sub below.
                    For Each currentProperty In GetType(AssyPosition).GetProperties
                        If currentProperty.Name = objChangeItem.strPropertyName Then
                            ' The reverse entry is built before the assignment so that it captures
                            ' the value about to be overwritten. A later redo can then apply it
                            ' through the same name/value/components mechanism.
                            Dim objReverseFeature As New UndoRedoItem
                            With objReverseFeature
                                .strPropertyName = objChangeItem.strPropertyName
                                ' Only the first component's current value is captured. A redo
                                ' will write that single value to every component in the list.
                                .strPropertyValue = currentProperty.GetValue(objAssyPosition)
                                ' The same component references are copied, so the redo entry
                                ' targets the same objects this undo changes.
                                For Each Component In objChangeItem.Components
                                    .Components.Add(Component)
                                Next
                            End With
                            colRedoSpur.Add(objReverseFeature)
                            ' The stored value is tried as-is first. PropertyInfo.SetValue rejects
                            ' a value whose type does not match the property, so the catch retries
                            ' with an Int32 conversion. For example, text "12" aimed at an Integer
                            ' property is rejected, and Convert.ToInt32 turns it into 12, which is
                            ' accepted.
                            Try
                                currentProperty.SetValue(objAssyPosition, objChangeItem.strPropertyValue)
                            Catch ex As Exception
                                currentProperty.SetValue(objAssyPosition, Convert.ToInt32(objChangeItem.strPropertyValue))
                            End Try
                            ' The first component was handled above, so only entries 2 onward
                            ' remain; a single-component entry skips this block.
                            If objChangeItem.Components.Count > 1 Then
                                ' The loop starts at 2 because item 1 was already assigned. Each
                                ' remaining component gets the same value with the same Int32
                                ' fallback.
                                For i As Short = 2 To objChangeItem.Components.Count
                                    objAssyPosition = objChangeItem.Components.Item(i)
                                    Try
                                        currentProperty.SetValue(objAssyPosition, objChangeItem.strPropertyValue)
                                    Catch ex As Exception
                                        currentProperty.SetValue(objAssyPosition, Convert.ToInt32(objChangeItem.strPropertyValue))
                                    End Try
                                Next
                            End If
                            ' Removing at index Count pops the entry just undone. A stack of 3
                            ' drops to 2, while the redo stack has grown by one.
                            colUndoSpur.Remove(colUndoSpur.Count)
                            ' The refresh is called only after every component has received the
                            ' restored value, so ResetValues sees the undone state.
                            ResetValues(colActive)
                            ' Leaving here ends both the property scan and the Select, so one call
                            ' undoes exactly one entry.
                            Exit Sub
                        End If
                    Next
                ElseIf TypeOf objFirstComponent Is AssemblyGTX Then
                    ' The first component is restored, then the loop below restores any further
                    ' components in the entry.
                    Dim objAssembly As AssemblyGTX = objChangeItem.Components.Item(1)
                    ' The property is looked up on AssemblyGTX, so the matched PropertyInfo suits
                    ' the AssemblyGTX instances this branch casts to.
                    For Each currentProperty In GetType(AssemblyGTX).GetProperties
                        If currentProperty.Name = objChangeItem.strPropertyName Then
                            Dim objReverseFeature As New UndoRedoItem
                            With objReverseFeature
                                .strPropertyName = objChangeItem.strPropertyName
                                ' The value captured for redo comes from the first assembly
                                ' component before it is changed.
                                .strPropertyValue = currentProperty.GetValue(objAssembly)
                                For Each Component In objChangeItem.Components
                                    .Components.Add(Component)
                                Next
                            End With
                            colRedoSpur.Add(objReverseFeature)
                            Try
                                ' The conversion fallback matches the AssyPosition branch: the raw
                                ' stored value first, then Int32.
                                currentProperty.SetValue(objAssembly, objChangeItem.strPropertyValue)
                            Catch ex As Exception
                                currentProperty.SetValue(objAssembly, Convert.ToInt32(objChangeItem.strPropertyValue))
                            End Try
                            If objChangeItem.Components.Count > 1 Then
                                For i As Short = 2 To objChangeItem.Components.Count
                                    objAssembly = objChangeItem.Components.Item(i)
                                    Try
                                        currentProperty.SetValue(objAssembly, objChangeItem.strPropertyValue)
                                    Catch ex As Exception
                                        currentProperty.SetValue(objAssembly, Convert.ToInt32(objChangeItem.strPropertyValue))
                                    End Try
                                Next
                            End If
                            ' The pop and the refresh happen only after the matching property has
                            ' been applied to all components.
                            colUndoSpur.Remove(colUndoSpur.Count)
                            ResetValues(colActive)
                            Exit Sub
                        End If
                    Next
                Else
                    ' Any first component that is neither AssyPosition nor AssemblyGTX is treated
                    ' as a Spur, and so is every later component in the entry.
                    Dim objSpur As Spur = objChangeItem.Components.Item(1)
                    For Each currentProperty In GetType(Spur).GetProperties
                        If currentProperty.Name = objChangeItem.strPropertyName Then
                            Dim objReverseFeature As New UndoRedoItem
                            With objReverseFeature
                                .strPropertyName = objChangeItem.strPropertyName
                                .strPropertyValue = currentProperty.GetValue(objSpur)
                                For Each Component In objChangeItem.Components
                                    .Components.Add(Component)
                                Next
                            End With
                            ' The reverse change goes onto the spur tab's redo stack, which is
                            ' shared by all three branches of this tab.
                            colRedoSpur.Add(objReverseFeature)
                            Try
                                ' The assignment uses the same raw-then-Int32 fallback as the
                                ' other spur-tab branches.
                                currentProperty.SetValue(objSpur, objChangeItem.strPropertyValue)
                            Catch ex As Exception
                                currentProperty.SetValue(objSpur, Convert.ToInt32(objChangeItem.strPropertyValue))
                            End Try
                            If objChangeItem.Components.Count > 1 Then
                                For i As Short = 2 To objChangeItem.Components.Count
                                    objSpur = objChangeItem.Components.Item(i)
                                    Try
                                        currentProperty.SetValue(objSpur, objChangeItem.strPropertyValue)
                                    Catch ex As Exception
                                        currentProperty.SetValue(objSpur, Convert.ToInt32(objChangeItem.strPropertyValue))
                                    End Try
                                Next
                            End If
                            ' Popping goes through colUndoSpur directly, which is the same object
                            ' colSpurTemp referred to.
                            colUndoSpur.Remove(colUndoSpur.Count)
                            ResetValues(colActive)
                            Exit Sub
                        End If
                    Next
                End If
            Case 1
                ' The bevel tab follows the same pattern as the spur tab but has a single
                ' component type, so there is no type branch.
                If colUndoBevel.Count < 1 Then Exit Sub
                Dim colBEVELTemp = colUndoBevel
                Dim objChangeItem As UndoRedoItem = colBEVELTemp.Item(colBEVELTemp.Count)
                ' All components of a bevel entry are handled as Bevel, including those reached by
                ' the loop below.
                Dim objBevel As Bevel = objChangeItem.Components.Item(1)
                For Each currentProperty In GetType(Bevel).GetProperties
                    If currentProperty.Name = objChangeItem.strPropertyName Then
                        Dim objReverseFeature As New UndoRedoItem
                        With objReverseFeature
                            .strPropertyName = objChangeItem.strPropertyName
                            .strPropertyValue = currentProperty.GetValue(objBevel)
                            For Each Component In objChangeItem.Components
                                .Components.Add(Component)
                            Next
                        End With
                        ' This push happens before the assignment, so the redo entry holds the
                        ' bevel's value from before this undo.
                        colRedoBevel.Add(objReverseFeature)
                        Try
                            ' Raw value first, then an Int32 conversion when SetValue rejects the
                            ' stored value's type.
                            currentProperty.SetValue(objBevel, objChangeItem.strPropertyValue)
                        Catch ex As Exception
                            currentProperty.SetValue(objBevel, Convert.ToInt32(objChangeItem.strPropertyValue))
                        End Try
                        If objChangeItem.Components.Count > 1 Then
                            For i As Short = 2 To objChangeItem.Components.Count
                                objBevel = objChangeItem.Components.Item(i)
                                Try
                                    currentProperty.SetValue(objBevel, objChangeItem.strPropertyValue)
                                Catch ex As Exception
                                    currentProperty.SetValue(objBevel, Convert.ToInt32(objChangeItem.strPropertyValue))
                                End Try
                            Next
                        End If
                        ' The undo entry is removed only after every bevel component has been
                        ' updated.
                        colUndoBevel.Remove(colUndoBevel.Count)
                        ResetValues(colActive)
                        Exit Sub
                    End If
                Next
            Case 2
                ' The alias is taken before the empty check here. Because it is the same
                ' Collection object, the check and the later Remove act on colUndoSprockets
                ' itself.
                Dim colSprocketsTemp As Collection = colUndoSprockets
                If colSprocketsTemp.Count < 1 Then Exit Sub
                ' The top entry is item Count; with one entry, Item(1) is both the first and the
                ' last.
                Dim objChangeItem As UndoRedoItem = colSprocketsTemp.Item(colSprocketsTemp.Count)
                Dim objSprocket As Sprocket = objChangeItem.Components.Item(1)
                For Each currentProperty In GetType(Sprocket).GetProperties
                    If currentProperty.Name = objChangeItem.strPropertyName Then
                        Dim objReverseFeature As New UndoRedoItem
                        With objReverseFeature
                            .strPropertyName = objChangeItem.strPropertyName
                            ' The redo value comes from the first sprocket before it is
                            ' overwritten.
                            .strPropertyValue = currentProperty.GetValue(objSprocket)
                            For Each Component In objChangeItem.Components
                                .Components.Add(Component)
                            Next
                        End With
                        colRedoSprockets.Add(objReverseFeature)
                        Try
                            ' The fallback is the same two-step one: the raw value, then Int32.
                            currentProperty.SetValue(objSprocket, objChangeItem.strPropertyValue)
                        Catch ex As Exception
                            currentProperty.SetValue(objSprocket, Convert.ToInt32(objChangeItem.strPropertyValue))
                        End Try
                        If objChangeItem.Components.Count > 1 Then
                            For i As Short = 2 To objChangeItem.Components.Count
                                objSprocket = objChangeItem.Components.Item(i)
                                Try
                                    currentProperty.SetValue(objSprocket, objChangeItem.strPropertyValue)
                                Catch ex As Exception
                                    currentProperty.SetValue(objSprocket, Convert.ToInt32(objChangeItem.strPropertyValue))
                                End Try
                            Next
                        End If
                        ' Removing through the alias pops colUndoSprockets, because both names
                        ' refer to one object.
                        colSprocketsTemp.Remove(colSprocketsTemp.Count)
                        ResetValues(colActive)
                        Exit Sub
                    End If
                Next
                ' This is reached only when no Sprocket property matched the entry's name; the
                ' entry stays on the stack.
                Exit Sub
            Case 3
                Dim colGearBeltTemp As Collection = colUndoGearBelt
                If colGearBeltTemp.Count < 1 Then Exit Sub
                ' The gear belt tab reads its newest entry the same way as the other tabs.
                Dim objChangeItem As UndoRedoItem = colGearBeltTemp.Item(colGearBeltTemp.Count)
                Dim objGearBelt As GearBelt = objChangeItem.Components.Item(1)
                For Each currentProperty In GetType(GearBelt).GetProperties
                    If currentProperty.Name = objChangeItem.strPropertyName Then
                        Dim objReverseFeature As New UndoRedoItem
                        With objReverseFeature
                            .strPropertyName = objChangeItem.strPropertyName
                            .strPropertyValue = currentProperty.GetValue(objGearBelt)
                            For Each Component In objChangeItem.Components
                                .Components.Add(Component)
                            Next
                        End With
                        colRedoGearBelt.Add(objReverseFeature)
                        Try
                            ' Unlike the earlier tabs, the retry here converts to Int16. For
                            ' example, a Short property rejects an Int32 value because that is a
                            ' narrowing change, but it accepts Convert.ToInt16 of the same text
                            ' "12".
                            currentProperty.SetValue(objGearBelt, objChangeItem.strPropertyValue)
                        Catch ex As Exception
                            currentProperty.SetValue(objGearBelt, Convert.ToInt16(objChangeItem.strPropertyValue))
                        End Try
                        ' Every remaining GearBelt component gets the same value with the same
                        ' Int16 fallback.
                        If objChangeItem.Components.Count > 1 Then
                            For i As Short = 2 To objChangeItem.Components.Count
                                objGearBelt = objChangeItem.Components.Item(i)
                                Try
                                    currentProperty.SetValue(objGearBelt, objChangeItem.strPropertyValue)
                                Catch ex As Exception
                                    currentProperty.SetValue(objGearBelt, Convert.ToInt16(objChangeItem.strPropertyValue))
                                End Try
                            Next
                        End If
                        ' Undoing the pitch changes which widths apply, so the width list is
                        ' rebuilt after the property values are restored.
                        If currentProperty.Name = "Belt_Pitch" Then
                            ' The width control is taken from position 8 of colControlsGearBelt,
                            ' and that item must be a ComboBoxKC.
                            Dim cbox As ComboBoxKC = colControlsGearBelt.Item(8)
                            ' The list is cleared first so that widths from the previous pitch do
                            ' not remain.
                            cbox.Items.Clear()
                            ' The widths are read from objGearBelt01, not from the entry's
                            ' components. When BeltWidths is Nothing, the list is left empty.
                            If objGearBelt01.BeltWidths IsNot Nothing Then
                                For Each strWidth In objGearBelt01.BeltWidths
                                    cbox.Items.Add(strWidth)
                                Next
                            End If
                        End If
                        ' The pop happens after the width list is rebuilt and before the refresh.
                        colUndoGearBelt.Remove(colUndoGearBelt.Count)
                        ResetValues(colActive)
                        Exit Sub
                    End If
                Next
            Case 4
                Dim colSPUDTemp As Collection = colUndoBeltPulleys
                If colSPUDTemp.Count < 1 Then Exit Sub
                ' The belt pulley tab reads its top entry, and every component in it is handled as
                ' BeltPulley.
                Dim objChangeItem As UndoRedoItem = colSPUDTemp.Item(colSPUDTemp.Count)
                Dim objBeltPulley As BeltPulley = objChangeItem.Components.Item(1)
                For Each currentProperty In GetType(BeltPulley).GetProperties
                    If currentProperty.Name = objChangeItem.strPropertyName Then
                        Dim objReverseFeature As New UndoRedoItem
                        With objReverseFeature
                            .strPropertyName = objChangeItem.strPropertyName
                            ' The current value of the first pulley becomes the redo value.
                            .strPropertyValue = currentProperty.GetValue(objBeltPulley)
                            For Each Component In objChangeItem.Components
                                .Components.Add(Component)
                            Next
                        End With
                        colRedoBeltPulleys.Add(objReverseFeature)
                        Try
                            ' This tab uses three attempts: the raw value, then Int32, then Int16.
                            ' A Short property, for example, rejects both the raw text and an
                            ' Int32, and accepts the Int16 conversion.
                            currentProperty.SetValue(objBeltPulley, objChangeItem.strPropertyValue)
                        Catch ex As Exception
                            Try
                                currentProperty.SetValue(objBeltPulley, Convert.ToInt32(objChangeItem.strPropertyValue))
                            Catch ex2 As Exception
                                currentProperty.SetValue(objBeltPulley, Convert.ToInt16(objChangeItem.strPropertyValue))
                            End Try
                        End Try
                        If objChangeItem.Components.Count > 1 Then
                            ' Every further pulley gets the same value through the same three-step
                            ' fallback.
                            For i As Short = 2 To objChangeItem.Components.Count
                                objBeltPulley = objChangeItem.Components.Item(i)
                                Try
                                    currentProperty.SetValue(objBeltPulley, objChangeItem.strPropertyValue)
                                Catch ex As Exception
                                    Try
                                        currentProperty.SetValue(objBeltPulley, Convert.ToInt32(objChangeItem.strPropertyValue))
                                    Catch ex2 As Exception
                                        currentProperty.SetValue(objBeltPulley, Convert.ToInt16(objChangeItem.strPropertyValue))
                                    End Try
                                End Try
                            Next
                        End If
                        ' Removing via colSPUDTemp pops colUndoBeltPulleys, because they are the
                        ' same Collection object.
                        colSPUDTemp.Remove(colSPUDTemp.Count)
                        ResetValues(colActive)
                        Exit Sub
                    End If
                Next
            Case 5
                Dim colWGSTemp As Collection = colUndoWGS
                If colWGSTemp.Count < 1 Then Exit Sub
                ' The worm gear set tab reads its top entry the same way, and every component in
                ' it is handled as WormGearSet.
                Dim objChangeItem As UndoRedoItem = colWGSTemp.Item(colWGSTemp.Count)
                Dim objWGS As WormGearSet = objChangeItem.Components.Item(1)
                For Each currentProperty In GetType(WormGearSet).GetProperties
                    If currentProperty.Name = objChangeItem.strPropertyName Then
                        Dim objReverseFeature As New UndoRedoItem
                        With objReverseFeature
                            .strPropertyName = objChangeItem.strPropertyName
                            ' The redo value is captured from the first worm gear set before any
                            ' assignment.
                            .strPropertyValue = currentProperty.GetValue(objWGS)
                            For Each Component In objChangeItem.Components
                                .Components.Add(Component)
                            Next
                        End With
                        colRedoWGS.Add(objReverseFeature)
                        Try
                            ' The same three attempts apply as on the pulley tab: raw, Int32, then
                            ' Int16.
                            currentProperty.SetValue(objWGS, objChangeItem.strPropertyValue)
                        Catch ex As Exception
                            Try
                                currentProperty.SetValue(objWGS, Convert.ToInt32(objChangeItem.strPropertyValue))
                            Catch ex2 As Exception
                                currentProperty.SetValue(objWGS, Convert.ToInt16(objChangeItem.strPropertyValue))
                            End Try
                        End Try
                        If objChangeItem.Components.Count > 1 Then
                            ' The remaining worm gear sets get the same value with the same
                            ' fallback order.
                            For i As Short = 2 To objChangeItem.Components.Count
                                objWGS = objChangeItem.Components.Item(i)
                                Try
                                    currentProperty.SetValue(objWGS, objChangeItem.strPropertyValue)
                                Catch ex As Exception
                                    Try
                                        currentProperty.SetValue(objWGS, Convert.ToInt32(objChangeItem.strPropertyValue))
                                    Catch ex2 As Exception
                                        currentProperty.SetValue(objWGS, Convert.ToInt16(objChangeItem.strPropertyValue))
                                    End Try
                                End Try
                            Next
                        End If
                        ' Only a successful match reaches this pop, so an unmatched name leaves
                        ' the entry on the stack.
                        colWGSTemp.Remove(colWGSTemp.Count)
                        ResetValues(colActive)
                        Exit Sub
                    End If
                Next
            Case 6
                ' This flag is set before the empty-stack check, so it is set even when there is
                ' nothing to undo.
                objSplineINT.Recalculate = True
                Dim colSplineTemp As Collection = colUndoSplines
                If colSplineTemp.Count < 1 Then Exit Sub
                Dim objChangeItem As UndoRedoItem = colSplineTemp.Item(colSplineTemp.Count)
                ' A spline entry may mix external and internal components, so the first
                ' component's type picks the branch. A first component of neither type changes
                ' nothing.
                If TypeOf (objChangeItem.Components.Item(1)) Is SplineExternal Then
                    Dim objSpline As SplineExternal = objChangeItem.Components.Item(1)
                    For Each currentProperty In GetType(SplineExternal).GetProperties
                        If currentProperty.Name = objChangeItem.strPropertyName Then
                            Dim objReverseFeature As New UndoRedoItem
                            With objReverseFeature
                                .strPropertyName = objChangeItem.strPropertyName
                                ' The redo value comes from the first external spline before it is
                                ' overwritten.
                                .strPropertyValue = currentProperty.GetValue(objSpline)
                                For Each Component In objChangeItem.Components
                                    .Components.Add(Component)
                                Next
                            End With
                            colRedoSplines.Add(objReverseFeature)
                            Try
                                currentProperty.SetValue(objSpline, objChangeItem.strPropertyValue)
                            Catch ex As Exception
                                Try
                                    currentProperty.SetValue(objSpline, Convert.ToDouble(objChangeItem.strPropertyValue))
                                Catch ex2 As Exception
                                    currentProperty.SetValue(objSpline, Convert.ToInt16(objChangeItem.strPropertyValue))
                                End Try
                            End Try
                            If objChangeItem.Components.Count > 1 Then
                                For i As Short = 2 To objChangeItem.Components.Count
                                    ' Each later component's type is checked because a
                                    ' PropertyInfo taken from SplineExternal cannot be applied to
                                    ' a SplineInternal instance. Internal components therefore get
                                    ' the same-named property looked up on their own type.
                                    If TypeOf objChangeItem.Components.Item(i) Is SplineExternal Then
                                        objSpline = objChangeItem.Components.Item(i)
                                        ' External components after the first use the same
                                        ' conversion fallback as the first component.
                                        Try
                                            currentProperty.SetValue(objSpline, objChangeItem.strPropertyValue)
                                        Catch ex As Exception
                                            Try
                                                currentProperty.SetValue(objSpline, Convert.ToDouble(objChangeItem.strPropertyValue))
                                            Catch ex2 As Exception
                                                currentProperty.SetValue(objSpline, Convert.ToInt16(objChangeItem.strPropertyValue))
                                            End Try
                                        End Try
                                    ElseIf TypeOf objChangeItem.Components.Item(i) Is SplineInternal Then
                                        Dim objInternalSpline As SplineInternal = objChangeItem.Components.Item(i)
                                        ' If SplineInternal has no property with that name, this
                                        ' component is left unchanged and the loop moves on.
                                        For Each internalSPLINEProperty In GetType(SplineInternal).GetProperties
                                            If internalSPLINEProperty.Name = objChangeItem.strPropertyName Then
                                                Try
                                                    ' Internal components mixed into an external entry
                                                    ' use the same raw, Double, Int16 fallback order.
                                                    internalSPLINEProperty.SetValue(objInternalSpline, objChangeItem.strPropertyValue)
                                                Catch ex As Exception
                                                    Try
                                                        internalSPLINEProperty.SetValue(objInternalSpline, Convert.ToDouble(objChangeItem.strPropertyValue))
                                                    Catch ex2 As Exception
                                                        internalSPLINEProperty.SetValue(objInternalSpline, Convert.ToInt16(objChangeItem.strPropertyValue))
                                                    End Try
                                                End Try
                                                ' The scan stops at the first name match, so the
                                                ' property is assigned once per component.
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                            ' The entry is popped after all external and internal components have
                            ' been handled.
                            colSplineTemp.Remove(colSplineTemp.Count)
                            ResetValues(colActive)
                            Exit Sub
                        End If
                    Next
                ElseIf TypeOf (objChangeItem.Components.Item(1)) Is SplineInternal Then
                    ' The mirror branch applies when the first component is internal; the later
                    ' components can again be of either spline type.
                    Dim objSplineInternal As SplineInternal = objChangeItem.Components.Item(1)
                    For Each currentProperty In GetType(SplineInternal).GetProperties
                        If currentProperty.Name = objChangeItem.strPropertyName Then
                            Dim objReverseFeature As New UndoRedoItem
                            With objReverseFeature
                                .strPropertyName = objChangeItem.strPropertyName
                                ' The redo value is read from the first internal spline, so a
                                ' later redo applies that value to both spline types in the list.
                                .strPropertyValue = currentProperty.GetValue(objSplineInternal)
                                For Each Component In objChangeItem.Components
                                    .Components.Add(Component)
                                Next
                            End With
                            colRedoSplines.Add(objReverseFeature)
                            ' Unlike the external branch, this assignment is direct, with no
                            ' conversion attempts.
                            currentProperty.SetValue(objSplineInternal, objChangeItem.strPropertyValue)
                            If objChangeItem.Components.Count > 1 Then
                                For i As Short = 2 To objChangeItem.Components.Count
                                    ' Internal components reuse currentProperty directly, since it
                                    ' was taken from SplineInternal.
                                    If TypeOf objChangeItem.Components.Item(i) Is SplineInternal Then
                                        objSplineInternal = objChangeItem.Components.Item(i)
                                        currentProperty.SetValue(objSplineInternal, objChangeItem.strPropertyValue)
                                    ElseIf TypeOf objChangeItem.Components.Item(i) Is SplineExternal Then
                                        Dim objExternalSpline As SplineExternal = objChangeItem.Components.Item(i)
                                        ' External components need their own PropertyInfo, which
                                        ' is found by the same name on SplineExternal.
                                        For Each externalSPLINEProperty In GetType(SplineExternal).GetProperties
                                            If externalSPLINEProperty.Name = objChangeItem.strPropertyName Then
                                                ' This assignment is also direct, matching the rest
                                                ' of the internal branch.
                                                externalSPLINEProperty.SetValue(objExternalSpline, objChangeItem.strPropertyValue)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                            ' The pop and the refresh follow once every component in the mixed
                            ' list has been updated.
                            colSplineTemp.Remove(colSplineTemp.Count)
                            ResetValues(colActive)
                            Exit Sub
                        End If
                    Next
                End If
            Case 7
                Dim colCycloidalTemp As Collection = colUndoCycloidal
                If colCycloidalTemp.Count < 1 Then Exit Sub
                ' The cycloidal tab reads its top entry, and every component in it is handled as
                ' CycloidalSet.
                Dim objChangeItem As UndoRedoItem = colCycloidalTemp.Item(colCycloidalTemp.Count)
                Dim objSet As CycloidalSet = objChangeItem.Components.Item(1)
                For Each currentProperty In GetType(CycloidalSet).GetProperties
                    If currentProperty.Name = objChangeItem.strPropertyName Then
                        Dim objReverseFeature As New UndoRedoItem
                        With objReverseFeature
                            .strPropertyName = objChangeItem.strPropertyName
                            ' The first set's current value becomes the redo value.
                            .strPropertyValue = currentProperty.GetValue(objSet)
                            For Each Component In objChangeItem.Components
                                .Components.Add(Component)
                            Next
                        End With
                        colRedoCycloidal.Add(objReverseFeature)
                        Try
                            ' The fallback order here matches the spline tab: raw, then Double,
                            ' then Int16.
                            currentProperty.SetValue(objSet, objChangeItem.strPropertyValue)
                        Catch ex As Exception
                            Try
                                currentProperty.SetValue(objSet, Convert.ToDouble(objChangeItem.strPropertyValue))
                            Catch ex2 As Exception
                                currentProperty.SetValue(objSet, Convert.ToInt16(objChangeItem.strPropertyValue))
                            End Try
                        End Try
                        If objChangeItem.Components.Count > 1 Then
                            ' Each further CycloidalSet gets the same value and the same
                            ' conversion order.
                            For i As Short = 2 To objChangeItem.Components.Count
                                objSet = objChangeItem.Components.Item(i)
                                Try
                                    currentProperty.SetValue(objSet, objChangeItem.strPropertyValue)
                                Catch ex As Exception
                                    Try
                                        currentProperty.SetValue(objSet, Convert.ToDouble(objChangeItem.strPropertyValue))
                                    Catch ex2 As Exception
                                        currentProperty.SetValue(objSet, Convert.ToInt16(objChangeItem.strPropertyValue))
                                    End Try
                                End Try
                            Next
                        End If
                        ' Removing through the alias pops colUndoCycloidal itself.
                        colCycloidalTemp.Remove(colCycloidalTemp.Count)
                        ResetValues(colActive)
                        Exit Sub
                    End If
                Next
            Case 8
                Dim colEllipticalTemp As Collection = colUndoElliptical
                If colEllipticalTemp.Count < 1 Then Exit Sub
                ' The elliptical tab reads its top entry, and every component in it is handled as
                ' Elliptical.
                Dim objChangeItem As UndoRedoItem = colEllipticalTemp.Item(colEllipticalTemp.Count)
                Dim objElliptical As Elliptical = objChangeItem.Components.Item(1)
                For Each currentProperty In GetType(Elliptical).GetProperties
                    If currentProperty.Name = objChangeItem.strPropertyName Then
                        Dim objReverseFeature As New UndoRedoItem
                        With objReverseFeature
                            .strPropertyName = objChangeItem.strPropertyName
                            ' The redo value comes from the first elliptical component before it
                            ' is overwritten.
                            .strPropertyValue = currentProperty.GetValue(objElliptical)
                            For Each Component In objChangeItem.Components
                                .Components.Add(Component)
                            Next
                        End With
                        colRedoElliptical.Add(objReverseFeature)
                        Try
                            ' This tab retries as Int32 and then Int16, the same order as the
                            ' pulley and worm gear tabs.
                            currentProperty.SetValue(objElliptical, objChangeItem.strPropertyValue)
                        Catch ex As Exception
                            Try
                                currentProperty.SetValue(objElliptical, Convert.ToInt32(objChangeItem.strPropertyValue))
                            Catch ex2 As Exception
                                currentProperty.SetValue(objElliptical, Convert.ToInt16(objChangeItem.strPropertyValue))
                            End Try
                        End Try
                        If objChangeItem.Components.Count > 1 Then
                            ' Each remaining Elliptical component gets the same value with the
                            ' same fallback.
                            For i As Short = 2 To objChangeItem.Components.Count
                                objElliptical = objChangeItem.Components.Item(i)
                                Try
                                    currentProperty.SetValue(objElliptical, objChangeItem.strPropertyValue)
                                Catch ex As Exception
                                    Try
                                        currentProperty.SetValue(objElliptical, Convert.ToInt32(objChangeItem.strPropertyValue))
                                    Catch ex2 As Exception
                                        currentProperty.SetValue(objElliptical, Convert.ToInt16(objChangeItem.strPropertyValue))
                                    End Try
                                End Try
                            Next
                        End If
                        ' The entry is popped only after a property matched and all components
                        ' were updated.
                        colEllipticalTemp.Remove(colEllipticalTemp.Count)
                        ResetValues(colActive)
                        Exit Sub
                    End If
                Next
            Case 9
                Dim colOptionsTemp As Collection = colUndoOptions
                If colOptionsTemp.Count < 1 Then Exit Sub
                ' The options tab reads its top entry, and every component in it is handled as
                ' Options.
                Dim objChangeItem As UndoRedoItem = colOptionsTemp.Item(colOptionsTemp.Count)
                Dim objOption As Options = objChangeItem.Components.Item(1)
                For Each currentProperty In GetType(Options).GetProperties
                    If currentProperty.Name = objChangeItem.strPropertyName Then
                        Dim objReverseFeature As New UndoRedoItem
                        With objReverseFeature
                            .strPropertyName = objChangeItem.strPropertyName
                            ' The redo value is the first Options object's current setting.
                            .strPropertyValue = currentProperty.GetValue(objOption)
                            For Each Component In objChangeItem.Components
                                .Components.Add(Component)
                            Next
                        End With
                        colRedoOptions.Add(objReverseFeature)
                        ' Options values are assigned directly with no conversion retry, so the
                        ' stored value must already suit the property type.
                        currentProperty.SetValue(objOption, objChangeItem.strPropertyValue)

                        If objChangeItem.Components.Count > 1 Then
                            ' Any further Options objects in the entry receive the same value,
                            ' also without conversion.
                            For i As Short = 2 To objChangeItem.Components.Count
                                objOption = objChangeItem.Components.Item(i)
                                currentProperty.SetValue(objOption, objChangeItem.strPropertyValue)

                            Next
                        End If
                        ' Popping after the assignments keeps the undo and redo stacks in step:
                        ' one entry leaves here as one arrived on colRedoOptions.
                        colOptionsTemp.Remove(colOptionsTemp.Count)
                        ResetValues(colActive)
                        Exit Sub
                    End If
                Next

        End Select

    End Sub
End Class
