Partial Module CreateControls
    ''' <summary>
    ''' Builds the main spur screen in colControlsSpur. It runs the sub-panel builders first, then
    ''' empties the collection and lays out four groups in order: the specification column with
    ''' labels at X 30 and values at X 200, the pinion and gear columns starting at X 420, and the
    ''' vertical tabs at the form's right edge. Last, it records each control's LeftOrigin. It uses
    ''' the shared columnY and leaves it at the Y of the Visible row.
    ''' </summary>
    Sub CreateControlsSpur()
        ' These sub-panels are built before colControlsSpur is cleared below. Anything they
        ' might add to that collection would be removed by the Clear.
        Call CreateControlsSpurCAD()
        ' This runs after CreateControlsSpurCAD, which clears and refills the tabs of the shared
        ' mySpurTabCAD. The annotate panel then adds that same configured instance to its own
        ' collection without setting it up again.
        Call CreateControlsSpurAnnotate()
        ' The planet panel places module-level controls such as nudSun, radSun and
        ' txtPlanetPositions rather than new ones. Their settings, including the Auto Adjust
        ' cross-links, stay on those fields after this call.
        Call CreateControlsSpurPlanet()
        Call CreateControlsSpurHub()
        Call CreateControlsSpurBalance()
        Call CreateControlsSpurInspect()
        Call CreateControlsSpurSizingLoading()
        Call CreateControlsSpurSizingFactors()
        Call CreateControlsSpurSizingBending()
        Call CreateControlsSpurSizingPitting()
        Call CreateControlsSpurOptions()
        Call CreateControlsSpurAGMA()
        Call CreateControlsSpurDIN867()
        Call CreateControlsSpurISO1328()
        Call CreateControlsSpurPA()
        Call CreateControlsSpurHunting()
        Call CreateControlsSpurCenterDist()
        Call CreateControlsSpurOperating()
        Call CreateControlsSpurTopping()
        Call CreateControlsSpurTIF()
        Call CreateControlsSpurContactRatio()
        Call CreateControlsSpurProfileMod()
        Call CreateControlsSpurTipRadius()
        Call CreateControlsSpurBacklash()
        Call CreateControlsSpurToothThickness()
        Call CreateControlsSpurSpaceWidth()
        Call CreateControlsSpurCrowning()

        ' Clearing stops a rebuild of the screen from doubling every entry in colControlsSpur.
        If colControlsSpur IsNot Nothing Then colControlsSpur.Clear()

        ' specParameterWidth is the width of every side button below, and specValueWidth is
        ' the X of the value column. Labels sit at specValueWidth - labelOffset = 200 - 170 =
        ' 30.
        Dim specParameterWidth As Short = 10
        ' Besides being the X of every value box, specValueWidth is the right edge of the 10-px
        ' side buttons placed at specValueWidth - Width. Those buttons run from 190 to 200,
        ' directly left of the boxes.
        Dim specValueWidth As Short = 200
        ' columnY is not declared here and keeps its value between calls. It is reset to 45,
        ' advanced by columnSpacingY per row, and given an extra 5 between groups of fields.
        columnY = 45
        Dim labelOffset As Short = 170

        ' This is a heading on a row of its own. Unlike the row labels further down, it gets no
        ' trailing colon.
        Dim spurGearStandardLabel As New LabelKC
        colControlsSpur.Add(spurGearStandardLabel)
        With spurGearStandardLabel
            .Text = objOptions.Language.Gear_Standard.ToString
            .PropertyName = "Gear_Standard"
            .Top = columnY
            ' Only Left and Top are set, so the label's size is left to LabelKC. Specification
            ' labels sit at the same X, 30, as the dropdown beneath this one.
            .Left = CShort(specValueWidth - labelOffset)
        End With

        ' The standard label takes a row of its own and its dropdown starts on the next row.
        ' In the fields that follow, the label and its box share a row.
        columnY += columnSpacingY

        Dim spurGearStandardDropDown As New ComboBoxKC
        colControlsSpur.Add(spurGearStandardDropDown)
        With spurGearStandardDropDown
            ' The dropdown starts at the label column rather than the value column, so it can span
            ' the full width under the Gear Standard heading.
            .Left = CShort(specValueWidth - labelOffset)
            .Top = columnY
            ' Starts at the label column (200 - 170 = 30) and is defaultWidth + 162 wide. It
            ' ends at defaultWidth + 192, 8 px short of the value boxes' right edge at 200 +
            ' defaultWidth.
            .Width = CShort(defaultWidth + labelOffset - 8)
            .Height = defaultHeight
            .Items.Clear()
            ' The entries are added in the order [Enum].GetValues returns, which follows the
            ' members' underlying values. Renumbering Spur.Standards therefore reorders the list.
            For Each item In [Enum].GetValues(GetType(Spur.Standards))
                .Items.Add(item)
            Next
            ' The dropdown is tied to all four spur objects with Both, not to the pinion or
            ' gear alone.
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Gear_Standard"
            .FontStyle = FontStyle.Regular
        End With

        ' The side button sets no PropertyName. UniqueName "SpurGearStandard" is the only
        ' identifier given to it here.
        Dim btnSpurClass As New SideButtonKC
        colControlsSpur.Add(btnSpurClass)
        With btnSpurClass
            .Width = specParameterWidth
            ' Placed flush against the dropdown's right edge. At width 10 it runs from
            ' defaultWidth + 192 to defaultWidth + 202, 2 px past the value boxes' right edge.
            .Left = CShort(spurGearStandardDropDown.Left + spurGearStandardDropDown.Width)
            ' It shares the dropdown's row and height, so the two read as a single combined
            ' control.
            .Top = columnY
            .Height = defaultHeight
            ' Only the gear object is attached here, with Gear. The dropdown beside it is
            ' attached to all four spur objects with Both.
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurGearStandard"
            .ArrowInCenter = True
            .MouseOverText = "Tolerances and Class."
        End With

        'Mode
        'label
        columnY += columnSpacingY + 5
        ' The +5 added just before this separates the Mode group from the Gear Standard rows, a
        ' gap used between every group in this column.
        Dim labelMode As New LabelKC
        colControlsSpur.Add(labelMode)
        With labelMode
            .Text = objOptions.Language.Spur_Gear_Mode.ToString
            .PropertyName = "Spur_Gear_Mode"
            .Top = columnY
            .Left = CShort(specValueWidth - labelOffset)
        End With
        'dropdown
        colControlsSpur.Add(cboSpurGearMode)
        ' cboSpurGearMode is a module-level field, so the same instance is reconfigured on every
        ' call instead of a new one being built.
        With cboSpurGearMode
            ' Starts half a default width left of the value column and is 1.5 default widths
            ' wide. Its right edge is 200 - defaultWidth/2 + 1.5*defaultWidth = 200 +
            ' defaultWidth, the same as the text boxes. defaultWidth / 2 is a Double and
            ' CShort rounds to even, so for defaultWidth 75 the Left is 162.5, which becomes
            ' 162.
            .Left = CShort(specValueWidth - defaultWidth / 2)
            .Top = columnY
            .Width = CShort(defaultWidth * 1.5)
            .Height = defaultHeight
            ' Clearing matters here because cboSpurGearMode persists between calls. Without it, a
            ' rebuild would append each SpurGearMode value again after the ones already in the
            ' list.
            .Items.Clear()
            For Each item In [Enum].GetValues(GetType(SpurGearMode))
                .Items.Add(item)
            Next
            ' Picks the default by position: the second SpurGearMode value. SpurGearMode needs
            ' at least two members or Items(1) throws ArgumentOutOfRangeException, and
            ' reordering the enum changes which mode is the default.
            .Text = .Items(1).ToString
            ' Tied only to objAssemblyGearTeq, and no ForPinionGearBoth is set, unlike the
            ' gear fields around it.
            .Components.Add(objAssemblyGearTeq)
            ' The mode is stored on objAssemblyGearTeq under "Spur_Gear_Mode", not on any of the
            ' spur gear objects.
            .PropertyName = "Spur_Gear_Mode"
            .FontStyle = FontStyle.Regular
        End With

        ' With columnSpacingY 20, the standard label sits at 45, its dropdown at 65 and Mode at
        ' 90. This step puts the Diametral Pitch row at 115.
        columnY += columnSpacingY + 5

        Dim diametralPitchLabel As New LabelKC
        colControlsSpur.Add(diametralPitchLabel)
        With diametralPitchLabel
            .Text = objOptions.Language.Diametral_Pitch.ToString & ":"
            .PropertyName = "Diametral_Pitch"
            .Left = CShort(specValueWidth - labelOffset)
            ' The +3 moves the label text down to line up with the text in the box on the same
            ' row. Every row label below repeats it.
            .Top = columnY + 3
            ' Only this label gets an explicit Height and Width.
            .Height = 20
            .Width = 100
        End With

        ' IsReadOnly is not set on this box, so it keeps TextBoxKC's default, while most boxes
        ' below set it explicitly.
        Dim diametralPitchTextBox As New TextBoxKC
        colControlsSpur.Add(diametralPitchTextBox)
        With diametralPitchTextBox
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            ' One box is bound to all four spur objects, so this field has no separate pinion and
            ' gear copies, unlike the rows in the pinion and gear columns.
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            ' The label's PropertyName matches the Language member that supplies its text,
            ' while the box uses "Pitch_Diametral". Modular, Normal_Module and
            ' Fellows_Stub_Denominator below follow the same split, so neither string can be
            ' copied from the other.
            .PropertyName = "Pitch_Diametral"
        End With

        ' Rows within a group advance by columnSpacingY alone. The extra 5 is added only where a
        ' new group begins.
        columnY += columnSpacingY

        Dim diametralPitchNormalLabel As New LabelKC
        colControlsSpur.Add(diametralPitchNormalLabel)
        With diametralPitchNormalLabel
            .Text = objOptions.Language.Diametral_Pitch_Normal.ToString & ":"
            .PropertyName = "Diametral_Pitch_Normal"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With

        Dim diametralPitchNormalTextBox As New TextBoxKC
        colControlsSpur.Add(diametralPitchNormalTextBox)
        With diametralPitchNormalTextBox
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            ' This follows the same label/box naming split: the label uses Diametral_Pitch_Normal
            ' and the box uses Pitch_Diametral_Normal.
            .PropertyName = "Pitch_Diametral_Normal"
            ' The only specification field here with a TabIndex set.
            .TabIndex = 1
        End With

        columnY += columnSpacingY
        ' No +5 is added before the module rows, so they stay in one group with the diametral
        ' pitch rows.
        Dim moduleLabel As New LabelKC
        colControlsSpur.Add(moduleLabel)
        With moduleLabel
            .Text = objOptions.Language.Module_.ToString & ":"
            .PropertyName = "Module_"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        Dim moduleTextBox As New TextBoxKC
        colControlsSpur.Add(moduleTextBox)
        With moduleTextBox
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Modular"
        End With

        columnY += columnSpacingY
        Dim normalModuleLabel As New LabelKC
        colControlsSpur.Add(normalModuleLabel)
        With normalModuleLabel
            .Text = objOptions.Language.Module_Normal.ToString & ":"
            .PropertyName = "Module_Normal"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        Dim normalModuleTextBox As New TextBoxKC
        colControlsSpur.Add(normalModuleTextBox)
        With normalModuleTextBox
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Normal_Module"
        End With

        columnY += columnSpacingY
        ' The stub row continues the pitch group at the plain row pitch.
        Dim stubLabel As New LabelKC
        colControlsSpur.Add(stubLabel)
        With stubLabel
            .Text = objOptions.Language.Fellows_Stub.ToString & ":"
            .PropertyName = "Fellows_Stub"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        Dim stubTextBox As New TextBoxKC
        colControlsSpur.Add(stubTextBox)
        With stubTextBox
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Fellows_Stub_Denominator"
        End With

        columnY += columnSpacingY
        ' Circular pitch is the last row of the pitch group. The next row adds the group gap of 5.
        Dim circularPitchLabel As New LabelKC
        colControlsSpur.Add(circularPitchLabel)
        With circularPitchLabel
            .Text = objOptions.Language.Circular_Pitch.ToString & ":"
            .PropertyName = "Circular_Pitch"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        Dim circularPitchTextBox As New TextBoxKC
        colControlsSpur.Add(circularPitchTextBox)
        With circularPitchTextBox
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Circular_Pitch"
        End With

        ' With columnSpacingY 20, the circular pitch row at 215 plus 20 and 5 puts the pressure
        ' angle row at 240.
        columnY += columnSpacingY
        columnY += 5
        Dim pressureAngleLabel As New LabelKC
        colControlsSpur.Add(pressureAngleLabel)
        With pressureAngleLabel
            .Text = objOptions.Language.Pressure_Angle.ToString & ":"
            .PropertyName = "Pressure_Angle"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        ' txtSpurPressureAngle is a module-level field, not a local, so this instance outlives
        ' the method.
        colControlsSpur.Add(txtSpurPressureAngle)
        With txtSpurPressureAngle
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Pressure_Angle"
        End With

        ' Like the class button, this side button is bound only to objSpurGear2 with Gear,
        ' although the box beside it is bound to all four spur objects.
        Dim btnPAgear As New SideButtonKC
        colControlsSpur.Add(btnPAgear)
        With btnPAgear
            ' Width must be set before Left, because the Left line subtracts .Width. Reversing the
            ' two lines would place the button using whatever Width it had before.
            .Width = specParameterWidth
            ' Sits directly left of the value box, from 190 to 200. This is the opposite side
            ' from the class button beside the standard dropdown.
            .Left = CShort(specValueWidth - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurPressureAngle"
            .ArrowInCenter = True
            .MouseOverText = "Working PA"
        End With

        ' Pressure Angle Normal stays in the angle group, so only columnSpacingY is added.
        columnY += columnSpacingY
        Dim pressureAngleNormalLabel As New LabelKC
        colControlsSpur.Add(pressureAngleNormalLabel)
        With pressureAngleNormalLabel
            .Text = objOptions.Language.Pressure_Angle_Normal.ToString & ":"
            .PropertyName = "Pressure_Angle_Normal"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        colControlsSpur.Add(txtSpurPressureAngleNormal)
        ' txtSpurPressureAngleNormal is also a module-level field, reconfigured on each call like
        ' txtSpurPressureAngle.
        With txtSpurPressureAngleNormal
            ' Read-only, unlike the pressure angle box above it.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Pressure_Angle_Normal"
        End With

        columnY += columnSpacingY
        ' Helix angle is the last row of the angle group, and the coefficient group that follows
        ' starts 5 lower.
        Dim HelixAngleLabel As New LabelKC
        colControlsSpur.Add(HelixAngleLabel)
        With HelixAngleLabel
            .Text = objOptions.Language.Helix_Angle.ToString & ":"
            .PropertyName = "Helix_Angle"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        Dim helixAngleTextBox As New TextBoxKC
        colControlsSpur.Add(helixAngleTextBox)
        With helixAngleTextBox
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Helix_Angle"
        End With

        ' The coefficient group begins here. Its three boxes are the ones marked OnlyOnce.
        columnY += columnSpacingY
        columnY += 5
        Dim coefficientAddendumLabel As New LabelKC
        colControlsSpur.Add(coefficientAddendumLabel)
        With coefficientAddendumLabel
            .Text = objOptions.Language.Coefficient_Addendum & ":"
            .PropertyName = "Coefficient_Addendum"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        Dim coefficientAddendumTextBox As New TextBoxKC
        colControlsSpur.Add(coefficientAddendumTextBox)
        With coefficientAddendumTextBox
            .IsReadOnly = False
            ' The three coefficient boxes are the only controls here with OnlyOnce set.
            .OnlyOnce = True
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Coefficient_Addendum"
        End With

        columnY += columnSpacingY
        Dim coefficientClearanceLabel As New LabelKC
        colControlsSpur.Add(coefficientClearanceLabel)
        With coefficientClearanceLabel
            .Text = objOptions.Language.Coefficient_Clearance.ToString & ":"
            .PropertyName = "Coefficient_Clearance"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        ' The clearance box repeats the addendum box's setup, including OnlyOnce, with only the
        ' property name changed.
        Dim coefficientClearanceTextBox As New TextBoxKC
        colControlsSpur.Add(coefficientClearanceTextBox)
        With coefficientClearanceTextBox
            .IsReadOnly = False
            .OnlyOnce = True
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Coefficient_Clearance"
        End With

        columnY += columnSpacingY
        Dim coefficientFilletLabel As New LabelKC
        colControlsSpur.Add(coefficientFilletLabel)
        With coefficientFilletLabel
            .Text = objOptions.Language.Coefficient_Fillet.ToString & ":"
            .PropertyName = "Coefficient_Fillet"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        Dim coefficientFilletTextBox As New TextBoxKC
        colControlsSpur.Add(coefficientFilletTextBox)
        With coefficientFilletTextBox
            .IsReadOnly = False
            .OnlyOnce = True
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Coefficient_Fillet"
        End With

        ' Units forms a group of one, set off by 5 above and below.
        columnY += columnSpacingY
        columnY += 5
        Dim unitsLabel As New LabelKC
        colControlsSpur.Add(unitsLabel)
        With unitsLabel
            .Text = objOptions.Language.Units.ToString & ":"
            .PropertyName = "Units"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        Dim unitsDropDown As New ComboBoxKC
        colControlsSpur.Add(unitsDropDown)
        ' Unlike cboSpurGearMode, no entry is chosen here, so the dropdown's Text is not set by
        ' this code.
        With unitsDropDown
            .Left = specValueWidth
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            ' The units entries come from ciUnits in the order of its underlying values.
            For Each item In [Enum].GetValues(GetType(ciUnits))
                .Items.Add(item)
            Next
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .Components.Add(objSpurGear3)
            .Components.Add(objSpurGear4)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Units"
            .FontStyle = FontStyle.Regular
        End With

        ' The pair group begins here: gear ratio and center distance, both bound to
        ' objAPSpurGear2.
        columnY += columnSpacingY
        columnY += 5
        Dim gearRatioLabel As New LabelKC
        colControlsSpur.Add(gearRatioLabel)
        With gearRatioLabel
            .Text = objOptions.Language.Gear_Ratio.ToString & ":"
            .PropertyName = "Gear_Ratio"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        Dim gearRatioTextBox As New TextBoxKC
        colControlsSpur.Add(gearRatioTextBox)
        With gearRatioTextBox
            ' The ratio box is read-only, while the center distance box in the next row stays
            ' editable.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            ' Gear ratio and center distance are tied to objAPSpurGear2 with Neither. They are
            ' values of the pair, not of the pinion or the gear.
            .Components.Add(objAPSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Neither
            .PropertyName = "Gear_Ratio"
        End With

        ' This button sets no ForPinionGearBoth, so it keeps SideButtonKC's default, unlike
        ' btnCenterDistance below, which sets Neither.
        Dim btnHuntingMesh As New SideButtonKC
        colControlsSpur.Add(btnHuntingMesh)
        With btnHuntingMesh
            .Width = specParameterWidth
            ' It sits in the 190 to 200 gap left of the ratio box, the same side as btnPAgear.
            .Left = CShort(specValueWidth - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .UniqueName = "SpurGearRatio"
            .ArrowInCenter = True
            .MouseOverText = "Hunting Mesh"
        End With

        ' With columnSpacingY 20, this last specification row is at 415 (gear ratio at 395, units
        ' at 370).
        columnY += columnSpacingY
        Dim centerDistanceLabel As New LabelKC
        colControlsSpur.Add(centerDistanceLabel)
        With centerDistanceLabel
            .Text = objOptions.Language.Center_Distance.ToString & ":"
            .PropertyName = "Center_Distance"
            .Top = columnY + 3
            .Left = CShort(specValueWidth - labelOffset)
        End With
        Dim centerDistanceTextBox As New TextBoxKC
        colControlsSpur.Add(centerDistanceTextBox)
        With centerDistanceTextBox
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = specValueWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Neither
            ' The label is named Center_Distance, but the box edits Center_Distance_Actual.
            .PropertyName = "Center_Distance_Actual"
        End With

        ' This button shares the row and the 190 X of the center distance box and is bound to the
        ' same objAPSpurGear2.
        Dim btnCenterDistance As New SideButtonKC
        colControlsSpur.Add(btnCenterDistance)
        With btnCenterDistance
            .Width = specParameterWidth
            .Left = CShort(specValueWidth - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Neither
            .UniqueName = "SpurCenterDistanceActual"
            .ArrowInCenter = True
            .MouseOverText = "Center Distance"
        End With


        'Pinion section
        Dim pinionX As Short = 420
        ' The gear column sits columnSpacingX to the right of the pinion column at 420.
        Dim gearX As Short = pinionX + columnSpacingX
        ' Reset to the same starting Y as the specification column, so the pinion/gear headers
        ' line up with the top of that column.
        columnY = 45
        ' From here on labelOffset is 120, so row labels sit at pinionX - 120 = 300. Any
        ' control that still needs the old value of 170 has to be placed before this line.
        labelOffset = 120

        ' lblSpurGear1 is a module-level label, so its text, font size and Column are reapplied on
        ' every call.
        colControlsSpur.Add(lblSpurGear1)
        With lblSpurGear1
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' Left is the column's midpoint and the text is centered on it.
            .Left = CShort(pinionX + defaultWidth / 2)
            .Text_Alignment = TextAlignment.Center
            .Top = columnY
            .FontSize = 14
            ' Column 1 marks the pinion column, 2 the gear column, and 0 the side buttons in
            ' the gap between the labels and the pinion column.
            .Column = 1
        End With
        ' lblSpurGear2 is the matching module-level header for the gear column. It is centered at
        ' gearX + defaultWidth / 2.
        colControlsSpur.Add(lblSpurGear2)
        With lblSpurGear2
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .Left = CShort(gearX + defaultWidth / 2)
            .Text_Alignment = TextAlignment.Center
            .Top = columnY
            .FontSize = 14
            .Column = 2
        End With

        ' The header row is followed by the group gap, so with columnSpacingY 20 the tooth row is
        ' at 70.
        columnY += (columnSpacingY + 5)
        ' From here each row pairs a pinion box bound to objSpurGear1 with Pinion and a gear box
        ' bound to objSpurGear2 with Gear. Both boxes use the same PropertyName.
        Dim numberOfTeethT As New NumericUpDownBoxKC
        colControlsSpur.Add(numberOfTeethT)
        With numberOfTeethT
            .IsReadOnly = False
            ' Pinion and gear tooth counts both start at 20.
            .intValue = 20
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Number_of_teeth"
            ' Most pinion-column boxes use TabIndex 3 and most gear-column boxes use 4. The gear
            ' tooth count below also uses 3, and several read-only rows set none.
            .TabIndex = 3
            .Column = 1
        End With

        Dim numberTeethLabel As New LabelKC
        colControlsSpur.Add(numberTeethLabel)
        With numberTeethLabel
            .Text = objOptions.Language.Number_of_Teeth.ToString & ":"
            .PropertyName = "Number_of_Teeth"
            ' 420 - 120 = 300. Short minus Short stays Short in VB, so no CShort is needed here,
            ' unlike the specification column.
            .Left = pinionX - labelOffset
            .Top = columnY + 3
        End With

        ' The gear tooth box mirrors the pinion's, with column 2, objSpurGear2 and Gear. Its
        ' TabIndex is still 3.
        Dim numberOfTeethG As New NumericUpDownBoxKC
        colControlsSpur.Add(numberOfTeethG)
        With numberOfTeethG
            .IsReadOnly = False
            .intValue = 20
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Number_of_teeth"
            .TabIndex = 3
            .Column = 2
        End With

        ' The helix-hand group starts after a 5 gap, giving Y 95 when columnSpacingY is 20.
        columnY += columnSpacingY
        columnY += 5
        Dim handLabel As New LabelKC
        colControlsSpur.Add(handLabel)
        With handLabel
            .Text = objOptions.Language.Hand_of_Helix.ToString & ":"
            .PropertyName = "Hand_of_Helix"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        ' These helix dropdowns set no TabIndex and no default entry.
        Dim helixDirectionPinionDropDown As New ComboBoxKC
        colControlsSpur.Add(helixDirectionPinionDropDown)
        With helixDirectionPinionDropDown
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            ' Both dropdowns fill from HelixDirection in the same order, so pinion and gear list
            ' identical choices.
            For Each item In [Enum].GetValues(GetType(HelixDirection))
                .Items.Add(item)
            Next
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Helix_Direction"
            .FontStyle = FontStyle.Regular
            .Column = 1
        End With

        Dim helixDirectionGearDropDown As New ComboBoxKC
        colControlsSpur.Add(helixDirectionGearDropDown)
        With helixDirectionGearDropDown
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            For Each item In [Enum].GetValues(GetType(HelixDirection))
                .Items.Add(item)
            Next
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Helix_Direction"
            .FontStyle = FontStyle.Regular
            .Column = 2
        End With

        ' The diameter group starts here, at Y 120 when columnSpacingY is 20.
        columnY += columnSpacingY
        columnY += 5
        Dim tbPitchDiamP As New TextBoxKC
        colControlsSpur.Add(tbPitchDiamP)
        With tbPitchDiamP
            .IsReadOnly = False
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' The box property is Diameter_Pitch, while its label is named Pitch_Diameter.
            .PropertyName = "Diameter_Pitch"
            .TabIndex = 3
            .Column = 1
        End With

        Dim pitchDiameterLabel As New LabelKC
        colControlsSpur.Add(pitchDiameterLabel)
        With pitchDiameterLabel
            .Text = objOptions.Language.Pitch_Diameter.ToString & ":"
            .PropertyName = "Pitch_Diameter"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        Dim tbPitchDiamG As New TextBoxKC
        colControlsSpur.Add(tbPitchDiamG)
        With tbPitchDiamG
            .IsReadOnly = False
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Diameter_Pitch"
            .TabIndex = 4
            .Column = 2
        End With

        Dim btnOperatingDiameter As New SideButtonKC
        colControlsSpur.Add(btnOperatingDiameter)
        With btnOperatingDiameter
            .Width = specParameterWidth
            ' Side buttons in this block take the 10 px just left of the pinion column, from
            ' pinionX - 10 to pinionX. This one is tied to objSpurGear1 with Pinion. Those
            ' below are tied to objSpurGear2 with Gear even though they sit beside the pinion
            ' box.
            .Left = CShort(pinionX - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Side-button UniqueNames follow the row's property, such as SpurDiameterPitch. The
            ' MouseOverText names a different topic, here Operating Diameter.
            .UniqueName = "SpurDiameterPitch"
            .ArrowInCenter = True
            .MouseOverText = "Operating Diameter"
            .Column = 0
        End With

        ' txtSpurMajorDiameterp and the other txtSpur... boxes are module-level fields, unlike the
        ' locally declared boxes.
        columnY += columnSpacingY
        colControlsSpur.Add(txtSpurMajorDiameterp)
        With txtSpurMajorDiameterp
            ' The major diameter boxes are read-only. Pitch diameter, the addendum
            ' modification fields, backlash, face width and rack depth stay editable.
            .IsReadOnly = True
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Diameter_Major"
            .TabIndex = 3
            .Column = 1
        End With

        Dim TipDiameterLabel As New LabelKC
        colControlsSpur.Add(TipDiameterLabel)
        With TipDiameterLabel
            .Text = objOptions.Language.Major_Diameter.ToString & ":"
            .PropertyName = "Major_Diameter"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        colControlsSpur.Add(txtSpurMajorDiameterg)
        With txtSpurMajorDiameterg
            .IsReadOnly = True
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Diameter_Major"
            .TabIndex = 4
            .Column = 2
        End With

        ' This button sits beside the major diameter row, but its UniqueName is SpurDiameterMajor
        ' and its MouseOverText reads Topping Adjustment.
        Dim btnTipDiameter As New SideButtonKC
        colControlsSpur.Add(btnTipDiameter)
        With btnTipDiameter
            .Width = specParameterWidth
            .Left = CShort(pinionX - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurDiameterMajor"
            .ArrowInCenter = True
            .MouseOverText = "Topping Adjustment"
            .Column = 0
        End With

        ' The minor diameter boxes set no TabIndex.
        columnY += columnSpacingY
        colControlsSpur.Add(txtSpurMinorDiameterp)
        With txtSpurMinorDiameterp
            .IsReadOnly = True
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Diameter_Minor"
            .Column = 1
        End With

        Dim RootDiameterLabel As New LabelKC
        colControlsSpur.Add(RootDiameterLabel)
        With RootDiameterLabel
            .Text = objOptions.Language.Minor_Diameter.ToString & ":"
            .PropertyName = "Minor_Diameter"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        colControlsSpur.Add(txtSpurMinorDiameterg)
        With txtSpurMinorDiameterg
            .IsReadOnly = True
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Diameter_Minor"
            .Column = 2
        End With

        ' This follows the same pattern: UniqueName SpurDiameterMinor for the row and True
        ' Involute Form as the MouseOverText.
        Dim btnTrueInvoluteForm As New SideButtonKC
        colControlsSpur.Add(btnTrueInvoluteForm)
        With btnTrueInvoluteForm
            .Width = specParameterWidth
            .Left = CShort(pinionX - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurDiameterMinor"
            .ArrowInCenter = True
            .MouseOverText = "True Involute Form"
            .Column = 0
        End With

        columnY += columnSpacingY
        Dim tbBaseDiamP As New TextBoxKC
        colControlsSpur.Add(tbBaseDiamP)
        With tbBaseDiamP
            ' The base diameter boxes are read-only but, unlike minor diameter, do carry TabIndex
            ' 3 and 4.
            .IsReadOnly = True
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Diameter_Base"
            .TabIndex = 3
            .Column = 1
        End With

        Dim baseDiameterLabel As New LabelKC
        colControlsSpur.Add(baseDiameterLabel)
        With baseDiameterLabel
            .Text = objOptions.Language.Base_Diameter.ToString & ":"
            .PropertyName = "Base_Diameter"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        Dim tbBaseDiamG As New TextBoxKC
        colControlsSpur.Add(tbBaseDiamG)
        With tbBaseDiamG
            .IsReadOnly = True
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Diameter_Base"
            .TabIndex = 4
            .Column = 2
        End With

        ' The addendum group starts 5 lower, at 205 when columnSpacingY is 20.
        columnY += columnSpacingY
        columnY += 5

        ' The addendum boxes are read-only and set no TabIndex.
        colControlsSpur.Add(txtSpurAddendump)
        With txtSpurAddendump
            .IsReadOnly = True
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Addendum"
            .Column = 1
        End With

        Dim addendumLabel As New LabelKC
        colControlsSpur.Add(addendumLabel)
        With addendumLabel
            .Text = objOptions.Language.Addendum.ToString & ":"
            .PropertyName = "Addendum"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        colControlsSpur.Add(txtSpurAddendumg)
        With txtSpurAddendumg
            .IsReadOnly = True
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Addendum"
            .Column = 2
        End With

        columnY += columnSpacingY
        ' The dedendum row mirrors the addendum row: it uses module-level fields, is read-only and
        ' sets no TabIndex.
        colControlsSpur.Add(txtSpurDedendump)
        With txtSpurDedendump
            .IsReadOnly = True
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Dedendum"
            .Column = 1
        End With

        Dim dedendumLabel As New LabelKC
        colControlsSpur.Add(dedendumLabel)
        With dedendumLabel
            .Text = objOptions.Language.Dedendum.ToString & ":"
            .PropertyName = "Dedendum"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        colControlsSpur.Add(txtSpurDedendumg)
        With txtSpurDedendumg
            .IsReadOnly = True
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Dedendum"
            .Column = 2
        End With

        ' The coefficient box is editable and sits in the same group as the read-only addendum and
        ' dedendum rows.
        columnY += columnSpacingY
        Dim addendumModCoef As New TextBoxKC
        colControlsSpur.Add(addendumModCoef)
        With addendumModCoef
            .IsReadOnly = False
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' The pinion and gear boxes here use Addendum_Modification_Coefficient, while the next
            ' row uses Addendum_Modification.
            .PropertyName = "Addendum_Modification_Coefficient"
            .TabIndex = 3
            .Column = 1
        End With

        Dim addendumModCoefLabel As New LabelKC
        colControlsSpur.Add(addendumModCoefLabel)
        With addendumModCoefLabel
            .Text = objOptions.Language.Add_Mod_Coef.ToString & ":"
            .PropertyName = "Add_Mod_Coef"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        Dim addendumModCoefG As New TextBoxKC
        colControlsSpur.Add(addendumModCoefG)
        With addendumModCoefG
            .IsReadOnly = False
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Addendum_Modification_Coefficient"
            .TabIndex = 4
            .Column = 2
        End With

        ' This row has a side button. The coefficient row above it does not.
        columnY += columnSpacingY
        Dim addendumModTextBoxP As New TextBoxKC
        colControlsSpur.Add(addendumModTextBoxP)
        With addendumModTextBoxP
            .IsReadOnly = False
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Addendum_Modification"
            .TabIndex = 3
            .Column = 1
        End With

        Dim addendumModLabel As New LabelKC
        colControlsSpur.Add(addendumModLabel)
        With addendumModLabel
            .Text = objOptions.Language.Addendum_Mod.ToString & ":"
            .PropertyName = "Addendum_Mod"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        Dim addendumModTextBoxG As New TextBoxKC
        colControlsSpur.Add(addendumModTextBoxG)
        With addendumModTextBoxG
            .IsReadOnly = False
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Addendum_Modification"
            .TabIndex = 4
            .Column = 2
        End With

        ' This button is bound to objSpurGear2 with Gear and placed beside the pinion box of the
        ' addendum modification row.
        Dim btnContactRatio As New SideButtonKC
        colControlsSpur.Add(btnContactRatio)
        With btnContactRatio
            .Width = specParameterWidth
            .Left = CShort(pinionX - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurAddendumModification"
            .ArrowInCenter = True
            .MouseOverText = "Contact Ratio"
            .Column = 0
        End With

        ' The depth group starts after a 5 gap, at 290 when columnSpacingY is 20.
        columnY += columnSpacingY
        columnY += 5
        Dim wholeDepthTextBoxP As New TextBoxKC
        colControlsSpur.Add(wholeDepthTextBoxP)
        With wholeDepthTextBoxP
            .IsReadOnly = True
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Whole_Depth"
            .TabIndex = 3
            .Column = 1
        End With

        Dim wholeDepthLabel As New LabelKC
        colControlsSpur.Add(wholeDepthLabel)
        With wholeDepthLabel
            .Text = objOptions.Language.Whole_Depth.ToString & ":"
            .PropertyName = "Whole_Depth"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        Dim wholeDepthTextBoxG As New TextBoxKC
        colControlsSpur.Add(wholeDepthTextBoxG)
        With wholeDepthTextBoxG
            .IsReadOnly = True
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Whole_Depth"
            .TabIndex = 4
            .Column = 2
        End With

        ' UniqueName SpurWholeDepth pairs with the MouseOverText Profile Modification on the whole
        ' depth row.
        Dim btnProfileModification As New SideButtonKC
        colControlsSpur.Add(btnProfileModification)
        With btnProfileModification
            .Width = specParameterWidth
            .Left = CShort(pinionX - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurWholeDepth"
            .ArrowInCenter = True
            .MouseOverText = "Profile Modification"
            .Column = 0
        End With

        ' The fillet radius boxes are read-only module-level fields with no TabIndex.
        columnY += columnSpacingY
        colControlsSpur.Add(txtSpurFilletRadiusp)
        With txtSpurFilletRadiusp
            .IsReadOnly = True
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Fillet_Radius"
            .Column = 1
        End With

        Dim RadiusLabel As New LabelKC
        colControlsSpur.Add(RadiusLabel)
        With RadiusLabel
            .Text = objOptions.Language.Fillet_Radius.ToString & ":"
            .PropertyName = "Fillet_Radius"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        colControlsSpur.Add(txtSpurFilletRadiusg)
        With txtSpurFilletRadiusg
            .IsReadOnly = True
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Fillet_Radius"
            .Column = 2
        End With

        ' This button sets Column 0 like most side buttons in this block.
        Dim btnToothTipRadius As New SideButtonKC
        colControlsSpur.Add(btnToothTipRadius)
        With btnToothTipRadius
            .Width = specParameterWidth
            .Left = CShort(pinionX - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurFilletRadius"
            .ArrowInCenter = True
            .MouseOverText = "Tooth Tip Radius"
            .Column = 0
        End With

        ' The backlash boxes are editable, with TabIndex 3 and 4.
        columnY += columnSpacingY
        Dim backlashTextBoxP As New TextBoxKC
        colControlsSpur.Add(backlashTextBoxP)
        With backlashTextBoxP
            .IsReadOnly = False
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Backlash"
            .TabIndex = 3
            .Column = 1
        End With

        Dim backlashLabel As New LabelKC
        colControlsSpur.Add(backlashLabel)
        With backlashLabel
            .Text = objOptions.Language.Backlash.ToString & ":"
            .PropertyName = "Backlash"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        Dim BacklashTextBoxG As New TextBoxKC
        colControlsSpur.Add(BacklashTextBoxG)
        With BacklashTextBoxG
            .IsReadOnly = False
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Backlash"
            .TabIndex = 4
            .Column = 2
        End With

        ' This button sets no Column, so it keeps SideButtonKC's default rather than the 0 used by
        ' most side buttons in this block.
        Dim btnAGMABacklash As New SideButtonKC
        colControlsSpur.Add(btnAGMABacklash)
        With btnAGMABacklash
            .Width = specParameterWidth
            .Left = CShort(pinionX - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurBacklash"
            .ArrowInCenter = True
            .MouseOverText = "AMGA Backlash"
        End With

        ' Here the label is added before the pinion box, unlike the rows above. Positions come
        ' from each control's own Left and Top.
        columnY += columnSpacingY
        Dim ThicknessLabel As New LabelKC
        colControlsSpur.Add(ThicknessLabel)
        With ThicknessLabel
            .Text = objOptions.Language.Tooth_Thickness.ToString & ":"
            .PropertyName = "Tooth_Thickness"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        ' The tooth thickness boxes are read-only but keep TabIndex 3 and 4.
        colControlsSpur.Add(txtSpurToothThicknessp)
        With txtSpurToothThicknessp
            .IsReadOnly = True
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Tooth_Thickness"
            .TabIndex = 3
            .Column = 1
        End With

        colControlsSpur.Add(txtSpurToothThicknessg)
        With txtSpurToothThicknessg
            .IsReadOnly = True
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tooth_Thickness"
            .TabIndex = 4
            .Column = 2
        End With

        ' This button is bound to objSpurGear2 with Gear, like the other side buttons in this
        ' block except btnOperatingDiameter.
        Dim btnToothThickness As New SideButtonKC
        colControlsSpur.Add(btnToothThickness)
        With btnToothThickness
            .Width = specParameterWidth
            .Left = CShort(pinionX - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurToothThickness"
            .ArrowInCenter = True
            .MouseOverText = "Tooth Thickness and Hob Protuberance"
            .Column = 0
        End With

        ' The space width row follows the tooth thickness row with the same layout and read-only
        ' boxes.
        columnY += columnSpacingY
        Dim spaceWidthLabel As New LabelKC
        colControlsSpur.Add(spaceWidthLabel)
        With spaceWidthLabel
            .Text = objOptions.Language.Space_Width.ToString & ":"
            .PropertyName = "Space_Width"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        Dim spaceWidthTextBoxP As New TextBoxKC
        colControlsSpur.Add(spaceWidthTextBoxP)
        With spaceWidthTextBoxP
            .IsReadOnly = True
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Space_Width"
            .TabIndex = 3
            .Column = 1
        End With

        Dim spaceWidthTextBoxG As New TextBoxKC
        colControlsSpur.Add(spaceWidthTextBoxG)
        With spaceWidthTextBoxG
            .IsReadOnly = True
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Space_Width"
            .TabIndex = 4
            .Column = 2
        End With

        ' Its UniqueName SpurSpaceWidth matches the MouseOverText Space Width.
        Dim btnSpaceWidth As New SideButtonKC
        colControlsSpur.Add(btnSpaceWidth)
        With btnSpaceWidth
            .Width = specParameterWidth
            .Left = CShort(pinionX - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurSpaceWidth"
            .ArrowInCenter = True
            .MouseOverText = "Space Width"
            .Column = 0
        End With

        ' The face width boxes are editable.
        columnY += columnSpacingY
        Dim FaceWidthTextBoxP As New TextBoxKC
        colControlsSpur.Add(FaceWidthTextBoxP)
        With FaceWidthTextBoxP
            .IsReadOnly = False
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Face_Width"
            .TabIndex = 3
            .Column = 1
        End With

        Dim faceWidthLabel As New LabelKC
        colControlsSpur.Add(faceWidthLabel)
        With faceWidthLabel
            .Text = objOptions.Language.Face_Width.ToString & ":"
            .PropertyName = "Face_Width"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        ' taceWidthTextBoxG is the gear-column face width box, bound to objSpurGear2.
        Dim taceWidthTextBoxG As New TextBoxKC
        colControlsSpur.Add(taceWidthTextBoxG)
        With taceWidthTextBoxG
            .IsReadOnly = False
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Face_Width"
            .TabIndex = 4
            .Column = 2
        End With

        ' Like btnAGMABacklash, this button sets no Column. Its MouseOverText reads Crowning.
        Dim btnFaceWidth As New SideButtonKC
        colControlsSpur.Add(btnFaceWidth)
        With btnFaceWidth
            .Width = specParameterWidth
            .Left = CShort(pinionX - .Width)
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .UniqueName = "SpurFaceWidth"
            .ArrowInCenter = True
            .MouseOverText = "Crowning"
        End With

        ' Rack depth is the last value row, at 410 when columnSpacingY is 20.
        columnY += columnSpacingY
        Dim rackDepthTextBoxP As New TextBoxKC
        colControlsSpur.Add(rackDepthTextBoxP)
        With rackDepthTextBoxP
            .IsReadOnly = False
            .Text = ""
            .Left = pinionX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' The box property is Pitch_Depth_of_Rack, while the label is named Rack_Depth.
            .PropertyName = "Pitch_Depth_of_Rack"
            .TabIndex = 3
            .Column = 1
        End With

        Dim rackDepthLabel As New LabelKC
        colControlsSpur.Add(rackDepthLabel)
        With rackDepthLabel
            .Text = objOptions.Language.Rack_Depth.ToString & ":"
            .PropertyName = "Rack_Depth"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        Dim rackDepthTextBoxG As New TextBoxKC
        colControlsSpur.Add(rackDepthTextBoxG)
        With rackDepthTextBoxG
            .IsReadOnly = False
            .Text = ""
            .Left = gearX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Pitch_Depth_of_Rack"
            .TabIndex = 4
            .Column = 2
        End With

        ' The Visible row is set off by the group gap, landing at 435 when columnSpacingY is 20.
        columnY += columnSpacingY + 5

        Dim visibleLabel As New LabelKC
        colControlsSpur.Add(visibleLabel)
        With visibleLabel
            .Text = objOptions.Language.Visible.ToString & ":"
            .PropertyName = "Visible"
            .Top = columnY + 3
            .Left = pinionX - labelOffset
        End With

        Dim visibleCheckBoxP As New CheckBoxKC
        colControlsSpur.Add(visibleCheckBoxP)
        With visibleCheckBoxP
            ' Centers the 12-px box under its column: the column midpoint (pinionX +
            ' defaultWidth / 2) minus half the box width (6). If Width changes from 12, the 6
            ' must change with it.
            .Left = CShort(pinionX + defaultWidth / 2 - 6)
            ' The check box is 12 tall, so it is offset 2 rather than the labels' 3.
            .Top = columnY + 2
            .Text = ""
            .Width = 12
            .Height = 12
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' The check box writes blnVisible on objSpurGear1 only. The gear's box below writes it
            ' on objSpurGear2.
            .PropertyName = "blnVisible"
            ' Both the pinion and the gear start visible.
            .Checked = True
        End With

        Dim visibleCheckBoxG As New CheckBoxKC
        colControlsSpur.Add(visibleCheckBoxG)
        With visibleCheckBoxG
            ' For example, with defaultWidth 75 and gearX 500, this is 500 + 37.5 - 6 = 531.5.
            ' CShort rounds half to even, giving 532.
            .Left = CShort(gearX + defaultWidth / 2 - 6)
            .Top = columnY + 2
            .Text = ""
            .Width = 12
            .Height = 12
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "blnVisible"
            ' The gear starts checked as well. Change the two Checked defaults together if they
            ' must match.
            .Checked = True
        End With

        'Main Form Tabs
        Dim btnWidth As Short = 14
        ' Tabs are 65 px tall and stack downward from Top 24. The seven tabs get tops of 24, 89,
        ' 154, 219, 284, 349 and 414.
        Dim btnHeight As Short = 65
        ' btnLeft is measured back from Form1.Width to each tab's left edge.
        Dim btnLeft As Short = 18
        Dim btnTop As Short = 24
        ' btnCADspur and the other tab buttons are module-level fields, reused on every call.
        colControlsSpur.Add(btnCADspur)
        With btnCADspur
            ' Left is read from Form1.Width when this runs. With btnLeft 18 and btnWidth 14,
            ' each tab ends 4 px inside the form's outer width.
            .Left = CShort(Form1.Width - btnLeft)
            .Top = btnTop
            .Width = btnWidth
            .Height = btnHeight
            .Text = objOptions.Language.CAD.ToString
            .PropertyName = "CAD"
            ' Tabs are tied to objFormControls rather than to a gear object. Each UniqueName
            ' is "Spur" followed by the tab's name.
            .Components.Add(objFormControls)
            ' This UniqueName, "SpurCAD", is also the one set on mySpurTabCAD in
            ' CreateControlsSpurCAD.
            .UniqueName = "SpurCAD"
            .FontStyle = FontStyle.Regular
            ' All seven tabs set VisibleEnabledOnRetractedOnly to False.
            .VisibleEnabledOnRetractedOnly = False
            ' Vertical text lets the caption fit a tab only 14 px wide.
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        ' Each tab starts exactly one height below the previous one, so the tabs touch with no
        ' gap.
        btnTop += btnHeight
        colControlsSpur.Add(btnHubSpur)
        With btnHubSpur
            .Left = CShort(Form1.Width - btnLeft)
            .Top = btnTop
            .Width = btnWidth
            .Height = btnHeight
            .Text = objOptions.Language.Hub.ToString
            .PropertyName = "Hub"
            .Components.Add(objFormControls)
            .UniqueName = "SpurHub"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        btnTop += btnHeight
        colControlsSpur.Add(btnBalanceSpur)
        With btnBalanceSpur
            .Left = CShort(Form1.Width - btnLeft)
            .Top = btnTop
            .Width = btnWidth
            .Height = btnHeight
            .Text = objOptions.Language.Balance.ToString
            .PropertyName = "Balance"
            .Components.Add(objFormControls)
            .UniqueName = "SpurBalance"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        btnTop += btnHeight
        colControlsSpur.Add(btnInspectSpur)
        With btnInspectSpur
            .Left = CShort(Form1.Width - btnLeft)
            .Top = btnTop
            .Width = btnWidth
            .Height = btnHeight
            .Text = objOptions.Language.Inspect.ToString
            .PropertyName = "Inspect"
            .Components.Add(objFormControls)
            .UniqueName = "SpurInspect"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        btnTop += btnHeight
        colControlsSpur.Add(btnSizingSpur)
        With btnSizingSpur
            .Left = CShort(Form1.Width - btnLeft)
            .Top = btnTop
            .Width = btnWidth
            .Height = btnHeight
            .Text = objOptions.Language.Sizing.ToString
            .PropertyName = "Sizing"
            .Components.Add(objFormControls)
            .UniqueName = "SpurSizing"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        btnTop += btnHeight
        colControlsSpur.Add(btnOptionsSpur)
        With btnOptionsSpur
            .Left = CShort(Form1.Width - btnLeft)
            .Top = btnTop
            .Width = btnWidth
            .Height = btnHeight
            .Text = objOptions.Language.Options.ToString
            .PropertyName = "Options"
            .Components.Add(objFormControls)
            .UniqueName = "SpurOptions"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        ' Planetary is the seventh and last tab. It runs from 414 to 479.
        btnTop += btnHeight
        colControlsSpur.Add(btnPlanetSpur)
        With btnPlanetSpur
            .Left = CShort(Form1.Width - btnLeft)
            .Top = btnTop
            .Width = btnWidth
            .Height = btnHeight
            ' The tab reads its caption from the Language member Planetary, and its UniqueName is
            ' SpurPlanet.
            .Text = objOptions.Language.Planetary.ToString
            .PropertyName = "Planetary"
            .Components.Add(objFormControls)
            .UniqueName = "SpurPlanet"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            ' This is the last tab added. The LeftOrigin loop that follows must still come after
            ' it.
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        'MUST be initialized AFTER ALL controls are created
        For Each ctrl In colControlsSpur
            ' Copies each control's current Left into LeftOrigin. A control that is added to
            ' colControlsSpur or moved after this loop keeps whatever LeftOrigin it had
            ' before, so new controls must be created above this point.
            ctrl.LeftOrigin = ctrl.Left
        Next

    End Sub
End Module
