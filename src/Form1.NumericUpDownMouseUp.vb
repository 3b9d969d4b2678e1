' Handles a mouse release on a custom numeric up-down control drawn over the PIX picture box, and
' applies it to the gear component the control is bound to. The control carries a collection of
' components and a property name. The handler finds that property by reflection on the first
' component's type, then splits the control horizontally: a click left of the split lays the
' shared Text1 box over the control for typing, and a click right of it steps the property by
' Increment, up or down depending on which vertical half was hit. Before a step, most branches
' push an UndoRedoItem holding the old value and the bound components onto an undo collection for
' that component type; UpdateTABs and ResetValuesAll then refresh dependent state, and every path
' that passes the empty check ends with a repaint of PIX. Order matters: RecalculateALL runs
' before any value is read, and the undo item is built before the property is written.
Imports HaspNet.HaspConstants
Imports HaspNet.Windows
Imports HaspNet.Windows.Samples
Imports System.Data.SqlClient
Imports System.Deployment.Application
Imports System.Reflection

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Components is indexed from 1 here, so Components(1) is the first bound component, and its
    ''' type alone chooses the branch. The later items matter only for undo records and, in the
    ''' spline branch, for copying the value to SplineInternal objects. The comparisons treat e.X
    ''' and e.Y as being in the same coordinate space as the control's Left and Top.
    ''' </summary>
    Private Sub NumericUpDownBoxKC_MouseUp(myNUD As NumericUpDownBoxKC, e As System.Windows.Forms.MouseEventArgs)
        ' Without this guard, Components(1) below would fail on an empty collection. The early
        ' exit also skips the final PIX.Refresh.
        If myNUD.Components.Count = 0 Then Exit Sub ' nothing selected
        ' Moving focus to PIX makes a Text1 editor still open from an earlier click lose focus
        ' before this click is handled.
        PIX.Focus()
        ' Recalculating first means the property values read through reflection below reflect the
        ' current state of all components.
        RecalculateALL()

        ' Each branch repeats one pattern for one component type. A first component of a type not
        ' tested here gets no change except the repaint at the end.
        If TypeOf (myNUD.Components(1)) Is Spur Then
            Dim objSpur As Spur = myNUD.Components(1)

            ' Reflection over the type's public properties lets one handler serve whatever
            ' property PropertyName names. If no name matches, nothing is changed, but UpdateTABs
            ' and ResetValuesAll still run for this type.
            Dim thisPropertyInfos() As System.Reflection.PropertyInfo = GetType(Spur).GetProperties()
            For Each p As PropertyInfo In thisPropertyInfos
                If p.Name = myNUD.PropertyName Then
                    With myNUD
                        ' The split sits at Left + Width * sngNUDfactor. With Left 100, Width 80
                        ' and sngNUDfactor 0.75 the split is at 160: X 150 opens the editor, X 170
                        ' steps the value, and X 160 or X 185 does neither, because both tests are
                        ' strict.
                        If e.X < .Left + .Width * .sngNUDfactor Then 'text function
                            With myNUD
                                ' Text1 is placed exactly over the control and drawn without a
                                ' border, so typing appears to happen inside the control. This
                                ' method only opens the editor with the current intValue and never
                                ' reads back what is typed.
                                Text1.Left = .Left
                                Text1.Top = .Top
                                Text1.Text = .intValue.ToString
                                Text1.Width = .Width
                                Text1.Height = .Height
                                Text1.Visible = True
                                Text1.Enabled = True
                                Text1.Focus()
                                ' ReadOnly is applied after Focus, so a read-only control still
                                ' shows its value in the editor; the text simply cannot be
                                ' changed.
                                Text1.ReadOnly = myNUD.IsReadOnly
                                Text1.BorderStyle = BorderStyle.None
                                Text1.Multiline = False
                            End With
                        ElseIf e.X > .Left + .Width * .sngNUDfactor And e.X < .Left + .Width Then
                            ' The undo item is built before any write, so strPropertyValue holds
                            ' the value as it was before the step.
                            Dim objUndoRedoItem1 As New UndoRedoItem With {.strPropertyName = myNUD.PropertyName,
                                                                           .strPropertyValue = p.GetValue(objSpur)}
                            ' Every bound component is stored with the undo item, not only
                            ' Components(1), which is the one whose property is changed here.
                            For Each myComponent In myNUD.Components
                                objUndoRedoItem1.Components.Add(myComponent, Nothing, Nothing, Nothing)
                            Next
                            ' Spur steps go onto colUndoSpur. Each component type keeps its own
                            ' undo collection, and the item is pushed even if the step that
                            ' follows leaves the value unchanged.
                            colUndoSpur.Add(objUndoRedoItem1, Nothing, Nothing, Nothing)

                            ' The upper half increments and the lower half decrements. With Top 40
                            ' and Height 20 the midpoint is 50, so Y 45 adds Increment and Y 55
                            ' subtracts it.
                            If e.Y < .Top + .Height / 2 Then
                                ' The property value is converted to Int16 before stepping, so the
                                ' arithmetic is done in 16-bit integers whatever the property's
                                ' declared type.
                                Dim myValue As Int16 = p.GetValue(objSpur)
                                myValue += .Increment
                                p.SetValue(objSpur, myValue)
                                myNUD.intValue = myValue
                            Else
                                Dim myValue As Int16 = p.GetValue(objSpur)
                                myValue -= .Increment
                                p.SetValue(objSpur, myValue)
                                myNUD.intValue = myValue
                            End If
                            ' Writes the control's intValue back to the property, so the component
                            ' ends up holding whatever value the control reports after the
                            ' assignment above.
                            p.SetValue(objSpur, myNUD.intValue)

                        End If
                    End With
                End If
            Next
            ' These run after the property loop for any click on a Spur, including text-zone
            ' clicks and clicks outside both zones.
            UpdateTABs()
            ResetValuesAll()


        ElseIf TypeOf (myNUD.Components(1)) Is Bevel Then
            ' The Bevel branch follows the Spur branch step for step, differing only in the
            ' component type and the undo collection.
            Dim objBevel As Bevel = myNUD.Components(1)

            Dim thisPropertyInfos() As System.Reflection.PropertyInfo = GetType(Bevel).GetProperties()
            For Each p As PropertyInfo In thisPropertyInfos
                If p.Name = myNUD.PropertyName Then
                    With myNUD
                        If e.X < .Left + .Width * .sngNUDfactor Then 'text function
                            With myNUD
                                Text1.Left = .Left
                                Text1.Top = .Top
                                Text1.Text = .intValue.ToString
                                Text1.Width = .Width
                                Text1.Height = .Height
                                Text1.Visible = True
                                Text1.Enabled = True
                                Text1.Focus()
                                Text1.ReadOnly = myNUD.IsReadOnly
                                Text1.BorderStyle = BorderStyle.None
                                Text1.Multiline = False
                            End With
                        ElseIf e.X > .Left + .Width * .sngNUDfactor And e.X < .Left + .Width Then
                            Dim objUndoRedoItem1 As New UndoRedoItem With {.strPropertyName = myNUD.PropertyName,
                                                                           .strPropertyValue = p.GetValue(objBevel)}

                            For Each myComponent In myNUD.Components
                                objUndoRedoItem1.Components.Add(myComponent, Nothing, Nothing, Nothing)
                            Next
                            ' Bevel steps are recorded in colUndoBevel, before the value is read
                            ' and changed below.
                            colUndoBevel.Add(objUndoRedoItem1, Nothing, Nothing, Nothing)

                            If e.Y < .Top + .Height / 2 Then
                                Dim myValue As Int16 = p.GetValue(objBevel)
                                myValue += .Increment
                                p.SetValue(objBevel, myValue)
                                myNUD.intValue = myValue
                            Else
                                Dim myValue As Int16 = p.GetValue(objBevel)
                                myValue -= .Increment
                                p.SetValue(objBevel, myValue)
                                myNUD.intValue = myValue
                            End If
                            ' Re-applies the control's intValue to the Bevel property after the
                            ' step, as in the Spur branch.
                            p.SetValue(objBevel, myNUD.intValue)

                        End If
                    End With
                End If

            Next
            UpdateTABs()
            ResetValuesAll()

        ElseIf TypeOf (myNUD.Components(1)) Is Sprocket Then
            ' The local variable shadows the Sprocket type name inside this branch, so later uses
            ' of Sprocket here refer to the component instance, except in GetType(Sprocket).
            Dim Sprocket As Sprocket = myNUD.Components(1)

            Dim thisPropertyInfos() As System.Reflection.PropertyInfo = GetType(Sprocket).GetProperties()
            For Each p As PropertyInfo In thisPropertyInfos
                If p.Name = myNUD.PropertyName Then
                    With myNUD
                        If e.X < .Left + .Width * .sngNUDfactor Then 'text function
                            With myNUD
                                Text1.Left = .Left
                                Text1.Top = .Top
                                Text1.Text = .intValue.ToString
                                Text1.Width = .Width
                                Text1.Height = .Height
                                Text1.Visible = True
                                Text1.Enabled = True
                                Text1.Focus()
                                Text1.ReadOnly = myNUD.IsReadOnly
                                Text1.BorderStyle = BorderStyle.None
                                Text1.Multiline = False
                            End With
                        ElseIf e.X > .Left + .Width * .sngNUDfactor And e.X < .Left + .Width Then
                            Dim objUndoRedoItem1 As New UndoRedoItem With {.strPropertyName = myNUD.PropertyName,
                                                                           .strPropertyValue = p.GetValue(Sprocket)}

                            For Each myComponent In myNUD.Components
                                objUndoRedoItem1.Components.Add(myComponent, Nothing, Nothing, Nothing)
                            Next
                            ' Sprocket steps are recorded in colUndoSprockets.
                            colUndoSprockets.Add(objUndoRedoItem1, Nothing, Nothing, Nothing)

                            If e.Y < .Top + .Height / 2 Then
                                Dim myValue As Int16 = p.GetValue(Sprocket)
                                myValue += .Increment
                                p.SetValue(Sprocket, myValue)
                                myNUD.intValue = myValue
                            Else
                                Dim myValue As Int16 = p.GetValue(Sprocket)
                                myValue -= .Increment
                                p.SetValue(Sprocket, myValue)
                                myNUD.intValue = myValue
                            End If
                            ' Re-applies the control's value to the Sprocket property after the
                            ' step.
                            p.SetValue(Sprocket, myNUD.intValue)

                        End If
                    End With
                End If

            Next p
            ' UpdateTABs and ResetValuesAll run after the loop regardless of which zone was
            ' clicked.
            UpdateTABs()
            ResetValuesAll()


        ElseIf TypeOf (myNUD.Components(1)) Is GearBelt Then
            ' As with Sprocket, the local variable shares its type's name; the branch otherwise
            ' matches the Spur branch.
            Dim GearBelt As GearBelt = myNUD.Components(1)

            Dim thisPropertyInfos() As System.Reflection.PropertyInfo = GetType(GearBelt).GetProperties()
            For Each p As PropertyInfo In thisPropertyInfos
                If p.Name = myNUD.PropertyName Then
                    With myNUD
                        If e.X < .Left + .Width * .sngNUDfactor Then 'text function
                            With myNUD
                                Text1.Left = .Left
                                Text1.Top = .Top
                                Text1.Text = .intValue.ToString
                                Text1.Width = .Width
                                Text1.Height = .Height
                                Text1.Visible = True
                                Text1.Enabled = True
                                Text1.Focus()
                                Text1.ReadOnly = myNUD.IsReadOnly
                                Text1.BorderStyle = BorderStyle.None
                                Text1.Multiline = False
                            End With
                        ElseIf e.X > .Left + .Width * .sngNUDfactor And e.X < .Left + .Width Then
                            Dim objUndoRedoItem1 As New UndoRedoItem With {.strPropertyName = myNUD.PropertyName,
                                                                           .strPropertyValue = p.GetValue(GearBelt)}

                            For Each myComponent In myNUD.Components
                                objUndoRedoItem1.Components.Add(myComponent, Nothing, Nothing, Nothing)
                            Next
                            ' GearBelt steps are recorded in colUndoGearBelt.
                            colUndoGearBelt.Add(objUndoRedoItem1, Nothing, Nothing, Nothing)

                            If e.Y < .Top + .Height / 2 Then
                                Dim myValue As Int16 = p.GetValue(GearBelt)
                                myValue += .Increment
                                p.SetValue(GearBelt, myValue)
                                myNUD.intValue = myValue
                            Else
                                Dim myValue As Int16 = p.GetValue(GearBelt)
                                myValue -= .Increment
                                p.SetValue(GearBelt, myValue)
                                myNUD.intValue = myValue
                            End If
                            p.SetValue(GearBelt, myNUD.intValue)

                        End If
                    End With
                End If

            Next p
            UpdateTABs()
            ResetValuesAll()

        Else
            ' The remaining component types are tested inside this Else, so BeltPulley and the
            ' types after it are reached only after Spur, Bevel, Sprocket and GearBelt have been
            ' ruled out.
            If TypeOf (myNUD.Components(1)) Is BeltPulley Then
                Dim BeltPulley As BeltPulley = myNUD.Components(1)

                Dim thisPropertyInfos() As System.Reflection.PropertyInfo = GetType(BeltPulley).GetProperties()
                For Each p As PropertyInfo In thisPropertyInfos
                    If p.Name = myNUD.PropertyName Then
                        With myNUD
                            If e.X < .Left + .Width * .sngNUDfactor Then 'text function
                                With myNUD
                                    Text1.Left = .Left
                                    Text1.Top = .Top
                                    Text1.Text = .intValue.ToString
                                    Text1.Width = .Width
                                    Text1.Height = .Height
                                    Text1.Visible = True
                                    Text1.Enabled = True
                                    Text1.Focus()
                                    Text1.ReadOnly = myNUD.IsReadOnly
                                    Text1.BorderStyle = BorderStyle.None
                                    Text1.Multiline = False
                                End With
                            ElseIf e.X > .Left + .Width * .sngNUDfactor And e.X < .Left + .Width Then
                                Dim objUndoRedoItem1 As New UndoRedoItem With {.strPropertyName = myNUD.PropertyName,
                                                                               .strPropertyValue = p.GetValue(BeltPulley)}
                                For Each myComponent In myNUD.Components
                                    objUndoRedoItem1.Components.Add(myComponent, Nothing, Nothing, Nothing)
                                Next
                                ' BeltPulley steps are recorded in colUndoBeltPulleys.
                                colUndoBeltPulleys.Add(objUndoRedoItem1, Nothing, Nothing, Nothing)

                                If e.Y < .Top + .Height / 2 Then
                                    Dim myValue As Int16 = p.GetValue(BeltPulley)
                                    myValue += .Increment
                                    p.SetValue(BeltPulley, myValue)
                                    myNUD.intValue = myValue
                                Else
                                    Dim myValue As Int16 = p.GetValue(BeltPulley)
                                    myValue -= .Increment
                                    p.SetValue(BeltPulley, myValue)
                                    myNUD.intValue = myValue
                                End If
                                p.SetValue(BeltPulley, myNUD.intValue)

                            End If
                        End With

                    End If

                Next
                UpdateTABs()
                ResetValuesAll()

            ElseIf TypeOf (myNUD.Components(1)) Is WormGearSet Then
                ' WormGearSet follows the same pattern, with its undo items kept in colUndoWGS.
                Dim WormGearSet As WormGearSet = myNUD.Components(1)

                Dim thisPropertyInfos() As System.Reflection.PropertyInfo = GetType(WormGearSet).GetProperties()
                For Each p As PropertyInfo In thisPropertyInfos
                    If p.Name = myNUD.PropertyName Then
                        With myNUD
                            If e.X < .Left + .Width * .sngNUDfactor Then 'text function
                                With myNUD
                                    Text1.Left = .Left
                                    Text1.Top = .Top
                                    Text1.Text = .intValue.ToString
                                    Text1.Width = .Width
                                    Text1.Height = .Height
                                    Text1.Visible = True
                                    Text1.Enabled = True
                                    Text1.Focus()
                                    Text1.ReadOnly = myNUD.IsReadOnly
                                    Text1.BorderStyle = BorderStyle.None
                                    Text1.Multiline = False
                                End With
                            ElseIf e.X > .Left + .Width * .sngNUDfactor And e.X < .Left + .Width Then
                                Dim objUndoRedoItem1 As New UndoRedoItem With {.strPropertyName = myNUD.PropertyName,
                                                                               .strPropertyValue = p.GetValue(WormGearSet)}

                                For Each myComponent In myNUD.Components
                                    objUndoRedoItem1.Components.Add(myComponent, Nothing, Nothing, Nothing)
                                Next
                                colUndoWGS.Add(objUndoRedoItem1, Nothing, Nothing, Nothing)
                                If e.Y < .Top + .Height / 2 Then
                                    Dim myValue As Int16 = p.GetValue(WormGearSet)
                                    myValue += .Increment
                                    p.SetValue(WormGearSet, myValue)
                                    myNUD.intValue = myValue
                                Else
                                    Dim myValue As Int16 = p.GetValue(WormGearSet)
                                    myValue -= .Increment
                                    p.SetValue(WormGearSet, myValue)
                                    myNUD.intValue = myValue
                                End If
                                ' Re-applies the control's intValue to the WormGearSet property
                                ' after the step.
                                p.SetValue(WormGearSet, myNUD.intValue)

                            End If
                        End With
                    End If
                Next p

                UpdateTABs()
                ResetValuesAll()


            ElseIf TypeOf (myNUD.Components(1)) Is SplineExternal Then
                ' In this branch the value is read once, before the half test, and what happens
                ' after the step depends on the spline's Standard.
                Dim AllSplines As SplineExternal = myNUD.Components(1)

                Dim thisPropertyInfos() As System.Reflection.PropertyInfo = GetType(SplineExternal).GetProperties()
                For Each p As PropertyInfo In thisPropertyInfos
                    If p.Name = myNUD.PropertyName Then
                        With myNUD
                            If e.X < .Left + .Width * .sngNUDfactor Then 'text function
                                With myNUD
                                    Text1.Left = .Left
                                    Text1.Top = .Top
                                    Text1.Text = .intValue.ToString
                                    Text1.Width = .Width
                                    Text1.Height = .Height
                                    Text1.Visible = True
                                    Text1.Enabled = True
                                    Text1.Focus()
                                    Text1.ReadOnly = myNUD.IsReadOnly
                                    Text1.BorderStyle = BorderStyle.None
                                    Text1.Multiline = False
                                End With
                            ElseIf e.X > .Left + .Width * .sngNUDfactor And e.X < .Left + .Width Then
                                Dim objUndoRedoItem1 As New UndoRedoItem With {.strPropertyName = myNUD.PropertyName,
                                                                               .strPropertyValue = p.GetValue(AllSplines)}

                                For Each myComponent In myNUD.Components
                                    objUndoRedoItem1.Components.Add(myComponent, Nothing, Nothing, Nothing)
                                Next
                                colUndoSplines.Add(objUndoRedoItem1, Nothing, Nothing, Nothing)

                                ' Reading the value once here lets the DIN 5480 check below
                                ' compare against the stepped value in myValue.
                                Dim myValue As Int16 = p.GetValue(AllSplines)
                                If e.Y < .Top + .Height / 2 Then
                                    myValue += .Increment
                                    p.SetValue(AllSplines, myValue)
                                    myNUD.intValue = myValue
                                Else
                                    myValue -= .Increment
                                    p.SetValue(AllSplines, myValue)
                                    myNUD.intValue = myValue
                                End If

                                ' mySts starts as the stepped tooth count as the control now
                                ' reports it, and it may be adjusted by one more step below.
                                Dim mySts As Int16 = myNUD.intValue
                                ' For DIN 5480 splines the stepped count feeds the reference
                                ' diameter and modification update. Other standards use the plain
                                ' write-back in the Else.
                                If AllSplines.Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                                    ' need to confirm DIN teeth is still within range of filter teeth... 
                                    If blnDINTeethCheck(objSplineEXT.dblModule, mySts) = False Then
                                        ' When blnDINTeethCheck rejects the count for
                                        ' objSplineEXT.dblModule and the value is under 500, mySts
                                        ' takes one further step away from
                                        ' objSplineEXT.Number_of_teeth. With 20 teeth, a rejected
                                        ' 21 becomes 22 and a rejected 19 becomes 18. Only one
                                        ' extra step is taken, the new count is not rechecked
                                        ' here, and equal counts leave mySts unchanged.
                                        If myValue < 500 Then
                                            If objSplineEXT.Number_of_teeth > mySts Then
                                                mySts -= 1
                                            ElseIf objSplineEXT.Number_of_teeth < mySts Then
                                                mySts += 1
                                            End If
                                        End If

                                    End If

                                    ' This call receives the possibly adjusted mySts, while the
                                    ' property written above still holds the unadjusted stepped
                                    ' value.
                                    frmGearTrax.SetDIN5480_Ref_Dia_and_Modification(objSplineEXT.dblModule, mySts)

                                Else

                                    ' Non-DIN standards write intValue back to the property, as
                                    ' the other component branches do.
                                    p.SetValue(AllSplines, myNUD.intValue)

                                End If

                            End If
                        End With

                        ' This copying sits outside the zone tests, so it also runs for text-zone
                        ' clicks, pushing the control's current intValue to matching properties on
                        ' components 2 onward.
                        If myNUD.Components.Count > 1 Then
                            For myCounter As Int16 = 2 To myNUD.Components.Count
                                ' Only SplineInternal entries receive the value. Any other type in
                                ' the collection is left untouched.
                                If TypeOf (myNUD.Components(myCounter)) Is SplineInternal Then
                                    Dim thisPropertyInfos2() As System.Reflection.PropertyInfo = GetType(SplineInternal).GetProperties()
                                    For Each p2 As PropertyInfo In thisPropertyInfos2
                                        If p2.Name = myNUD.PropertyName Then
                                            Dim objSplineINT As SplineInternal = myNUD.Components(myCounter)
                                            ' The same-named property on the internal spline is
                                            ' set directly, without an undo item of its own; the
                                            ' undo item above already lists this component.
                                            p2.SetValue(objSplineINT, myNUD.intValue)
                                        End If
                                    Next p2
                                Else
                                    'internal to internal nothing should change

                                End If
                            Next myCounter
                        End If
                    End If


                Next p
                ' These run after the property loop for every click on a SplineExternal, whichever
                ' zone was hit.
                UpdateTABs()
                ResetValuesAll()


            ElseIf TypeOf (myNUD.Components(1)) Is CycloidalSet Then
                ' Unlike the earlier branches, the Cycloidal branch refreshes only after a click
                ' right of the split, and it leaves the loop after the first property whose name
                ' matches.
                Dim CycloidalSet As CycloidalSet = myNUD.Components(1)

                Dim thisPropertyInfos() As System.Reflection.PropertyInfo = GetType(CycloidalSet).GetProperties()
                For Each p As PropertyInfo In thisPropertyInfos
                    If p.Name = myNUD.PropertyName Then
                        With myNUD
                            If e.X < .Left + .Width * .sngNUDfactor Then 'text function
                                With myNUD
                                    Text1.Left = .Left
                                    Text1.Top = .Top
                                    Text1.Text = .intValue.ToString
                                    Text1.Width = .Width
                                    Text1.Height = .Height
                                    Text1.ReadOnly = myNUD.IsReadOnly
                                    Text1.Visible = True
                                    Text1.Enabled = True
                                    Text1.Focus()
                                    Text1.BorderStyle = BorderStyle.None
                                    Text1.Multiline = False
                                End With
                            Else
                                ' Refines the Else, so a click at or beyond the right edge reaches
                                ' UpdateTABs below without stepping the value.
                                If e.X > .Left + .Width * .sngNUDfactor And e.X < .Left + .Width Then
                                    Dim objUndoRedoItem1 As New UndoRedoItem With {.strPropertyName = myNUD.PropertyName,
                                                                                   .strPropertyValue = p.GetValue(CycloidalSet)}

                                    For Each myComponent In myNUD.Components
                                        objUndoRedoItem1.Components.Add(myComponent, Nothing, Nothing, Nothing)
                                    Next
                                    ' Cycloidal steps are recorded in colUndoCycloidal.
                                    colUndoCycloidal.Add(objUndoRedoItem1, Nothing, Nothing, Nothing)

                                    ' The stepped value is written once per half, with no separate
                                    ' write-back of intValue afterwards.
                                    Dim myValue As Int16 = p.GetValue(CycloidalSet)
                                    If e.Y < .Top + .Height / 2 Then
                                        myValue += .Increment
                                        p.SetValue(CycloidalSet, myValue)
                                        myNUD.intValue = myValue
                                    Else
                                        myValue -= .Increment
                                        p.SetValue(CycloidalSet, myValue)
                                        myNUD.intValue = myValue
                                    End If

                                End If
                                ' Placed inside the Else, this refresh is skipped when the click
                                ' opens the text editor.
                                UpdateTABs()
                                ResetValuesAll()
                            End If
                        End With
                        ' Exit For stops the property scan once the named property has been
                        ' handled.
                        Exit For
                    End If


                Next


            ElseIf TypeOf (myNUD.Components(1)) Is Elliptical Then
                ' The Elliptical branch adds range limits: a step happens only if the result stays
                ' within intLowLimit and intHighLimit.
                Dim Elliptical As Elliptical = myNUD.Components(1)

                Dim thisPropertyInfos() As System.Reflection.PropertyInfo = GetType(Elliptical).GetProperties()
                For Each p As PropertyInfo In thisPropertyInfos
                    If p.Name = myNUD.PropertyName Then
                        With myNUD
                            If e.X < .Left + .Width * .sngNUDfactor Then 'text function
                                With myNUD
                                    Text1.Left = .Left
                                    Text1.Top = .Top
                                    Text1.Text = .intValue.ToString
                                    Text1.Width = .Width
                                    Text1.Height = .Height
                                    Text1.Visible = True
                                    Text1.Enabled = True
                                    Text1.Focus()
                                    Text1.ReadOnly = myNUD.IsReadOnly
                                    Text1.BorderStyle = BorderStyle.None
                                    Text1.Multiline = False
                                End With
                            ElseIf e.X > .Left + .Width * .sngNUDfactor And e.X < .Left + .Width Then
                                Dim objUndoRedoItem1 As New UndoRedoItem With {.strPropertyName = myNUD.PropertyName,
                                                                               .strPropertyValue = p.GetValue(Elliptical)}
                                For Each myComponent In myNUD.Components
                                    objUndoRedoItem1.Components.Add(myComponent, Nothing, Nothing, Nothing)
                                Next
                                ' The undo item is pushed before the limit test, so a step blocked
                                ' by a limit still adds an entry holding the unchanged value.
                                colUndoElliptical.Add(objUndoRedoItem1, Nothing, Nothing, Nothing)

                                Dim myValue As Int16 = p.GetValue(Elliptical)
                                If e.Y < .Top + .Height / 2 Then
                                    ' With intHighLimit 50, a value of 49 and Increment 2, the sum
                                    ' 51 exceeds the limit, so the value stays 49. With Increment
                                    ' 1 it becomes 50, because the test is inclusive.
                                    If .intHighLimit >= myValue + .Increment Then
                                        myValue += .Increment
                                        p.SetValue(Elliptical, myValue)
                                        myNUD.intValue = myValue
                                    End If
                                Else
                                    ' With intLowLimit 0, a value of 1 and Increment 1, the value
                                    ' drops to 0. With Increment 2 it stays at 1.
                                    If .intLowLimit <= myValue - .Increment Then
                                        myValue -= .Increment
                                        p.SetValue(Elliptical, myValue)
                                        myNUD.intValue = myValue
                                    End If
                                End If

                            End If
                        End With

                    End If

                Next
                UpdateTABs()
                ResetValuesAll()

            ElseIf TypeOf (myNUD.Components(1)) Is PlanetarySetup Then
                ' This branch reads and writes the form-level objPlanetarySetup rather than
                ' Components(1), builds no undo item, and does its stepping in Single so
                ' fractional values and increments are kept.
                Dim thisPropertyInfos() As System.Reflection.PropertyInfo = GetType(PlanetarySetup).GetProperties()
                For Each p As PropertyInfo In thisPropertyInfos
                    If p.Name = myNUD.PropertyName Then
                        With myNUD
                            If e.X < .Left + .Width * .sngNUDfactor Then 'text function
                                With myNUD
                                    Text1.Left = .Left
                                    Text1.Top = .Top
                                    ' When blnUseSingleValue is set, the editor shows sngValue
                                    ' formatted to one decimal place, so 12.34 appears as 12.3.
                                    ' Otherwise it shows intValue as in the other branches.
                                    If myNUD.blnUseSingleValue Then
                                        Text1.Text = Format(.sngValue, "#0.0")
                                    Else
                                        Text1.Text = .intValue.ToString
                                    End If
                                    Text1.Width = .Width
                                    Text1.Height = .Height
                                    Text1.Visible = True
                                    Text1.Enabled = True
                                    Text1.Focus()
                                    Text1.ReadOnly = myNUD.IsReadOnly
                                    Text1.BorderStyle = BorderStyle.None
                                    Text1.Multiline = False
                                End With
                            Else
                                ' The Else has no right-edge test, so any click at or to the right
                                ' of the split steps the value, even one beyond the control's
                                ' width.
                                Dim myValue As Single = p.GetValue(objPlanetarySetup)
                                If e.Y < .Top + .Height / 2 Then
                                    ' Limits are inclusive as in the Elliptical branch. A blocked
                                    ' step leaves both the property and sngValue unchanged.
                                    If .intHighLimit >= myValue + .Increment Then
                                        myValue += .Increment
                                        p.SetValue(objPlanetarySetup, myValue)
                                        myNUD.sngValue = myValue
                                    End If
                                Else
                                    If .intLowLimit <= myValue - .Increment Then
                                        myValue -= .Increment
                                        p.SetValue(objPlanetarySetup, myValue)
                                        myNUD.sngValue = myValue
                                    End If
                                End If
                                ' The ValueChanged method matching PropertyName runs after every
                                ' arrow-zone click, even when a limit blocked the step.
                                ' "nudNumberofPlanets" matches a Case but calls nothing.
                                Select Case myNUD.PropertyName
                                    Case "sngSun"
                                        objPlanetarySetup.Sun_ValueChanged()
                                    Case "sngPlanet1"
                                        objPlanetarySetup.Planet1_ValueChanged()
                                    Case "sngPlanet2"
                                        objPlanetarySetup.Planet2_ValueChanged()
                                    Case "sngRing"
                                        objPlanetarySetup.Ring_ValueChanged()
                                    Case "sngRingPlus"
                                        objPlanetarySetup.RingPlus_ValueChanged()
                                    Case "nudNumberofPlanets"
                                End Select
                            End If
                        End With

                    End If

                Next
                ' These run after the loop for any click on a PlanetarySetup, including text-zone
                ' clicks.
                UpdateTABs()
                ResetValuesAll()


            End If
        End If
        ' Every type reaches this repaint.
        PIX.Refresh()
    End Sub


End Class
