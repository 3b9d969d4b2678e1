Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary


Partial Public Class Form1
    Inherits System.Windows.Forms.Form



#Region "Routines - TextboxKC_LostFocus"
    ''' <summary>
    ''' Applies the text from the in-place edit box to the property named by the active TextBoxKC.
    ''' The type of Components(1) picks the branch and the undo list. An item of any type not listed
    ''' below is left unchanged.
    ''' </summary>
    Private Sub TextboxKC_LostFocus(ByVal senderText As String)


        ' Unchanged text ends the edit without an undo entry, a recalculation or any write.
        If myTextAtStart = senderText Then
            ' On this no-change path the edit box is both hidden and disabled. When the text did
            ' change, the branches below never set Text1.Visible, and only the Spur branch sets
            ' Text1.Enabled to False.
            Text1.Visible = False
            ' Leaving Text1 disabled affects later calls. The Spur branch and the undo recording
            ' in every other branch test Text1.Enabled, so a later call made while it is still
            ' False records no undo entry.
            Text1.Enabled = False
            Exit Sub
        End If

        ' objActiveControl is expected to be the TextBoxKC being edited. With any other control
        ' this conversion fails.
        Dim tbx As TextBoxKC = objActiveControl
        ' In the standard edition a PRO field is neither changed nor recorded for undo. Only the
        ' message is shown.
        If tbx.IsPROFeature And Not DefaultGTX.PROMode Then
            ' Nothing else happens on this path. Text1 stays as it is, myTextAtStart is not
            ' touched, and tbx.Text keeps the value it showed before the edit.
            MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)
        Else
            '==========================================
            ' Hack Klugda junk start
            '==========================================
            ' Record a change event
            '==========================================
            If TypeOf (tbx.Components(1)) Is Spur Then
                '==========================================
                Dim myComponent As Spur = CType(tbx.Components(1), Spur)
                ' Each type branch repeats one pattern: a reflection scan of that type's public
                ' properties for tbx.PropertyName, an undo entry gated by Text1.Enabled, the
                ' write, a read-back into tbx, and then copies to the linked items.
                Dim myProperty As Reflection.PropertyInfo
                ' Exit For stops at the first property with the edited name. If none matches,
                ' nothing is written and the box keeps the typed text.
                For Each myProperty In GetType(Spur).GetProperties
                    ' GetProperties lists public properties declared on Spur or inherited by it.
                    ' The box's PropertyName must name one of these, or the loop runs out with no
                    ' effect.
                    If myProperty.Name = tbx.PropertyName Then
                        ' A read-only box gets here only after a name match. It still leaves the
                        ' loop at the Exit For below, with the component, the undo list and
                        ' tbx.Text all untouched.
                        If tbx.IsReadOnly = False Then
                            ' Text1.Enabled doubles as a once-per-edit flag. It is set False
                            ' below, so a second call for the same edit records no undo and, for
                            ' Spur, changes nothing.
                            If Text1.Enabled = True Then

                                ' Each accepted edit builds one new entry. It holds the property
                                ' name, the value before the write, and the list of components the
                                ' edit touches.
                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    ' The old value is captured before SetValue so the undo entry
                                    ' can restore it.
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    ' Components is 1-based. Index 1 is the item being edited, and
                                    ' indexes 2 to Count are linked items that take the same
                                    ' value. The undo entry keeps all of them.
                                    For Each obj As Object In tbx.Components
                                        ' Items are added in the order that For Each gives over
                                        ' tbx.Components, so the entry's first element is the spur
                                        ' being edited and the rest are the linked ones.
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Spur entries are added to colUndoSpur whatever tab is selected.
                                ' The assembly position branch further down checks the tab first.
                                DefaultGTX.colUndoSpur.Add(objUndoRedoItem)

                                ' With OnlyOnce set, Text1 is disabled before the write and
                                ' RecalculateALL run. A call to this routine reached while they
                                ' run therefore finds Text1.Enabled False and skips the Spur
                                ' update.
                                If tbx.OnlyOnce = True Then
                                    Text1.Enabled = False
                                End If

                                ' A Short counter for the linked-spur loop below. With its fixed
                                ' range it only ever holds 2.
                                Dim intIndex As Short
                                ' PropertyInfo.SetValue does not convert types, so the named
                                ' property must accept a String. Otherwise an ArgumentException is
                                ' thrown here.
                                myProperty.SetValue(myComponent, senderText)
                                ' The whole design is recalculated after the write, so derived
                                ' values follow the new input before it is read back.
                                Call RecalculateALL()
                                ' Example: the box showed "20" and the user typed "20.0". If the
                                ' setter and RecalculateALL leave the property reading back as
                                ' "20", the test below sees no change and the linked spur is not
                                ' written, even though the typed text differed.
                                Dim strTextAtStart As String = tbx.Text
                                ' The value is read back after the recalculation, so the box shows
                                ' what the setter and RecalculateALL kept, not the raw typed text.
                                tbx.Text = myProperty.GetValue(myComponent)
                                ' Linked spurs are updated only if the read-back text differs from
                                ' what the box showed before. A value that ends up as the old text
                                ' is not copied on.
                                If tbx.Text <> strTextAtStart Then
                                    ' A one-item list skips the copy. Count must be at least 2 for
                                    ' the Components(2) access inside the loop to succeed.
                                    If tbx.Components.Count > 1 Then
                                        ' Only the item at index 2 receives the value, even when
                                        ' more than two spurs are linked. The other branches loop
                                        ' up to Components.Count.
                                        For intIndex = 2 To 2
                                            ' Components(2) must hold a Spur. Any other object
                                            ' makes this CType throw InvalidCastException, after
                                            ' the first spur and colUndoSpur have already changed.
                                            myComponent = CType(tbx.Components(intIndex), Spur)
                                            ' senderText is written here exactly as typed. The
                                            ' value that the first spur's setter and recalculation
                                            ' produced for tbx is not what is passed on.
                                            myProperty.SetValue(myComponent, senderText)
                                            ' Recalculates again so results reflect the linked
                                            ' spur as well.
                                            Call RecalculateALL()
                                        Next
                                    End If
                                End If
                                ' -------------
                                Text1.Enabled = False
                            End If
                        End If
                        ' Exit For sits after the read-only and Enabled tests, so a name match
                        ' ends the scan whether or not anything was written.
                        Exit For
                    End If
                Next
                '==========================================
            ElseIf TypeOf tbx.Components(1) Is AssyPosition Then
                ' The TypeOf test above guarantees this cast succeeds. The linked items are cast
                ' one by one in the copy loop further down.
                Dim myComponent As AssyPosition = CType(tbx.Components(1), AssyPosition)

                Dim myProperty As Reflection.PropertyInfo
                ' GetProperties with no binding flags returns public properties only. A non-public
                ' property named in tbx.PropertyName is never matched, and the edit has no effect.
                For Each myProperty In GetType(AssyPosition).GetProperties
                    If myProperty.Name = tbx.PropertyName Then

                        If tbx.IsReadOnly = False Then

                            ' Here Text1.Enabled only gates the undo entry. The value is written
                            ' below whether or not the box is still enabled, and the same holds in
                            ' the branches that follow.
                            If Text1.Enabled = True Then

                                ' The entry is built whenever Text1 is enabled, even though the
                                ' Select Case below may then drop it without adding it to any
                                ' list.
                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    ' GetValue needs a getter. A write-only property makes this
                                    ' call throw before the component or any undo list has
                                    ' changed.
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Undo for an assembly position is recorded only while the first
                                ' tab is selected. On any other tab the change goes straight in
                                ' with no undo entry.
                                Select Case DefaultGTX.tabGearTraxSelectedIndex
                                    ' The selected index is zero-based, so Case 0 is the first
                                    ' tab. With the second tab selected the index is 1, and the
                                    ' Case Else path drops the entry.
                                    Case 0
                                        ' Assembly position entries share colUndoSpur with spur
                                        ' edits, so both kinds sit in one undo list in the order
                                        ' they were made.
                                        DefaultGTX.colUndoSpur.Add(objUndoRedoItem)
                                    Case Else
                                        '
                                        ' Don't add to UNDO REDO
                                        '
                                End Select

                            End If

                            ' A property without a setter is skipped without a message. The
                            ' read-back below then puts the current value back in the box.
                            If myProperty.CanWrite Then
                                myProperty.SetValue(myComponent, senderText)
                            End If


                            ' The getter's result goes to tbx.Text through VB's implicit
                            ' conversion to String, so a numeric property shows in its default
                            ' string form.
                            tbx.Text = myProperty.GetValue(myComponent)

                            ' Linked items receive the typed text, not the value read back into
                            ' the box.
                            If tbx.Components.Count > 1 Then
                                ' Unlike the Spur branch, this loop covers every index from 2 to
                                ' Count. With four items, indexes 2, 3 and 4 are written.
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' Every linked item must also be an AssyPosition. Another type
                                    ' throws InvalidCastException part-way through, after the
                                    ' earlier items have already been written.
                                    myComponent = CType(tbx.Components(intIndex), AssyPosition)
                                    ' The same CanWrite guard protects each linked write, so a
                                    ' property without a setter also leaves the linked items
                                    ' unchanged.
                                    If myProperty.CanWrite Then
                                        myProperty.SetValue(myComponent, senderText)
                                    End If

                                Next
                            End If
                        End If
                        ' Ends the scan at the first property with the edited name, for read-only
                        ' and writable boxes alike.
                        Exit For
                    End If
                Next

            ElseIf TypeOf tbx.Components(1) Is Bevel Then
                Dim myComponent As Bevel = CType(tbx.Components(1), Bevel)
                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(Bevel).GetProperties
                    If myProperty.Name = tbx.PropertyName Then
                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Bevel entries go to colUndoBevel with no tab check, so they are
                                ' recorded whichever tab is active.
                                DefaultGTX.colUndoBevel.Add(objUndoRedoItem)
                            End If

                            ' Unlike Spur, no recalculation runs after this write, and the value
                            ' reaches the linked items even if the setter changed it.
                            myProperty.SetValue(myComponent, senderText)
                            ' The box shows what the getter returns after the write. If the Bevel
                            ' setter adjusts the input, that can differ from senderText.
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' A linked item that is not a Bevel makes this cast throw,
                                    ' leaving earlier items and the first bevel already updated.
                                    myComponent = CType(tbx.Components(intIndex), Bevel)
                                    ' Neither this write nor the one before the read-back checks
                                    ' CanWrite, as the assembly position branch does. In this and
                                    ' every later branch, naming a property without a setter makes
                                    ' SetValue throw ArgumentException.
                                    myProperty.SetValue(myComponent, senderText)
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next

                '==========================================
            ElseIf TypeOf tbx.Components(1) Is Sprocket Then
                Dim myComponent As Sprocket = CType(tbx.Components(1), Sprocket)

                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(Sprocket).GetProperties
                    If myProperty.Name = tbx.PropertyName Then
                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Sprocket entries go to colUndoSprockets. Up to here each type
                                ' has its own list, while the later branches share some: both
                                ' spline kinds share one, and options, company standard and spur
                                ' sizing share another.
                                DefaultGTX.colUndoSprockets.Add(objUndoRedoItem)
                            End If

                            ' No RecalculateALL follows this write, so this routine refreshes no
                            ' values that depend on the sprocket.
                            myProperty.SetValue(myComponent, senderText)
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' Every linked item must be a Sprocket, or the cast throws
                                    ' after the earlier items have been written.
                                    myComponent = CType(tbx.Components(intIndex), Sprocket)
                                    myProperty.SetValue(myComponent, senderText)
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next

                '==========================================
            ElseIf TypeOf tbx.Components(1) Is GearBelt Then
                Dim myComponent As GearBelt = CType(tbx.Components(1), GearBelt)

                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(GearBelt).GetProperties
                    If myProperty.Name = tbx.PropertyName Then
                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Gear belt entries go to colUndoGearBelt, apart from the belt
                                ' pulley entries that the next branch records.
                                DefaultGTX.colUndoGearBelt.Add(objUndoRedoItem)
                            End If

                            myProperty.SetValue(myComponent, senderText)
                            ' The read-back shows the setter's stored value, so if the GearBelt
                            ' setter rounds or rejects the input, the box shows that result rather
                            ' than the typed text.
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' Each linked item must be a GearBelt. A mixed list throws
                                    ' InvalidCastException at the first item of another type.
                                    myComponent = CType(tbx.Components(intIndex), GearBelt)
                                    myProperty.SetValue(myComponent, senderText)
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next

                '==========================================
            ElseIf TypeOf tbx.Components(1) Is BeltPulley Then
                Dim myComponent As BeltPulley = CType(tbx.Components(1), BeltPulley)

                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(BeltPulley).GetProperties
                    If myProperty.Name = tbx.PropertyName Then
                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)

                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Belt pulley edits are recorded on colUndoBeltPulleys, apart from
                                ' gear belt edits.
                                DefaultGTX.colUndoBeltPulleys.Add(objUndoRedoItem)
                            End If

                            myProperty.SetValue(myComponent, senderText)
                            ' As in the other branches, the box is refreshed from the first pulley
                            ' only. The linked pulleys are written after this point and are never
                            ' read back.
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    myComponent = CType(tbx.Components(intIndex), BeltPulley)
                                    ' The typed text, not the read-back value, is passed to each
                                    ' linked pulley.
                                    myProperty.SetValue(myComponent, senderText)

                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next

                '==========================================
            ElseIf TypeOf tbx.Components(1) Is WormGearSet Then
                Dim myComponent As WormGearSet = CType(tbx.Components(1), WormGearSet)

                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(WormGearSet).GetProperties
                    If myProperty.Name = tbx.PropertyName Then
                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Worm gear set edits have their own list, colUndoWGS.
                                DefaultGTX.colUndoWGS.Add(objUndoRedoItem)
                            End If

                            ' Written with senderText and no recalculation, the same as the other
                            ' branches after Spur.
                            myProperty.SetValue(myComponent, senderText)
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' The cast requires every linked item to be a WormGearSet.
                                    myComponent = CType(tbx.Components(intIndex), WormGearSet)
                                    myProperty.SetValue(myComponent, senderText)
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next
                '==========================================
            ElseIf TypeOf tbx.Components(1) Is SplineExternal Then
                Dim myComponent As SplineExternal = CType(tbx.Components(1), SplineExternal)

                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(SplineExternal).GetProperties
                    If myProperty.Name = tbx.PropertyName Then
                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' External spline edits go on colUndoSplines, the same list the
                                ' internal spline branch below uses.
                                DefaultGTX.colUndoSplines.Add(objUndoRedoItem)
                            End If

                            myProperty.SetValue(myComponent, senderText)
                            ' tbx shows the external spline's own stored value, even when the
                            ' linked items are internal splines that may store the text
                            ' differently.
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' An external spline may be linked to internal splines. For
                                    ' those the property is looked up again by name on
                                    ' SplineInternal, and if that type has no such property the
                                    ' item is left unchanged.
                                    If TypeOf tbx.Components(intIndex) Is SplineInternal Then
                                        ' myChildComponent is assigned here, but the write below
                                        ' passes tbx.Components(intIndex) to SetValue.
                                        Dim myChildComponent As SplineInternal = CType(tbx.Components(intIndex), SplineInternal)
                                        Dim myChildProperty As Reflection.PropertyInfo
                                        ' This inner scan has no Exit For. Every property that
                                        ' GetProperties lists under the edited name is written,
                                        ' not just the first.
                                        For Each myChildProperty In GetType(SplineInternal).GetProperties
                                            If myChildProperty.Name = tbx.PropertyName Then
                                                ' Unlike the SplineInternal branch's own write, this
                                                ' linked write passes senderText as typed, with no
                                                ' linear-value parsing.
                                                myChildProperty.SetValue(tbx.Components(intIndex), senderText)
                                            End If
                                        Next

                                    Else
                                        ' The cast still runs, so a linked item that is neither
                                        ' SplineInternal nor SplineExternal throws
                                        ' InvalidCastException here before the write.
                                        myComponent = CType(tbx.Components(intIndex), SplineExternal)
                                        ' The property found on SplineExternal is applied to the
                                        ' list item directly, so that item must expose the same
                                        ' property.
                                        myProperty.SetValue(tbx.Components(intIndex), senderText)
                                    End If
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next
                '==========================================
            ElseIf TypeOf tbx.Components(1) Is SplineInternal Then
                Dim myComponent As SplineInternal = CType(tbx.Components(1), SplineInternal)

                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(SplineInternal).GetProperties
                    If myProperty.Name = tbx.PropertyName Then
                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Internal spline entries share colUndoSplines with external
                                ' splines, so one list holds edits of both kinds.
                                DefaultGTX.colUndoSplines.Add(objUndoRedoItem)
                            End If

                            ' If the text cannot be read as a linear value, "0" is stored rather
                            ' than the typed text.
                            Dim NewText As String = "0"
                            ' dblTest starts at 0 and bolPass at False. NewText changes only when
                            ' bolPass is True after the call below.
                            Dim dblTest As Double
                            Dim bolPass As Boolean
                            ' The typed text is parsed with the arguments 4 and "in". This branch
                            ' reads only the returned value and the pass flag.
                            ExtractLinearValue(senderText, dblTest, 4, "in", bolPass)
                            If bolPass Then
                                ' Double.ToString follows the current culture. For example, 1.5
                                ' becomes "1.5" or "1,5" depending on the system's decimal
                                ' separator, and that string is what the setter receives.
                                NewText = dblTest.ToString
                            End If

                            ' Example: text that fails to parse stores "0", while a parsed value
                            ' of 0.25 stores "0.25" under a period-decimal culture.
                            myProperty.SetValue(myComponent, NewText)
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' Every linked item must be a SplineInternal. Unlike the
                                    ' external branch, this loop has no per-item type test, so a
                                    ' mixed list throws here.
                                    myComponent = CType(tbx.Components(intIndex), SplineInternal)
                                    ' Linked internal splines get the raw typed text, not the
                                    ' value parsed above.
                                    myProperty.SetValue(myComponent, senderText)
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next
                '==========================================
            ElseIf TypeOf tbx.Components(1) Is CycloidalSet Then
                Dim myComponent As CycloidalSet = CType(tbx.Components(1), CycloidalSet)
                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(CycloidalSet).GetProperties
                    If myProperty.Name = tbx.PropertyName Then
                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Cycloidal set edits go on colUndoCycloidal.
                                DefaultGTX.colUndoCycloidal.Add(objUndoRedoItem)
                            End If

                            ' The value is written as typed, with no parsing or recalculation in
                            ' this routine.
                            myProperty.SetValue(myComponent, senderText)
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' A linked item of another type makes this cast throw after
                                    ' the earlier items have been written.
                                    myComponent = CType(tbx.Components(intIndex), CycloidalSet)
                                    myProperty.SetValue(myComponent, senderText)
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next
                '==========================================
            ElseIf TypeOf tbx.Components(1) Is Elliptical Then
                Dim myComponent As Elliptical = CType(tbx.Components(1), Elliptical)
                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(Elliptical).GetProperties
                    If myProperty.Name = tbx.PropertyName Then
                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Elliptical edits are recorded on colUndoElliptical.
                                DefaultGTX.colUndoElliptical.Add(objUndoRedoItem)
                            End If

                            ' Written as typed, and then read back so the box shows what the
                            ' Elliptical setter kept.
                            myProperty.SetValue(myComponent, senderText)
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' Each linked item must be an Elliptical for this cast to
                                    ' succeed.
                                    myComponent = CType(tbx.Components(intIndex), Elliptical)
                                    myProperty.SetValue(myComponent, senderText)
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next

                '==========================================
            ElseIf TypeOf tbx.Components(1) Is Options Then
                Dim myComponent As Options = CType(tbx.Components(1), Options)
                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(Options).GetProperties
                    If myProperty.Name = tbx.PropertyName Then

                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Options edits use colUndoOptions, the list that company standard
                                ' and spur sizing edits also use.
                                DefaultGTX.colUndoOptions.Add(objUndoRedoItem)
                            End If

                            ' Written without a recalculation, so anything that reads the option
                            ' sees the new value only when it next runs.
                            myProperty.SetValue(myComponent, senderText)
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' Linked Options items are cast and written in index order,
                                    ' from 2 up to Count.
                                    myComponent = CType(tbx.Components(intIndex), Options)
                                    myProperty.SetValue(myComponent, senderText)
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next
                '==========================================
            ElseIf TypeOf tbx.Components(1) Is CompanyStandard Then
                Dim myComponent As CompanyStandard = CType(tbx.Components(1), CompanyStandard)
                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(CompanyStandard).GetProperties
                    If myProperty.Name = tbx.PropertyName Then

                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then

                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Company standard edits share the options undo list.
                                DefaultGTX.colUndoOptions.Add(objUndoRedoItem)
                            End If

                            ' Written as typed, then read back into tbx from the first company
                            ' standard item only.
                            myProperty.SetValue(myComponent, senderText)
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' A linked item that is not a CompanyStandard throws
                                    ' InvalidCastException at this cast.
                                    myComponent = CType(tbx.Components(intIndex), CompanyStandard)
                                    myProperty.SetValue(myComponent, senderText)
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next
                '==========================================
            ElseIf TypeOf tbx.Components(1) Is SpurSizing Then
                Dim myComponent As SpurSizing = CType(tbx.Components(1), SpurSizing)
                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(SpurSizing).GetProperties
                    If myProperty.Name = tbx.PropertyName Then

                        If tbx.IsReadOnly = False Then

                            If Text1.Enabled = True Then
                                Dim objUndoRedoItem As UndoRedoItem = New UndoRedoItem
                                With objUndoRedoItem
                                    .strPropertyName = tbx.PropertyName
                                    .strPropertyValue = myProperty.GetValue(myComponent)
                                    For Each obj As Object In tbx.Components
                                        .Components.Add(obj)
                                    Next
                                End With

                                ' Spur sizing edits also go on the options undo list.
                                DefaultGTX.colUndoOptions.Add(objUndoRedoItem)
                            End If

                            ' Spur sizing values are written as typed with no recalculation,
                            ' unlike edits made on a Spur itself.
                            myProperty.SetValue(myComponent, senderText)
                            tbx.Text = myProperty.GetValue(myComponent)

                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' Each linked item must be a SpurSizing, or the cast throws
                                    ' after earlier items have been written.
                                    myComponent = CType(tbx.Components(intIndex), SpurSizing)
                                    myProperty.SetValue(myComponent, senderText)
                                Next
                            End If
                        End If
                        Exit For
                    End If
                Next
                '==========================================
            ElseIf TypeOf tbx.Components(1) Is PlanetarySetup Then
                ' GetType(PlanetarySetup) decides which property names match, but the writes go to
                ' objPlanetarySetup, which is not declared in this routine.
                Dim myProperty As Reflection.PropertyInfo
                For Each myProperty In GetType(PlanetarySetup).GetProperties
                    If myProperty.Name = tbx.PropertyName Then
                        If tbx.IsReadOnly = False Then
                            ' Planetary setup writes to objPlanetarySetup rather than
                            ' Components(1), records no undo entry and does not check
                            ' Text1.Enabled.
                            myProperty.SetValue(objPlanetarySetup, senderText)
                            ' The read-back also comes from objPlanetarySetup, so tbx shows that
                            ' object's value even if Components(1) is a different PlanetarySetup.
                            tbx.Text = myProperty.GetValue(objPlanetarySetup)

                            ' The reassignment in this loop outlasts the routine. After an edit
                            ' with several linked items, the next use of objPlanetarySetup starts
                            ' from the last linked item.
                            If tbx.Components.Count > 1 Then
                                For intIndex As Short = 2 To tbx.Components.Count
                                    ' objPlanetarySetup is reassigned to each linked item, so
                                    ' after the loop it refers to the last one.
                                    objPlanetarySetup = CType(tbx.Components(intIndex), PlanetarySetup)
                                    ' The linked write also has no CanWrite check and no undo
                                    ' record. A setter-less property throws here, as it does on
                                    ' the first write.
                                    myProperty.SetValue(objPlanetarySetup, senderText)
                                Next
                            End If
                        End If
                        ' Ends the search after the first PlanetarySetup property with the edited
                        ' name, whether or not the box was read-only.
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub
#End Region

End Class
