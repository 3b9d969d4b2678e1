' Handles a mouse-up on a CheckBoxKC in one of two ways: it opens an inline editor over the active
' control's label, or it toggles the checkbox together with a boolean setting on a model object.
' The toggle branch is chosen by the runtime type of the first entry in the checkbox's Components
' collection, and then by its PropertyName string. Most cases write the new value either to that
' component or to form-level objects such as objSpurGear1/2, objOptions, objWorm01 and
' objAPSpurGear2. They then call ResetValues, ResetSizingValues or ResetValuesAll and repaint.
' Features marked IsPROFeature are blocked outside PROMode by a message, an unchecked box and an
' early exit before anything changes.
Option Explicit On

Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports System.Math
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Button

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When blnEditLabel is True, myCB is ignored and the editor is placed over objActiveControl,
    ''' which must hold a CheckBoxKC or the CType cast throws. Otherwise the flip is done here: each
    ''' case reads the current state and writes its opposite to both the checkbox and the model.
    ''' </summary>
    Private Sub CheckBoxKC_MouseUp(myCB As CheckBoxKC, blnEditLabel As Boolean)

        ' Serves as the loop counter for spreading a shared Spur setting over Components 2..Count,
        ' and for the center-distance text boxes at positions 5, 7 and 9.
        Dim intIndex As Int16

        If blnEditLabel Then
            ' Text1 is laid over the label at the control's left and top, with a fixed width of
            ' 200 and twice the control's height, so the typed text covers the original caption.
            With CType(objActiveControl, CheckBoxKC)
                Text1.Left = .Left
                Text1.TextAlign = HorizontalAlignment.Left
                Text1.Top = (.Top)
                Text1.Text = .Text
                Text1.Width = 200
                Text1.Height = .Height * 2
                Text1.ReadOnly = False
                Text1.BackColor = Color.Yellow
                Text1.Visible = True
                Text1.Enabled = True
                Text1.BorderStyle = BorderStyle.None
                Text1.Multiline = False
                ' Focus is requested only after Visible and Enabled are set, because a hidden or
                ' disabled control cannot take focus.
                Text1.Focus()
            End With
        Else
            ' Holds the name of the property being checked in the reflection scan of Spur.
            Dim strN As String

            ' Components is read from index 1, and the later loop runs from 2 to Count, so the
            ' collection is treated as one-based, with entry 1 as the primary object for the
            ' checkbox.
            If TypeOf myCB.Components(1) Is Spur Then
                Dim objSpur As Spur
                objSpur = myCB.Components(1)

                Dim myPropertyInfo() As System.Reflection.PropertyInfo
                ' The public properties of Spur are scanned only to find one named exactly like
                ' PropertyName; if none matches, no Spur setting changes, but the shared refresh
                ' at the end still runs.
                myPropertyInfo = GetType(Spur).GetProperties

                For Each propertyInfo As System.Reflection.PropertyInfo In myPropertyInfo
                    strN = propertyInfo.Name
                    If strN = myCB.PropertyName Then
                        ' The choice depends on objSpurGear1's current method, not on the
                        ' checkbox. Hobbing becomes Full_Fillet_Radius and any other method
                        ' becomes Hobbing, on both gears, and the compensate checkbox is usable
                        ' only under Full_Fillet_Radius.
                        If myCB.PropertyName = "Manufacturing_Method" Then
                            If objSpurGear1.Manufacturing_Method = Spur.ManufacturingMethod.Hobbing Then
                                myCB.Checked = True
                                objSpurGear1.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius
                                objSpurGear2.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius
                                chkFullFilletRadiusCompensate.Enabled = True
                            Else
                                myCB.Checked = False
                                objSpurGear1.Manufacturing_Method = Spur.ManufacturingMethod.Hobbing
                                objSpurGear2.Manufacturing_Method = Spur.ManufacturingMethod.Hobbing
                                chkFullFilletRadiusCompensate.Enabled = False
                            End If
                            ResetValues(colControlsSpur)
                        ElseIf myCB.PropertyName = "Full_Fillet_Radius_Compensate" Then
                            ' The state is read from objSpurGear1 and written to both gears, so
                            ' the pair stays equal even when the checkbox and the gear disagree.
                            If objSpurGear1.Full_Fillet_Radius_Compensate = False Then
                                myCB.Checked = True
                                objSpurGear1.Full_Fillet_Radius_Compensate = True
                                objSpurGear2.Full_Fillet_Radius_Compensate = True
                            Else
                                myCB.Checked = False
                                objSpurGear1.Full_Fillet_Radius_Compensate = False
                                objSpurGear2.Full_Fillet_Radius_Compensate = False
                            End If
                            ResetValues(colControlsSpur)
                            Exit For
                        ElseIf myCB.PropertyName = "blnSplineAsBore" Then
                            ' And evaluates both operands. Outside PROMode the box is forced
                            ' unchecked and the sub returns before the bore or any display is
                            ' touched.
                            If myCB.IsPROFeature = True And PROMode = False Then
                                MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)
                                myCB.Checked = False
                                Exit Sub
                            End If

                            ' Unchecking clears the bore to 0. Checking copies the gear's Units to
                            ' objSplineINT before reading dblMinorDiameterMin, so that diameter is
                            ' read with the spline in the gear's units, and it becomes the bore.
                            ' dblBore is written through its indexer, with objSpur as the
                            ' argument.
                            If myCB.Checked Then
                                myCB.Checked = False
                                chkGearSplineJoined_Checked = False
                                objSpur.dblBore(objSpur) = 0
                                objSpur.blnSplineAsBore = False
                            Else
                                myCB.Checked = True
                                chkGearSplineJoined_Checked = True
                                objSplineINT.Units = objSpur.Units
                                objSpur.dblBore(objSpur) = objSplineINT.dblMinorDiameterMin
                                objSpur.blnSplineAsBore = True
                            End If
                            ResetValues(colControlsSpur)
                            Exit For
                        Else
                            ' Toggle the boolean value from True to False or False to True
                            ' for the checkbox property
                            ' Following is a shorter, generalized way to do this following
                            ' toggle.
                            Dim blnPropertyBoolean As Boolean = Not propertyInfo.GetValue(objSpur)
                            ' The new value comes from Components(1) alone. For example, True
                            ' becomes Not True = False, which is written back through reflection.
                            propertyInfo.SetValue(objSpur, blnPropertyBoolean)

                            ' If more than one gear is attached to the checkbox
                            ' Then it was a shared property setting and we need to propagate the change
                            ' to the other gears.
                            If myCB.Components.Count > 1 Then
                                ' For example, with three components, entries 2 and 3 receive the
                                ' value already written to entry 1, and each entry is cast to
                                ' Spur. The checkbox is set to the same value on each pass, so a
                                ' single-component checkbox keeps its previous Checked here.
                                For intIndex = 2 To myCB.Components.Count
                                    objSpur = myCB.Components(intIndex)
                                    propertyInfo.SetValue(objSpur, blnPropertyBoolean)
                                    myCB.Checked = blnPropertyBoolean
                                Next intIndex
                            End If
                            Exit For
                        End If
                    End If
                Next

            ElseIf TypeOf myCB.Components(1) Is SplineInternal Then
                Dim objSplineInternal As SplineInternal
                objSplineInternal = myCB.Components(1)

                Dim myPropertyInfo() As System.Reflection.PropertyInfo
                myPropertyInfo = GetType(SplineInternal).GetProperties

                For Each propertyInfo As System.Reflection.PropertyInfo In myPropertyInfo
                    ' The test ignores propertyInfo and depends only on PropertyName. A match
                    ' toggles on the first pass and Exit For ends the loop, while any other name
                    ' runs through every property with no effect.
                    If myCB.PropertyName = "VisibleSplineINT" Then
                        ' The visibility written is on the form-level objSplineINT, and its new
                        ' value is the opposite of the checkbox's current Checked.
                        If myCB.Checked Then
                            myCB.Checked = False
                            objSplineINT.blnVisible = False
                        Else
                            myCB.Checked = True
                            objSplineINT.blnVisible = True
                        End If
                        Exit For
                    End If
                Next

            ElseIf TypeOf myCB.Components(1) Is SplineExternal Then
                Dim objSplineExternal As SplineExternal
                objSplineExternal = myCB.Components(1)

                Dim myPropertyInfo() As System.Reflection.PropertyInfo
                myPropertyInfo = GetType(SplineExternal).GetProperties

                For Each propertyInfo As System.Reflection.PropertyInfo In myPropertyInfo
                    ' Same pattern as the internal spline: only PropertyName is tested, and the
                    ' form-level objSplineEXT receives the opposite of the current Checked.
                    If myCB.PropertyName = "VisibleSplineEXT" Then
                        If myCB.Checked Then
                            myCB.Checked = False
                            objSplineEXT.blnVisible = False
                        Else
                            myCB.Checked = True
                            objSplineEXT.blnVisible = True
                        End If
                        Exit For
                    End If
                Next

            ElseIf TypeOf myCB.Components(1) Is Bevel Then
                Dim objBevel As Bevel
                objBevel = myCB.Components(1)

                Dim myPropertyInfo() As System.Reflection.PropertyInfo
                myPropertyInfo = GetType(Bevel).GetProperties

                For Each propertyInfo As System.Reflection.PropertyInfo In myPropertyInfo
                    ' The suffix picks the bevel: VisibleBevelp drives objBevel01 and
                    ' VisibleBevelg drives objBevel02, each taking the opposite of the current
                    ' Checked.
                    If myCB.PropertyName = "VisibleBevelp" Then
                        If myCB.Checked Then
                            myCB.Checked = False
                            objBevel01.blnVisible = False
                        Else
                            myCB.Checked = True
                            objBevel01.blnVisible = True
                        End If
                        Exit For
                    ElseIf myCB.PropertyName = "VisibleBevelg" Then
                        If myCB.Checked Then
                            myCB.Checked = False
                            objBevel02.blnVisible = False
                        Else
                            myCB.Checked = True
                            objBevel02.blnVisible = True
                        End If
                        Exit For
                    End If
                Next

            ElseIf TypeOf myCB.Components(1) Is WormGearSet Then
                Dim objWGS As WormGearSet
                objWGS = myCB.Components(1)

                ' Every worm case writes to the form-level objWorm01 and then calls
                ' ResetSizingValues. An unmatched name changes nothing but still reaches the
                ' shared refresh.
                Select Case myCB.PropertyName
                    Case "WGSAllowNonIntegerTeeth"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objWorm01.Allow_non_interger_number_of_teeth = False
                            ' The number-of-teeth control's blnUseSingleValue is kept equal to the
                            ' non-integer-teeth flag, so the control follows whether fractional
                            ' counts are allowed.
                            nudWGSNumberofTeeth.blnUseSingleValue = False
                        Else
                            myCB.Checked = True
                            objWorm01.Allow_non_interger_number_of_teeth = True
                            nudWGSNumberofTeeth.blnUseSingleValue = True
                        End If
                        ResetSizingValues()
                    Case "blnWheelVisible"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objWorm01.blnWheelVisible = False
                        Else
                            myCB.Checked = True
                            objWorm01.blnWheelVisible = True
                        End If
                        ResetSizingValues()
                    Case "blnWormVisible"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objWorm01.blnWormVisible = False
                        Else
                            myCB.Checked = True
                            objWorm01.blnWormVisible = True
                        End If
                        ResetSizingValues()
                End Select
            ElseIf TypeOf myCB.Components(1) Is AssyPosition Then
                Dim objAssyPosition As AssyPosition
                objAssyPosition = myCB.Components(1)

                ' These cases write to Components(1) itself, except Mate_Type, which changes the
                ' form-level objAPSpurGear2.
                Select Case myCB.PropertyName
                    Case "AlternativeSpurSizingMethod"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objAssyPosition.AlternativeSpurSizingMethod = False
                        Else
                            myCB.Checked = True
                            objAssyPosition.AlternativeSpurSizingMethod = True
                        End If
                        ResetSizingValues()
                    Case "UseHobTipAsMinRadius"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objAssyPosition.UseHobTipAsMinRadius = False
                        Else
                            myCB.Checked = True
                            objAssyPosition.UseHobTipAsMinRadius = True
                        End If
                        ResetSizingValues()
                    Case "Center_Distance_Locked"
                        ' The lock is decided from the object's stored state rather than from the
                        ' checkbox, and the checkbox is then set to match.
                        If objAssyPosition.Center_Distance_Locked Then
                            myCB.Checked = False
                            objAssyPosition.Center_Distance_Locked = False
                        Else
                            myCB.Checked = True
                            objAssyPosition.Center_Distance_Locked = True
                        End If
                        ' Step 2 visits positions 5, 7 and 9 of colSpurExpCenterDist, and each
                        ' entry must be a TextBoxKC. They become read-only exactly when the center
                        ' distance is locked.
                        For intIndex = 5 To 9 Step 2
                            Dim objTXT As TextBoxKC
                            objTXT = colSpurExpCenterDist(intIndex)
                            objTXT.IsReadOnly = myCB.Checked
                        Next
                    Case "Mate_Type"
                        ' Outside PROMode, the mate type is also forced back to Gear, so a blocked
                        ' attempt leaves objAPSpurGear2 meshing as a gear.
                        If myCB.IsPROFeature = True And PROMode = False Then
                            MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)
                            myCB.Checked = False
                            objAPSpurGear2.Mate_Type = MateType.Gear
                            Exit Sub
                        End If

                        ' Only two values are used: Joined_Part_Side_1 becomes Gear, and any other
                        ' value becomes Joined_Part_Side_1.
                        If objAPSpurGear2.Mate_Type = MateType.Joined_Part_Side_1 Then
                            objAPSpurGear2.Mate_Type = MateType.Gear
                        Else
                            objAPSpurGear2.Mate_Type = MateType.Joined_Part_Side_1
                        End If
                End Select

                ' After any assembly-position change, both sizing objects recalculate before every
                ' value is redisplayed. The sub then exits, so this path skips the shared tail and
                ' PIX is not refreshed here.
                objSpurSizingp.Recalculate()
                objSpurSizingg.Recalculate()
                ResetValuesAll()
                frmGearTrax.picScreen.Refresh()
                Exit Sub

            ElseIf TypeOf myCB.Components(1) Is FormControls Then

                ' These cases change only form state, never a model object. The helical and legacy
                ' cases decide from the named form checkbox rather than from myCB.
                Select Case myCB.PropertyName
                    Case "chkForHelicalGear"
                        If chkForHelicalGear.Checked Then
                            myCB.Checked = False
                        Else
                            myCB.Checked = True
                        End If
                        ResetValues(colControlsSpur)
                    Case "chkLegacyGearTrax"
                        If chkLegacyGearTrax.Checked Then
                            myCB.Checked = False
                        Else
                            myCB.Checked = True
                        End If
                        ResetValues(colControlsSpur)
                    Case "Show_Minimum_Tooth_Thickness"
                        ' Each PRO-gated option follows the same order: check the gate and exit
                        ' early, then flip the checkbox and store the opposite of its previous
                        ' state.
                        If myCB.IsPROFeature = True And PROMode = False Then
                            MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)
                            myCB.Checked = False
                            Exit Sub
                        End If

                        If myCB.Checked Then
                            myCB.Checked = False
                            ' This option is stored in a form-level field rather than in
                            ' objOptions.
                            mnuPROShowMinimumToothThicknessChecked = False
                        Else
                            myCB.Checked = True
                            mnuPROShowMinimumToothThicknessChecked = True
                        End If
                    Case "Show_Over_Under_Pins"
                        If myCB.IsPROFeature = True And PROMode = False Then
                            MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)
                            myCB.Checked = False
                            Exit Sub
                        End If

                        If myCB.Checked Then
                            myCB.Checked = False
                            objOptions.Show_Over_Under_Pins = False
                        Else
                            myCB.Checked = True
                            objOptions.Show_Over_Under_Pins = True
                        End If
                    Case "Show_Over_Under_Pins_Splines"
                        If myCB.IsPROFeature = True And PROMode = False Then
                            MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)
                            myCB.Checked = False
                            Exit Sub
                        End If

                        If myCB.Checked Then
                            myCB.Checked = False
                            objOptions.Show_Over_Under_Pins_Splines = False
                        Else
                            myCB.Checked = True
                            objOptions.Show_Over_Under_Pins_Splines = True
                        End If
                    Case "Show_Line_of_Action"
                        If myCB.IsPROFeature = True And PROMode = False Then
                            MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)
                            myCB.Checked = False
                            Exit Sub
                        End If

                        If myCB.Checked Then
                            myCB.Checked = False
                            objOptions.Show_Line_of_Action = False
                        Else
                            myCB.Checked = True
                            objOptions.Show_Line_of_Action = True
                        End If
                End Select

            ElseIf TypeOf myCB.Components(1) Is SpurSizing Then
                ' Both sizing objects are recalculated and the sizing values redisplayed whatever
                ' the PropertyName, even when no case matched.
                Select Case myCB.PropertyName
                    Case "UseMinimumToothThickness"
                        Dim objSS As SpurSizing
                        objSS = myCB.Components(1)
                        If myCB.Checked Then
                            myCB.Checked = False
                            objSS.UseMinimumToothThickness = False
                        Else
                            myCB.Checked = True
                            objSS.UseMinimumToothThickness = True
                        End If
                End Select

                objSpurSizingp.Recalculate()
                objSpurSizingg.Recalculate()
                ResetSizingValues()

            ElseIf TypeOf myCB.Components(1) Is Sprocket Then
                Select Case myCB.PropertyName
                    ' This case flips only the checkbox and stores nothing on the sprocket.
                    Case "chkSprocketConstrainSketch"
                        If myCB.Checked Then
                            myCB.Checked = False
                        Else
                            myCB.Checked = True
                        End If
                    Case "Pointed_Tooth"
                        Dim objSprocket As Sprocket
                        objSprocket = myCB.Components(1)
                        If myCB.Checked Then
                            myCB.Checked = False
                            objSprocket.Pointed_Tooth = False
                        Else
                            myCB.Checked = True
                            objSprocket.Pointed_Tooth = True
                        End If
                    Case "Double_Pitch_Single_Duty"
                        Dim objSprocket As Sprocket
                        objSprocket = myCB.Components(1)
                        If myCB.Checked Then
                            myCB.Checked = False
                            objSprocket.Double_Pitch_Single_Duty = False
                        Else
                            myCB.Checked = True
                            objSprocket.Double_Pitch_Single_Duty = True
                            ' After the value is assigned, the checkbox is read back from the
                            ' property, so it shows whatever the sprocket holds after the
                            ' assignment.
                            myCB.Checked = objSprocket.Double_Pitch_Single_Duty
                        End If
                    Case "Cycloidal_Tangential"
                        Dim objSprocket As Sprocket
                        objSprocket = myCB.Components(1)
                        If myCB.Checked Then
                            myCB.Checked = False
                            objSprocket.Cycloidal_Tangential = False
                        Else
                            myCB.Checked = True
                            objSprocket.Cycloidal_Tangential = True
                            ' The same read-back as for Double_Pitch_Single_Duty: the checkbox
                            ' ends up showing the stored property value.
                            myCB.Checked = objSprocket.Cycloidal_Tangential
                        End If
                End Select

            ElseIf TypeOf myCB.Components(1) Is BeltPulley Then
                Dim objBeltPulley As BeltPulley
                objBeltPulley = myCB.Components(1)

                ' PropertyName is not consulted, so any checkbox whose first component is a
                ' BeltPulley toggles Deep_Groove.
                If myCB.Checked Then
                    myCB.Checked = False
                    objBeltPulley.Deep_Groove = False
                Else
                    myCB.Checked = True
                    objBeltPulley.Deep_Groove = True
                End If

            ElseIf TypeOf myCB.Components(1) Is Options Then
                ' Apart from the two named form checkboxes at the end, each case mirrors the new
                ' checkbox state into the matching field of the form-level objOptions rather than
                ' into Components(1).
                Select Case myCB.PropertyName
                    Case "chkINTmin"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objOptions.chkINTmin = False
                        Else
                            myCB.Checked = True
                            objOptions.chkINTmin = True
                        End If
                    Case "chkINTmax"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objOptions.chkINTmax = False
                        Else
                            myCB.Checked = True
                            objOptions.chkINTmax = True
                        End If
                    Case "chkEXTmin"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objOptions.chkEXTmin = False
                        Else
                            myCB.Checked = True
                            objOptions.chkEXTmin = True
                        End If
                    Case "chkEXTmax"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objOptions.chkEXTmax = False
                        Else
                            myCB.Checked = True
                            objOptions.chkEXTmax = True
                        End If
                    Case "blnShowParabolic"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objOptions.blnShowParabolic = False
                        Else
                            myCB.Checked = True
                            objOptions.blnShowParabolic = True
                        End If
                    Case "BasicDXF"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objOptions.BasicDXF = False
                        Else
                            myCB.Checked = True
                            objOptions.BasicDXF = True
                        End If
                    Case "AllowUserInputTeethMOW"
                        If myCB.Checked Then
                            myCB.Checked = False
                            objOptions.AllowUserInputTeethMOW = False
                        Else
                            myCB.Checked = True
                            objOptions.AllowUserInputTeethMOW = True
                        End If
                    Case "Tether_Graphics_Form"
                        ' Untethering moves the graphics form down by 20 and hides it from the
                        ' taskbar. Tethering shows it in the taskbar but does not move it back up.
                        If myCB.Checked = True Then
                            myCB.Checked = False
                            objOptions.Tether_Graphics_Form = False
                            Tether(False)
                            frmGearTrax.Top = frmGearTrax.Top + 20
                            frmGearTrax.ShowInTaskbar = False

                        Else
                            myCB.Checked = True
                            objOptions.Tether_Graphics_Form = True
                            Tether(True)
                            frmGearTrax.ShowInTaskbar = True
                        End If
                        ' This is the only case in this handler that calls SaveOptionsGTX after
                        ' the change.
                        SaveOptionsGTX()
                    Case "chkEnableLabelEdit"
                        ' These two cases flip the named form checkbox instead of myCB, and only
                        ' the involute-sketch case stores an option.
                        If chkEnableLabelEdit.Checked Then
                            chkEnableLabelEdit.Checked = False
                        Else
                            chkEnableLabelEdit.Checked = True
                        End If
                    Case "chkConstrainInvoluteSketch"
                        If chkConstrainInvoluteSketch.Checked Then
                            chkConstrainInvoluteSketch.Checked = False
                            objOptions.Constrain_Involute_Sketch = False
                        Else
                            chkConstrainInvoluteSketch.Checked = True
                            objOptions.Constrain_Involute_Sketch = True
                        End If
                End Select
            End If

            ' Every toggle path reaches this shared refresh except those that return early: the
            ' PRO-gate exits and the assembly-position branch. It redisplays all values and then
            ' repaints both PIX and the graphics form's screen.
            ResetValuesAll()
            PIX.Refresh()
            frmGearTrax.picScreen.Refresh()
        End If

    End Sub

End Class
