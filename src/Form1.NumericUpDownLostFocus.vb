Imports System.Reflection
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Commits the text typed into the active numeric up-down box to the gear object behind it. It
	''' picks a branch by the type of Components(1), then uses reflection to find the property whose
	''' name equals the control's PropertyName. It converts the text with Val, writes it to that
	''' property and reads the stored value back into the control. If no branch and no property
	''' match, nothing is written, but the tabs are still refreshed at the end.
	''' </summary>
	Private Sub NumericUpDownBoxKC_LostFocus(senderText As String)

        ' CType throws InvalidCastException if the active control is not a NumericUpDownBoxKC.
        ' Index 1 is the primary component; the spline and planetary branches walk indices 2
        ' through Count for the linked ones.
        Dim objCtrl As NumericUpDownBoxKC = CType(objActiveControl, NumericUpDownBoxKC)
      	If TypeOf objCtrl.Components(1) Is Spur Then
            Dim objSpur As Spur = CType(objCtrl.Components(1), Spur)

            For Each objProperty As PropertyInfo In GetType(Spur).GetProperties()
                If objProperty.Name = objCtrl.PropertyName Then

                    ' Val parses leading numeric text and returns 0 for non-numeric input, so
                    ' "12mm" gives 12. Converting to Short rounds half to even, so "7.5" gives 8
                    ' and "6.5" gives 6. Values outside -32768..32767 throw OverflowException.
                    Dim sngValue As Short = CType(Val(senderText), Short)
                    ' Undo is recorded only for spur gears and only while Text1 is enabled.
                    If Text1.Enabled = True Then
                        Dim UndoItem As New UndoRedoItem
                        With UndoItem
                            .strPropertyName = objCtrl.PropertyName
                            ' The old value must be captured here, before the SetValue below
                            ' overwrites it.
                            .strPropertyValue = CStr(objProperty.GetValue(objSpur))
                            Dim objTemp As Object
                            ' Every linked component is copied into the undo item, not just the
                            ' primary one.
                            For Each objTemp In objCtrl.Components
                                .Components.Add(objTemp)
                            Next objTemp
                        End With
                        DefaultGTX.colUndoSpur.Add(UndoItem)
                    End If

                    ' PropertyInfo.SetValue does not convert types, so the target property must be
                    ' Short or this throws ArgumentException.
                    objProperty.SetValue(objSpur, sngValue)
                    ' The value is read back rather than reusing sngValue, so the box shows what
                    ' the property holds after its setter ran.
                    objCtrl.intValue = CType(objProperty.GetValue(objSpur), Short)
                    ' Stops at the first property with a matching name.
                    Exit For
                End If
            Next objProperty

        ElseIf TypeOf objCtrl.Components(1) Is Bevel Then
            ' Same reflect, write and read-back pattern as the spur branch, but with no undo
            ' entry. The sprocket, gear belt, pulley, cycloidal and elliptical branches below
            ' repeat it unchanged.
            Dim objBevel As Bevel = CType(objCtrl.Components(1), Bevel)

            For Each objProperty As PropertyInfo In GetType(Bevel).GetProperties()
                If objProperty.Name = objCtrl.PropertyName Then
                    Dim sngValue As Short = CType(Val(senderText), Short)
                    objProperty.SetValue(objBevel, sngValue)
                    objCtrl.intValue = CType(objProperty.GetValue(objBevel), Short)
                    Exit For
                End If
            Next objProperty

        ElseIf TypeOf objCtrl.Components(1) Is Sprocket Then
            Dim objSprocket As Sprocket = CType(objCtrl.Components(1), Sprocket)

            For Each objProperty As PropertyInfo In GetType(Sprocket).GetProperties()
                If objProperty.Name = objCtrl.PropertyName Then
                    Dim sngValue As Short = CType(Val(senderText), Short)
                    objProperty.SetValue(objSprocket, sngValue)
                    objCtrl.intValue = CType(objProperty.GetValue(objSprocket), Short)
                    Exit For
                End If
            Next objProperty

        ElseIf TypeOf objCtrl.Components(1) Is GearBelt Then

            Dim objPower As GearBelt = CType(objCtrl.Components(1), GearBelt)

            For Each objProperty As PropertyInfo In GetType(GearBelt).GetProperties()
                If objProperty.Name = objCtrl.PropertyName Then
                    Dim sngValue As Short = CType(Val(senderText), Short)
                    objProperty.SetValue(objPower, sngValue)
                    objCtrl.intValue = CType(objProperty.GetValue(objPower), Short)
                    Exit For
                End If
            Next objProperty


        ElseIf TypeOf objCtrl.Components(1) Is BeltPulley Then

            Dim objPower As BeltPulley = CType(objCtrl.Components(1), BeltPulley)

            For Each objProperty As PropertyInfo In GetType(BeltPulley).GetProperties()
                If objProperty.Name = objCtrl.PropertyName Then
                    Dim sngValue As Short = CType(Val(senderText), Short)
                    objProperty.SetValue(objPower, sngValue)
                    objCtrl.intValue = CType(objProperty.GetValue(objPower), Short)
                    Exit For
                End If
            Next objProperty

        ElseIf TypeOf objCtrl.Components(1) Is WormGearSet Then
            Dim objWorm As WormGearSet = CType(objCtrl.Components(1), WormGearSet)

            For Each objProperty As PropertyInfo In GetType(WormGearSet).GetProperties()
                If objProperty.Name = objCtrl.PropertyName Then
                    Dim sngValue As Short
                    Dim sngValue3 As Single
                    ' A worm gear's tooth count can be fractional when
                    ' Allow_non_interger_number_of_teeth is set. In that case the value is written
                    ' as a Single and shown through sngValue instead of intValue. For example,
                    ' "40.5" is stored as 40.5 with the flag set, and as 40 (half-to-even) without
                    ' it.
                    If objProperty.Name = "intNumberOfTeeth" Then
                        If objWorm.Allow_non_interger_number_of_teeth = False Then
                            sngValue = CType(Val(senderText), Short)
                            objProperty.SetValue(objWorm, sngValue)
                            objCtrl.intValue = CType(objProperty.GetValue(objWorm), Short)
                        Else
                            ' A Single keeps the fractional part that the Short path would round
                            ' away.
                            sngValue3 = CType(Val(senderText), Single)
                            objProperty.SetValue(objWorm, sngValue3)
                            objCtrl.sngValue = CType(objProperty.GetValue(objWorm), Single)
                        End If
                    Else
                        sngValue = CType(Val(senderText), Short)
                        objProperty.SetValue(objWorm, sngValue)
                        objCtrl.intValue = CType(objProperty.GetValue(objWorm), Short)
                    End If


                    Exit For
                End If
            Next objProperty
        ElseIf TypeOf objCtrl.Components(1) Is SplineExternal Then
            Dim objSplineEXT As SplineExternal = CType(objCtrl.Components(1), SplineExternal)

            For Each objProperty As PropertyInfo In GetType(SplineExternal).GetProperties()
                If objProperty.Name = objCtrl.PropertyName Then
                    Dim sngValue As Short = CType(Val(senderText), Short)
                    ' Under DIN 5480, a tooth count change is validated against the module before
                    ' anything is written.
                    If objProperty.Name = "Number_of_teeth" And DefaultGTX.objSplineEXT.Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                        ' When the module and tooth pair is outside the preferred series, both
                        ' addendum modification coefficients are zeroed. The tooth count is set
                        ' directly on both the external and internal spline. The reference
                        ' diameter and modification fields are then unlocked for manual entry.
                        If Formulas.blnDINTeethCheck(DefaultGTX.objSplineEXT.dblModule, sngValue) = False Then
                            System.Windows.Forms.MessageBox.Show("Value is outside of the preferred series. You must specify the addendum modification or the Reference Diameter", "GearTrax")
                            DefaultGTX.objSplineEXT.dblAddModCoef = 0.0R
                            DefaultGTX.objSplineINT.dblAddModCoef = 0.0R
                            DefaultGTX.objSplineEXT.intNumberOfTeeth = sngValue
                            DefaultGTX.objSplineINT.intNumberOfTeeth = sngValue
                            txtDiameterRefDININT.IsReadOnly = False
                            txtDiameterRefDINEXT.IsReadOnly = False
                            txtAddModCoefINT.IsReadOnly = False
                            txtAddModCoefEXT.IsReadOnly = False
                            ' Exiting here skips the reflection write and the internal-spline loop
                            ' below, since both objects were already set directly.
                            Exit For
                        Else
                            ' For a preferred-series pair, reference diameter and modification are
                            ' set through SetDIN5480_Ref_Dia_and_Modification and the fields are
                            ' locked. This method then exits without writing the tooth count
                            ' itself.
                            frmGearTrax.SetDIN5480_Ref_Dia_and_Modification(DefaultGTX.objSplineEXT.dblModule, sngValue)
                            txtDiameterRefDININT.IsReadOnly = True
                            txtDiameterRefDINEXT.IsReadOnly = True
                            txtAddModCoefINT.IsReadOnly = True
                            txtAddModCoefEXT.IsReadOnly = True
                            Exit For
                        End If
                    End If
                    objProperty.SetValue(objSplineEXT, sngValue)
                    objCtrl.intValue = CType(objProperty.GetValue(objSplineEXT), Short)

                    ' Indices 2 through Count are cast to SplineInternal and receive the same
                    ' value. A component of any other type there makes CType throw.
                    If objCtrl.Components.Count > 1 Then
                        For iSplineSet As Short = 2 To CType(objCtrl.Components.Count, Short)
                            Dim objSplineINT As SplineInternal = CType(objCtrl.Components.Item(iSplineSet), SplineInternal)
                            ' This inner scan has no Exit For, so it checks every property of
                            ' SplineInternal for each linked spline.
                            For Each objProperty2 As PropertyInfo In GetType(SplineInternal).GetProperties()
                                If objProperty2.Name = objCtrl.PropertyName Then
                                    objProperty2.SetValue(objSplineINT, sngValue)
                                End If
                            Next
                        Next
                    End If
                    Exit For
                End If
            Next
        ElseIf TypeOf objCtrl.Components(1) Is CycloidalSet Then
            Dim objCycloidal As CycloidalSet = CType(objCtrl.Components(1), CycloidalSet)

            For Each objProperty As PropertyInfo In GetType(CycloidalSet).GetProperties()
                If objProperty.Name = objCtrl.PropertyName Then
                    Dim sngValue As Short = CType(Val(senderText), Short)
                    objProperty.SetValue(objCycloidal, sngValue)
                    objCtrl.intValue = CType(objProperty.GetValue(objCycloidal), Short)
                    Exit For
                End If
            Next objProperty

        ElseIf TypeOf objCtrl.Components(1) Is Elliptical Then
            Dim objElliptical As Elliptical = CType(objCtrl.Components(1), Elliptical)

            For Each objProperty As PropertyInfo In GetType(Elliptical).GetProperties()
                If objProperty.Name = objCtrl.PropertyName Then
                    Dim sngValue As Short = CType(Val(senderText), Short)
                    objProperty.SetValue(objElliptical, sngValue)
                    objCtrl.intValue = CType(objProperty.GetValue(objElliptical), Short)
                    Exit For
                End If
            Next objProperty

        ElseIf TypeOf objCtrl.Components(1) Is PlanetarySetup Then

            For Each objProperty As PropertyInfo In GetType(PlanetarySetup).GetProperties()
                If objProperty.Name = objCtrl.PropertyName Then
                    ' A read-only box skips the write, but the matching ValueChanged call and
                    ' ResetValuesAll still run.
                    If objCtrl.IsReadOnly = False Then
                        ' Unlike the other branches, the value is kept as a Single, so a
                        ' fractional entry such as "2.5" survives. The matched property must
                        ' therefore be Single.
                        Dim sngValue As Single = CType(Val(senderText), Single)
                        ' objPlanetarySetup here is the form-level field, not Components(1). The
                        ' loop below reassigns it to each later component.
                        objProperty.SetValue(objPlanetarySetup, sngValue)
                        If objCtrl.blnUseSingleValue Then
                            objCtrl.sngValue = CType(objProperty.GetValue(objPlanetarySetup), Single)
                        Else
                            objCtrl.intValue = CType(objProperty.GetValue(objPlanetarySetup), Short)
                        End If
                        If objCtrl.Components.Count > 1 Then
                            For iSolo As Short = 2 To CType(objCtrl.Components.Count, Short)
                                ' After this loop the field refers to the last linked component,
                                ' and that object receives the ValueChanged call below. With a
                                ' single component the field keeps its previous object.
                                objPlanetarySetup = CType(objCtrl.Components(iSolo), PlanetarySetup)
                                objProperty.SetValue(objPlanetarySetup, sngValue)
                            Next iSolo
                        End If
                    End If

                    ' Dispatches to the recalculation for whichever member changed.
                    ' "nudNumberofPlanets" and any unlisted name trigger nothing.
                    Select Case objCtrl.PropertyName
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

                    Exit For
                End If
            Next objProperty

            ' Runs for every planetary edit, even when no property name matched.
            ResetValuesAll()

        End If

        ' Runs after every branch, including when Components(1) matched none of the listed types.
        DefaultGTX.UpdateTABs()

    End Sub

    ''' <summary>
    ''' Points the shared screen state at one component family selected by iScreen, 0 through 8.
    ''' That state is the active assembly, active component, active control collection, tab enum and
    ''' selected tab index. Any other value changes nothing.
    ''' </summary>
    Private Sub SwitchComponentScreen(ByVal iScreen As Short)

        Select Case iScreen
            Case 0
                Default1.objAssemblyGearTeq = DefaultGTX.objSpurAssy
                Default1.objActiveComponent = DefaultGTX.objSpurGear2
                colActive = Module1.colControlsSpur
                Module1.objFormControls.GearTraxTabs = FormControls.enmGearTraxTabs.Spur_Helical
                DefaultGTX.tabGearTraxSelectedIndex = 0
            Case 1
                Default1.objAssemblyGearTeq = DefaultGTX.objBevelAssy
                Default1.objActiveComponent = DefaultGTX.objBevel02
                colActive = Module1.colControlsBevel
                Module1.objFormControls.GearTraxTabs = FormControls.enmGearTraxTabs.Bevel_Gears
                DefaultGTX.tabGearTraxSelectedIndex = 1
            Case 2
                Default1.objActiveComponent = DefaultGTX.objSprocket01
                Default1.objAssemblyGearTeq = DefaultGTX.objSprocketAssy
                colActive = Module1.colControlsSprocket
                Module1.objFormControls.GearTraxTabs = FormControls.enmGearTraxTabs.Sprockets
                DefaultGTX.tabGearTraxSelectedIndex = 2
            Case 3
                Default1.objActiveComponent = DefaultGTX.objGearBelt01
                Default1.objAssemblyGearTeq = DefaultGTX.objGearBeltAssy
                colActive = Module1.colControlsGearBelt
                Module1.objFormControls.GearTraxTabs = FormControls.enmGearTraxTabs.Synchronous_Belt_Pulleys
                DefaultGTX.tabGearTraxSelectedIndex = 3
            Case 4
                Default1.objActiveComponent = DefaultGTX.objPulley01
                Default1.objAssemblyGearTeq = DefaultGTX.objPulleyAssy
                colActive = Module1.colControlsBeltPulleys
                Module1.objFormControls.GearTraxTabs = FormControls.enmGearTraxTabs.Belt_Pulleys
                DefaultGTX.tabGearTraxSelectedIndex = 4
            Case 5
                Default1.objActiveComponent = DefaultGTX.objWorm01
                Default1.objAssemblyGearTeq = DefaultGTX.objWormAssy
                colActive = Module1.colControlsWormGears
                Module1.objFormControls.GearTraxTabs = FormControls.enmGearTraxTabs.Worm_Gears
                DefaultGTX.tabGearTraxSelectedIndex = 5
            Case 6
                ' The spline screen makes the internal spline the active component, although edits
                ' above are driven through the external spline.
                Default1.objActiveComponent = DefaultGTX.objSplineINT
                Default1.objAssemblyGearTeq = DefaultGTX.objSplineAssy
                colActive = Module1.colControlsSplines
                Module1.objFormControls.GearTraxTabs = FormControls.enmGearTraxTabs.Splines
                DefaultGTX.tabGearTraxSelectedIndex = 6
            Case 7
                Default1.objActiveComponent = DefaultGTX.objCycloidalSet
                Default1.objAssemblyGearTeq = DefaultGTX.objCycloidalAssy
                ' Only the cycloidal and elliptical screens set objActivePosition. The other
                ' screens leave whatever value was set before.
                Default1.objActivePosition = DefaultGTX.objAPCycloidal
                colActive = Module1.colControlsCycloidal
                Module1.objFormControls.GearTraxTabs = FormControls.enmGearTraxTabs.Cycloidal
                DefaultGTX.tabGearTraxSelectedIndex = 7
            Case 8
                Default1.objActiveComponent = DefaultGTX.objEllipticalGear
                Default1.objAssemblyGearTeq = DefaultGTX.objEllipticalAssy
                Default1.objActivePosition = DefaultGTX.objAPElliptical1
                colActive = Module1.colControlsElliptical
                Module1.objFormControls.GearTraxTabs = FormControls.enmGearTraxTabs.Elliptical
                DefaultGTX.tabGearTraxSelectedIndex = 8
                ' The elliptical gear is recalculated every time its screen is selected; no other
                ' case recalculates.
                DefaultGTX.objEllipticalGear.Recalculate()
        End Select

    End Sub


End Class
