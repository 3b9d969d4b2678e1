' Reapplies the most recently undone property change for the gear type on the selected tab, and
' moves that entry from the tab's redo collection to its undo collection. Each entry is an
' UndoRedoItem that holds a property name, a value and the components it applied to. Redo finds
' the property by name through reflection and stores the first component's current value in a
' fresh UndoRedoItem. It then writes the stored value into every listed component. DefaultGTX
' holds one redo and one undo collection per tab, and each is used as a stack whose top is the
' last index. After a successful move, ResetValues is called with colActive.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the collection pair chosen by DefaultGTX.tabGearTraxSelectedIndex is touched. An index
    ''' outside 0 to 9 matches no case, so the call then does nothing beyond the recalculation at
    ''' the top.
    ''' </summary>
    Private Sub Redo()
        '
        ' Restores the last "Undone" action 
        '
        Dim col As Collection
        ' The entry being redone. It is read from the top of the redo collection but not removed
        ' until every assignment has been made.
        Dim objColItem As UndoRedoItem
        ' New entry pushed onto the matching undo collection, so this redo can itself be undone.
        ' It carries the property's value from before the redo and the same component references.
        Dim objUndoItem As UndoRedoItem
        ' All public properties of the first component's class. The loop scans them for one whose
        ' Name equals the entry's strPropertyName.
        Dim objReflect As System.Reflection.PropertyInfo()
        Dim objReflectItem As System.Reflection.PropertyInfo
        ' Loop counter over Components, which this method always indexes from 1.
        Dim i As Short
        ' Holds the first component only so that case 0 can test its runtime type before choosing
        ' a class to reflect over.
        Dim temp As Object

        ' Runs before the empty-collection check, so it happens on every call, even when nothing
        ' is available to redo.
        Default1.RecalculateALL()

        ' Each case pairs a tab index with one colRedo/colUndo collection pair. Cases differ
        ' mainly in the component class and in the fallback conversion tried when a direct
        ' assignment fails.
        Select Case DefaultGTX.tabGearTraxSelectedIndex

            Case 0
                col = DefaultGTX.colRedoSpur
                ' With nothing to redo, the method leaves both collections and all components
                ' unchanged.
                If col.Count < 1 Then Exit Sub
                ' Last index is the newest entry. For example, with three entries, col(3) is
                ' redone and later removed with col.Remove(3).
                objColItem = col(col.Count)
                objUndoItem = New UndoRedoItem
                temp = objColItem.Components(1)
                ' Case 0 shares one pair of collections between three component classes, chosen by
                ' the type of the first component: AssyPosition, AssemblyGTX, and anything else
                ' treated as Spur.
                If TypeOf temp Is AssyPosition Then
                    Dim selectedObject As AssyPosition = objColItem.Components(1)
                    objReflect = GetType(AssyPosition).GetProperties
                    For Each objReflectItem In objReflect
                        If objReflectItem.Name = objColItem.strPropertyName Then
                            objUndoItem.strPropertyName = objReflectItem.Name
                            ' The value saved for undo is read from the first component only.
                            ' Undoing later writes that single value back to all listed
                            ' components.
                            objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                            ' The same object references are copied, not clones, so the later undo
                            ' acts on the very objects changed here.
                            For i = 1 To objColItem.Components.Count
                                objUndoItem.Components.Add(objColItem.Components.Item(i))
                            Next
                            Try
                                ' PropertyInfo.SetValue does not convert types and throws
                                ' ArgumentException on a mismatch. For example, the string "12"
                                ' assigned to an Integer property fails here. The Catch then
                                ' retries with Convert.ToInt32("12"), which gives 12 and succeeds.
                                objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                            Catch ex As Exception
                                ' If this retry also throws, the exception leaves Redo. The undo
                                ' push and redo pop below are then skipped, so the entry stays on
                                ' the redo collection.
                                objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                            End Try
                            ' Components 2 onward get the same value with the same retry. The
                            ' PropertyInfo taken from AssyPosition is reused, so each of these
                            ' must also be an AssyPosition.
                            If objColItem.Components.Count > 1 Then
                                For i = 2 To objColItem.Components.Count
                                    selectedObject = objColItem.Components.Item(i)
                                    Try
                                        objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                                    Catch ex As Exception
                                        objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                                    End Try
                                Next
                            End If
                            ' The three steps run in this order only after every assignment has
                            ' succeeded. First the undo entry is pushed, then the redone entry is
                            ' popped, then the display values are refreshed.
                            DefaultGTX.colUndoSpur.Add(objUndoItem)
                            col.Remove(col.Count)
                            ResetValues(colActive)
                            ' Leaves the Select immediately, skipping the remaining properties and
                            ' the col = Nothing line.
                            Exit Select
                        End If
                    Next
                ElseIf TypeOf temp Is AssemblyGTX Then
                    ' In this branch the value is applied to the first component only. Any further
                    ' components are recorded in the undo entry but not changed.
                    Dim selectedObject As AssemblyGTX = objColItem.Components(1)
                    objReflect = GetType(AssemblyGTX).GetProperties
                    ' This loop has no Exit For or Exit Select after a match, so it keeps scanning
                    ' the remaining properties once the entry has been moved.
                    For Each objReflectItem In objReflect
                        If objReflectItem.Name = objColItem.strPropertyName Then
                            objUndoItem.strPropertyName = objReflectItem.Name
                            objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                            For i = 1 To objColItem.Components.Count
                                objUndoItem.Components.Add(objColItem.Components.Item(i))
                            Next
                            Try
                                objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                            Catch ex As Exception
                                objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                            End Try
                            DefaultGTX.colUndoSpur.Add(objUndoItem)
                            col.Remove(col.Count)
                            ResetValues(colActive)
                        End If
                    Next
                Else
                    ' Any first component that is neither AssyPosition nor AssemblyGTX is assigned
                    ' to a Spur variable. A component of another class fails this conversion with
                    ' an InvalidCastException.
                    Dim selectedObject As Spur = objColItem.Components(1)
                    objReflect = GetType(Spur).GetProperties
                    For Each objReflectItem In objReflect
                        If objReflectItem.Name = objColItem.strPropertyName Then
                            objUndoItem.strPropertyName = objReflectItem.Name
                            objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                            For i = 1 To objColItem.Components.Count
                                objUndoItem.Components.Add(objColItem.Components.Item(i))
                            Next
                            Try
                                objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                            Catch ex As Exception
                                objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                            End Try
                            If objColItem.Components.Count > 1 Then
                                For i = 2 To objColItem.Components.Count
                                    ' Every further component is assigned to the Spur variable, so
                                    ' the whole entry must hold Spurs for the reused PropertyInfo
                                    ' to apply.
                                    selectedObject = objColItem.Components.Item(i)
                                    Try
                                        objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                                    Catch ex As Exception
                                        objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                                    End Try
                                Next
                            End If
                            DefaultGTX.colUndoSpur.Add(objUndoItem)
                            col.Remove(col.Count)
                            ResetValues(colActive)
                            Exit Select
                        End If
                    Next
                End If
                ' Reached only when no property name matched, or after the AssemblyGTX branch. It
                ' clears just the local reference; the collection on DefaultGTX is unaffected.
                ' With no match, the entry stays on the redo collection and nothing changes.
                col = Nothing
            Case 1
                ' Bevel entries follow the same read, apply, push, pop sequence, with
                ' Convert.ToInt32 as the single fallback.
                col = DefaultGTX.colRedoBevel
                If col.Count < 1 Then Exit Sub
                objColItem = col(col.Count)
                objUndoItem = New UndoRedoItem
                Dim selectedObject As Bevel = objColItem.Components(1)
                objReflect = GetType(Bevel).GetProperties
                For Each objReflectItem In objReflect
                    If objReflectItem.Name = objColItem.strPropertyName Then
                        objUndoItem.strPropertyName = objReflectItem.Name
                        ' The pre-redo value comes from the first Bevel, as in the other cases.
                        objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                        For i = 1 To objColItem.Components.Count
                            objUndoItem.Components.Add(objColItem.Components.Item(i))
                        Next
                        Try
                            objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                        Catch ex As Exception
                            objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                        End Try
                        ' Further components reuse the Bevel PropertyInfo, so each must be a
                        ' Bevel.
                        If objColItem.Components.Count > 1 Then
                            For i = 2 To objColItem.Components.Count
                                selectedObject = objColItem.Components.Item(i)
                                Try
                                    objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                                Catch ex As Exception
                                    objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                                End Try
                            Next
                        End If
                        DefaultGTX.colUndoBevel.Add(objUndoItem)
                        col.Remove(col.Count)
                        ResetValues(colActive)
                        Exit Select
                    End If
                Next
                col = Nothing
            Case 2
                ' Sprocket entries use the same pattern and the same Int32 fallback.
                col = DefaultGTX.colRedoSprockets
                If col.Count < 1 Then Exit Sub
                objColItem = col(col.Count)
                objUndoItem = New UndoRedoItem
                Dim selectedObject As Sprocket = objColItem.Components(1)
                objReflect = GetType(Sprocket).GetProperties
                For Each objReflectItem In objReflect
                    If objReflectItem.Name = objColItem.strPropertyName Then
                        objUndoItem.strPropertyName = objReflectItem.Name
                        objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                        For i = 1 To objColItem.Components.Count
                            objUndoItem.Components.Add(objColItem.Components.Item(i))
                        Next
                        Try
                            objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                        Catch ex As Exception
                            objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                        End Try
                        If objColItem.Components.Count > 1 Then
                            For i = 2 To objColItem.Components.Count
                                selectedObject = objColItem.Components.Item(i)
                                Try
                                    objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                                Catch ex As Exception
                                    objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                                End Try
                            Next
                        End If
                        DefaultGTX.colUndoSprockets.Add(objUndoItem)
                        col.Remove(col.Count)
                        ResetValues(colActive)
                        Exit Select
                    End If
                Next
                col = Nothing
            Case 3
                ' GearBelt entries fall back to Convert.ToInt16 instead of Int32. A stored "40"
                ' becomes the Short 40. A stored value above 32767 raises OverflowException, which
                ' leaves Redo with the collections unchanged.
                col = DefaultGTX.colRedoGearBelt
                If col.Count < 1 Then Exit Sub
                objColItem = col(col.Count)
                objUndoItem = New UndoRedoItem
                Dim selectedObject As GearBelt = objColItem.Components(1)
                objReflect = GetType(GearBelt).GetProperties
                For Each objReflectItem In objReflect
                    If objReflectItem.Name = objColItem.strPropertyName Then
                        objUndoItem.strPropertyName = objReflectItem.Name
                        objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                        For i = 1 To objColItem.Components.Count
                            objUndoItem.Components.Add(objColItem.Components.Item(i))
                        Next
                        Try
                            objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                        Catch ex As Exception
                            ' A property of another numeric type still fails this retry, because
                            ' the Int16 result is not converted again.
                            objReflectItem.SetValue(selectedObject, System.Convert.ToInt16(objColItem.strPropertyValue))
                        End Try
                        If objColItem.Components.Count > 1 Then
                            For i = 2 To objColItem.Components.Count
                                selectedObject = objColItem.Components.Item(i)
                                Try
                                    objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                                Catch ex As Exception
                                    objReflectItem.SetValue(selectedObject, System.Convert.ToInt16(objColItem.strPropertyValue))
                                End Try
                            Next
                        End If
                        DefaultGTX.colUndoGearBelt.Add(objUndoItem)
                        col.Remove(col.Count)
                        ResetValues(colActive)
                        Exit Select
                    End If
                Next
                col = Nothing
            Case 4
                ' BeltPulley entries use the same Int16 fallback as GearBelt.
                col = DefaultGTX.colRedoBeltPulleys
                If col.Count < 1 Then Exit Sub
                objColItem = col(col.Count)
                objUndoItem = New UndoRedoItem
                Dim selectedObject As BeltPulley = objColItem.Components(1)
                objReflect = GetType(BeltPulley).GetProperties
                For Each objReflectItem In objReflect
                    If objReflectItem.Name = objColItem.strPropertyName Then
                        objUndoItem.strPropertyName = objReflectItem.Name
                        objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                        For i = 1 To objColItem.Components.Count
                            objUndoItem.Components.Add(objColItem.Components.Item(i))
                        Next
                        Try
                            objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                        Catch ex As Exception
                            objReflectItem.SetValue(selectedObject, System.Convert.ToInt16(objColItem.strPropertyValue))
                        End Try
                        If objColItem.Components.Count > 1 Then
                            For i = 2 To objColItem.Components.Count
                                selectedObject = objColItem.Components.Item(i)
                                Try
                                    objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                                Catch ex As Exception
                                    objReflectItem.SetValue(selectedObject, System.Convert.ToInt16(objColItem.strPropertyValue))
                                End Try
                            Next
                        End If
                        DefaultGTX.colUndoBeltPulleys.Add(objUndoItem)
                        col.Remove(col.Count)
                        ResetValues(colActive)
                        Exit Select
                    End If
                Next
                col = Nothing
            Case 5
                ' WormGearSet entries use the Int32 fallback.
                col = DefaultGTX.colRedoWGS
                If col.Count < 1 Then Exit Sub
                objColItem = col(col.Count)
                objUndoItem = New UndoRedoItem
                Dim selectedObject As WormGearSet = objColItem.Components(1)
                objReflect = GetType(WormGearSet).GetProperties
                For Each objReflectItem In objReflect
                    If objReflectItem.Name = objColItem.strPropertyName Then
                        objUndoItem.strPropertyName = objReflectItem.Name
                        objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                        For i = 1 To objColItem.Components.Count
                            objUndoItem.Components.Add(objColItem.Components.Item(i))
                        Next
                        Try
                            objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                        Catch ex As Exception
                            objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                        End Try
                        If objColItem.Components.Count > 1 Then
                            For i = 2 To objColItem.Components.Count
                                selectedObject = objColItem.Components.Item(i)
                                Try
                                    objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                                Catch ex As Exception
                                    objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                                End Try
                            Next
                        End If
                        DefaultGTX.colUndoWGS.Add(objUndoItem)
                        col.Remove(col.Count)
                        ResetValues(colActive)
                        Exit Select
                    End If
                Next
                col = Nothing
            Case 6
                ' Spline entries may mix SplineExternal and SplineInternal components in one
                ' entry. The first component decides which class supplies the PropertyInfo used
                ' for the recorded value.
                col = DefaultGTX.colRedoSplines
                If col.Count < 1 Then Exit Sub
                objColItem = col(col.Count)
                objUndoItem = New UndoRedoItem
                ' Two typed variables are needed because a PropertyInfo from one spline class is
                ' matched by name, not reused, when applying to the other class.
                Dim selectedObjectS As SplineExternal
                Dim selectedObjectI As SplineInternal
                If TypeOf objColItem.Components.Item(1) Is SplineExternal Then
                    selectedObjectS = objColItem.Components.Item(1)
                    objReflect = GetType(SplineExternal).GetProperties
                    For Each objReflectItem In objReflect
                        If objReflectItem.Name = objColItem.strPropertyName Then
                            objUndoItem.strPropertyName = objReflectItem.Name
                            objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObjectS)
                            For i = 1 To objColItem.Components.Count
                                objUndoItem.Components.Add(objColItem.Components.Item(i))
                            Next
                            Try
                                objReflectItem.SetValue(selectedObjectS, objColItem.strPropertyValue)
                            Catch ex As Exception
                                Try
                                    objReflectItem.SetValue(selectedObjectS, System.Convert.ToDouble(objColItem.strPropertyValue))
                                Catch ex1 As Exception
                                    Try
                                        ' Val reads the leading number of a string, so Val("3.5
                                        ' mm") gives 3.5. ToInt16 then rounds half to even, giving
                                        ' 4; likewise 2.5 gives 2.
                                        objReflectItem.SetValue(selectedObjectS, System.Convert.ToInt16(Val(objColItem.strPropertyValue)))
                                    Catch ex2 As Exception
                                    End Try
                                End Try
                            End Try
                            If objColItem.Components.Count > 1 Then
                                For i = 2 To objColItem.Components.Count
                                    ' A SplineInternal cannot be set through the SplineExternal
                                    ' PropertyInfo. Its own property with the same name is looked
                                    ' up, and only a Double fallback is tried.
                                    If TypeOf objColItem.Components.Item(i) Is SplineInternal Then
                                        selectedObjectI = objColItem.Components.Item(i)
                                        Dim objReflectI As System.Reflection.PropertyInfo() = GetType(SplineInternal).GetProperties
                                        For Each objReflectItem1 As System.Reflection.PropertyInfo In objReflectI
                                            If objReflectItem1.Name = objColItem.strPropertyName Then
                                                Try
                                                    objReflectItem1.SetValue(selectedObjectI, objColItem.strPropertyValue)
                                                Catch ex As Exception
                                                    objReflectItem1.SetValue(selectedObjectI, System.Convert.ToDouble(objColItem.strPropertyValue))
                                                End Try
                                                ' Stops after the first name match, so only one
                                                ' property per internal component is written.
                                                Exit For
                                            End If
                                        Next
                                    ElseIf TypeOf objColItem.Components.Item(i) Is SplineExternal Then
                                        ' Further external splines reuse the outer PropertyInfo
                                        ' directly. Components of neither spline class are
                                        ' skipped.
                                        selectedObjectS = objColItem.Components.Item(i)
                                        Try
                                            objReflectItem.SetValue(selectedObjectS, objColItem.strPropertyValue)
                                        Catch ex As Exception
                                            objReflectItem.SetValue(selectedObjectS, System.Convert.ToDouble(objColItem.strPropertyValue))
                                        End Try
                                    End If
                                Next
                            End If
                            DefaultGTX.colUndoSplines.Add(objUndoItem)
                            col.Remove(col.Count)
                            ResetValues(colActive)
                            Exit Select
                        End If
                    Next
                ElseIf TypeOf objColItem.Components.Item(1) Is SplineInternal Then
                    ' When the first component is internal, no assignment in this branch has a
                    ' fallback. Any type mismatch throws out of Redo before the collections are
                    ' touched.
                    selectedObjectI = objColItem.Components.Item(1)
                    objReflect = GetType(SplineInternal).GetProperties
                    For Each objReflectItem In objReflect
                        If objReflectItem.Name = objColItem.strPropertyName Then
                            objUndoItem.strPropertyName = objReflectItem.Name
                            objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObjectI)
                            For i = 1 To objColItem.Components.Count
                                objUndoItem.Components.Add(objColItem.Components.Item(i))
                            Next
                            objReflectItem.SetValue(selectedObjectI, objColItem.strPropertyValue)
                            If objColItem.Components.Count > 1 Then
                                For i = 2 To objColItem.Components.Count
                                    If TypeOf objColItem.Components.Item(i) Is SplineExternal Then
                                        selectedObjectS = objColItem.Components.Item(i)
                                        ' External components in an internal-led entry get their
                                        ' own name lookup, as in the branch above. If a name has
                                        ' no match there, that component is silently left as it
                                        ' was.
                                        Dim objReflectE As System.Reflection.PropertyInfo() = GetType(SplineExternal).GetProperties
                                        For Each objReflectItemE As System.Reflection.PropertyInfo In objReflectE
                                            If objReflectItemE.Name = objColItem.strPropertyName Then
                                                objReflectItemE.SetValue(selectedObjectS, objColItem.strPropertyValue)
                                                Exit For
                                            End If
                                        Next
                                    ElseIf TypeOf objColItem.Components.Item(i) Is SplineInternal Then
                                        selectedObjectI = objColItem.Components.Item(i)
                                        ' Reuses the SplineInternal PropertyInfo, which applies
                                        ' only to further internal components.
                                        objReflectItem.SetValue(selectedObjectI, objColItem.strPropertyValue)
                                    End If
                                Next
                            End If
                            DefaultGTX.colUndoSplines.Add(objUndoItem)
                            col.Remove(col.Count)
                            ResetValues(colActive)
                            Exit Select
                        End If
                    Next
                End If
                col = Nothing
            Case 7
                col = DefaultGTX.colRedoCycloidal
                If col.Count < 1 Then Exit Sub
                objColItem = col(col.Count)
                objUndoItem = New UndoRedoItem
                ' CycloidalSet entries follow the common pattern with an Int32 fallback.
                Dim selectedObject As CycloidalSet = objColItem.Components(1)
                objReflect = GetType(CycloidalSet).GetProperties
                For Each objReflectItem In objReflect
                    If objReflectItem.Name = objColItem.strPropertyName Then
                        objUndoItem.strPropertyName = objReflectItem.Name
                        objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                        For i = 1 To objColItem.Components.Count
                            objUndoItem.Components.Add(objColItem.Components.Item(i))
                        Next
                        Try
                            objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                        Catch ex As Exception
                            objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                        End Try
                        If objColItem.Components.Count > 1 Then
                            For i = 2 To objColItem.Components.Count
                                selectedObject = objColItem.Components.Item(i)
                                Try
                                    objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                                Catch ex As Exception
                                    objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                                End Try
                            Next
                        End If
                        DefaultGTX.colUndoCycloidal.Add(objUndoItem)
                        col.Remove(col.Count)
                        ResetValues(colActive)
                        Exit Select
                    End If
                Next
                col = Nothing
            Case 8
                col = DefaultGTX.colRedoElliptical
                If col.Count < 1 Then Exit Sub
                objColItem = col(col.Count)
                objUndoItem = New UndoRedoItem
                Dim selectedObject As Elliptical = objColItem.Components(1)
                objReflect = GetType(Elliptical).GetProperties
                For Each objReflectItem In objReflect
                    If objReflectItem.Name = objColItem.strPropertyName Then
                        objUndoItem.strPropertyName = objReflectItem.Name
                        objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                        For i = 1 To objColItem.Components.Count
                            objUndoItem.Components.Add(objColItem.Components.Item(i))
                        Next
                        ' Elliptical entries try three forms for each component: the stored value,
                        ' then Int32, then Int16. A property typed Short fails the Int32 attempt
                        ' and is set by the third.
                        Try
                            objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                        Catch ex As Exception
                            Try
                                objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                            Catch ex1 As Exception
                                ' An exception here, such as overflow above 32767, propagates out
                                ' of Redo. The redo entry then stays in place.
                                objReflectItem.SetValue(selectedObject, System.Convert.ToInt16(objColItem.strPropertyValue))
                            End Try
                        End Try
                        If objColItem.Components.Count > 1 Then
                            For i = 2 To objColItem.Components.Count
                                selectedObject = objColItem.Components.Item(i)
                                Try
                                    objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                                Catch ex As Exception
                                    Try
                                        objReflectItem.SetValue(selectedObject, System.Convert.ToInt32(objColItem.strPropertyValue))
                                    Catch ex1 As Exception
                                        objReflectItem.SetValue(selectedObject, System.Convert.ToInt16(objColItem.strPropertyValue))
                                    End Try
                                End Try
                            Next
                        End If
                        DefaultGTX.colUndoElliptical.Add(objUndoItem)
                        col.Remove(col.Count)
                        ResetValues(colActive)
                        Exit Select
                    End If
                Next
                col = Nothing
            Case 9
                col = DefaultGTX.colRedoOptions
                If col.Count < 1 Then Exit Sub
                objColItem = col(col.Count)
                objUndoItem = New UndoRedoItem
                ' Options entries have no fallback. The stored value must already match each
                ' property's type, or SetValue throws out of Redo.
                Dim selectedObject As Options = objColItem.Components(1)
                objReflect = GetType(Options).GetProperties
                For Each objReflectItem In objReflect
                    If objReflectItem.Name = objColItem.strPropertyName Then
                        objUndoItem.strPropertyName = objReflectItem.Name
                        objUndoItem.strPropertyValue = objReflectItem.GetValue(selectedObject)
                        For i = 1 To objColItem.Components.Count
                            objUndoItem.Components.Add(objColItem.Components.Item(i))
                        Next
                        objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                        If objColItem.Components.Count > 1 Then
                            For i = 2 To objColItem.Components.Count
                                selectedObject = objColItem.Components.Item(i)
                                ' Every further component is written through the PropertyInfo
                                ' found on Options, so each must be an Options instance.
                                objReflectItem.SetValue(selectedObject, objColItem.strPropertyValue)
                            Next
                        End If
                        ' Options changes are pushed onto their own undo collection, so they are
                        ' undone separately from the gear tabs.
                        DefaultGTX.colUndoOptions.Add(objUndoItem)
                        col.Remove(col.Count)
                        ResetValues(colActive)
                        Exit Select
                    End If
                Next
                ' As in the other cases, this line is reached only when no property name matched.
                ' In that case nothing was moved or changed.
                col = Nothing
        End Select
    End Sub
End Class
