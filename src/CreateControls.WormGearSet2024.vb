' Builds the worm gear set input panel and fills colControlsWormGears with its controls. The first
' column holds the standard, system, profile and enveloping pickers, then the units, pitch,
' module, pressure-angle and tooth-coefficient fields. A wheel/worm grid follows with size,
' addendum, backlash, thickness, lead and visibility fields. A strip of vertical buttons is placed
' on the form's right edge. Every control is given a position, a size, a PropertyName and a
' component (objWorm01 for data fields, objFormControls for buttons). Vertical placement runs
' through the shared cursor columnY, which each row advances by columnSpacingY and each group by 5
' more, and which is reset to 45 when the second column starts.
Partial Module CreateControls
    ''' <summary>
    ''' Rebuilds the whole panel on each call, in top-to-bottom, column-by-column order. Controls
    ''' made with New here are fresh on every call. Names such as txtWGSPressureAngle,
    ''' txtWGSCoefAdd, nudWGSNumberofTeeth and the four buttons are not constructed here, so each
    ''' call reconfigures and re-adds the same instances.
    ''' </summary>
    Public Sub CreateControlsWormGearSet2024()
        ' The six sub-panel builders run ahead of the clear below. Once that clear runs,
        ' colControlsWormGears holds only the controls this routine adds after it.
        Call CreateControlsWormGearSetCrowning()
        Call CreateControlsWormGearSetCAD()
        Call CreateControlsWormGearSetAnnotate()
        Call CreateControlsWormGearSetHub()
        Call CreateControlsWormGearSetInspect()
        Call CreateControlsWormGearSetOptions()

        ' Emptying the collection keeps a repeat call from stacking a second copy of every
        ' control. When the collection is Nothing, the clear is skipped.
        If colControlsWormGears IsNot Nothing Then
            colControlsWormGears.Clear()
        End If

        Dim defaultLeft As Short = 10

        ' First-column geometry: input boxes start at x=200, and labels sit columnLabelOffset to
        ' their left, at 200 - 170 = 30.
        Dim columnLeft As Short = 200
        ' columnY is a shared vertical cursor, not a local. Starting it at 45 fixes the first row,
        ' and every Top in this column is derived from it.
        columnY = 45
        Dim columnLabelOffset As Short = 170 'Column Distance from First Column

        ' The four picker groups put the label on its own row and the combo on the next. Label
        ' text comes from objOptions.Language with a colon appended, so it follows the selected
        ' language.
        Dim lblStandard As New LabelKC
        colControlsWormGears.Add(lblStandard)
        With lblStandard
            .Text = objOptions.Language.Gear_Standard.ToString & ":"
            .PropertyName = "Gear_Standard"
            ' This label takes columnY as is, without the +3 nudge used later, because nothing
            ' else shares its row.
            .Top = columnY
            .Left = columnLeft - columnLabelOffset
        End With
        ' Advancing one row here is what drops the combo beneath its label instead of beside it.
        columnY += columnSpacingY

        Dim cmbStandard As New ComboBoxKC
        colControlsWormGears.Add(cmbStandard)
        With cmbStandard
            .Left = columnLeft - columnLabelOffset
            .Top = columnY
            ' The combo starts at the label's x (30) and is widened by the same 170. Its right
            ' edge is therefore 30 + defaultWidth + 170 = 200 + defaultWidth, lining up with the
            ' right edge of the input boxes further down.
            .Width = defaultWidth + columnLabelOffset
            .Height = defaultHeight
            ' Clearing first leaves the list holding exactly the values of WormGearSet.Standards.
            ' [Enum].GetValues returns those values sorted by their underlying numbers, so adding
            ' an enum member adds an item here with no other change.
            .Items.Clear()
            For Each itmStandard In [Enum].GetValues(GetType(WormGearSet.Standards))
                .Items.Add(itmStandard)
            Next
            ' Components and PropertyName pair the combo with objWorm01 under the name
            ' "Gear_Standard". Every data field below repeats this pairing with its own name.
            .Components.Add(objWorm01)
            .PropertyName = "Gear_Standard"
            .FontStyle = FontStyle.Regular
        End With
        ' The extra 5 after columnSpacingY separates this group from the next. The same two-step
        ' advance closes each group in both columns.
        columnY += columnSpacingY
        columnY += 5

        Dim lblGearSystem As New LabelKC
        colControlsWormGears.Add(lblGearSystem)
        With lblGearSystem
            .Text = objOptions.Language.Gear_System.ToString & ":"
            .PropertyName = "Gear_System"
            .Top = columnY
            .Left = columnLeft - columnLabelOffset
        End With
        columnY += columnSpacingY

        ' The gear system picker repeats the label-above, enum-filled layout, drawing its items
        ' from WormGearSet.GearSystem.
        Dim cmbGearSystem As New ComboBoxKC
        colControlsWormGears.Add(cmbGearSystem)
        With cmbGearSystem
            .Left = columnLeft - columnLabelOffset
            .Top = columnY
            .Width = defaultWidth + columnLabelOffset
            .Height = defaultHeight
            .Items.Clear()
            For Each itmGearSystem In [Enum].GetValues(GetType(WormGearSet.GearSystem))
                .Items.Add(itmGearSystem)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Gear_System"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim lblProfile As New LabelKC
        colControlsWormGears.Add(lblProfile)
        With lblProfile
            .Text = objOptions.Language.DIN_3972_Profile.ToString & ":"
            .PropertyName = "DIN_3972_Profile"
            .Top = columnY
            .Left = columnLeft - columnLabelOffset
        End With
        columnY += columnSpacingY

        ' The profile picker fills from WormGearSet.DIN3972Profiles and uses the same full width
        ' of 170 + defaultWidth.
        Dim cmbProfile As New ComboBoxKC
        colControlsWormGears.Add(cmbProfile)
        With cmbProfile
            .Left = columnLeft - columnLabelOffset
            .Top = columnY
            .Width = defaultWidth + columnLabelOffset
            .Height = defaultHeight
            .Items.Clear()
            For Each itmDIN In [Enum].GetValues(GetType(WormGearSet.DIN3972Profiles))
                .Items.Add(itmDIN)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "DIN_3972_Profile"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim lblEnvellops As New LabelKC
        colControlsWormGears.Add(lblEnvellops)
        With lblEnvellops
            .Text = objOptions.Language.Enveloping_System.ToString & ":"
            .PropertyName = "Enveloping_System"
            .Top = columnY
            .Left = columnLeft - columnLabelOffset
        End With
        columnY += columnSpacingY

        ' The enveloping picker fills from WormGearSet.Enveloping and closes the last of the
        ' stacked picker groups.
        Dim cmbEnvellops As New ComboBoxKC
        colControlsWormGears.Add(cmbEnvellops)
        With cmbEnvellops
            .Left = columnLeft - columnLabelOffset
            .Top = columnY
            .Width = defaultWidth + columnLabelOffset
            .Height = defaultHeight
            .Items.Clear()
            For Each itmEnvellops In [Enum].GetValues(GetType(WormGearSet.Enveloping))
                .Items.Add(itmEnvellops)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Enveloping_System"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 5

        ' From Units onward, label and box share a row. The label keeps x=30 and is nudged down 3
        ' (columnY + 3) so its text sits level with the text inside the box.
        Dim lblUnits As New LabelKC
        colControlsWormGears.Add(lblUnits)
        With lblUnits
            .Text = objOptions.Language.Units.ToString & ":"
            .PropertyName = "Units"
            .Top = columnY + 3
            .Left = columnLeft - columnLabelOffset
        End With

        Dim cmbUnits As New ComboBoxKC
        colControlsWormGears.Add(cmbUnits)
        With cmbUnits
            ' The units box uses the normal x=200 and defaultWidth, because its label now sits
            ' beside it rather than above it.
            .Left = columnLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            ' This list comes from ciUnits, an enum outside WormGearSet, filled the same way as
            ' the pickers above.
            For Each itmUnits In [Enum].GetValues(GetType(ciUnits))
                .Items.Add(itmUnits)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Units"
            .FontStyle = FontStyle.Regular
        End With
        ' columnY moves only after both label and box are placed, which is what keeps them on one
        ' row.
        columnY += columnSpacingY
        columnY += 5

        Dim lblDiametralPitch As New LabelKC
        colControlsWormGears.Add(lblDiametralPitch)
        With lblDiametralPitch
            .Text = objOptions.Language.Diametral_Pitch.ToString & ":"
            .PropertyName = "Diametral_Pitch"
            .Left = columnLeft - columnLabelOffset
            .Top = columnY + 3
        End With

        ' Diametral pitch and its normal counterpart form one two-row group, closed by the extra 5
        ' after the second row.
        Dim txtDiametralPitch As New TextBoxKC
        colControlsWormGears.Add(txtDiametralPitch)
        With txtDiametralPitch
            .Text = ""
            .Top = columnY
            .Left = columnLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Diametral_Pitch"
            .TabIndex = 1
        End With
        columnY += columnSpacingY

        Dim lblDPNormal As New LabelKC
        colControlsWormGears.Add(lblDPNormal)
        With lblDPNormal
            .Text = objOptions.Language.Diametral_Pitch_Normal.ToString & ":"
            .PropertyName = "Diametral_Pitch_Normal"
            .Left = columnLeft - columnLabelOffset
            .Top = columnY + 3
        End With

        Dim txtDiametralPitchNormal As New TextBoxKC
        colControlsWormGears.Add(txtDiametralPitchNormal)
        With txtDiametralPitchNormal
            .Text = ""
            .Top = columnY
            .Left = columnLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Diametral_Pitch_Normal"
            .TabIndex = 1
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim lblModule As New LabelKC
        colControlsWormGears.Add(lblModule)
        With lblModule
            .Text = objOptions.Language.Module_.ToString & ":"
            .PropertyName = "Module_"
            .Left = columnLeft - columnLabelOffset
            .Top = columnY + 3
        End With

        ' Module and normal module form the next two-row group.
        Dim txtModule As New TextBoxKC
        colControlsWormGears.Add(txtModule)
        With txtModule
            .Text = ""
            .Top = columnY
            .Left = columnLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' The member name here is "Modular", which differs from the label's "Module_", so
            ' searching by the label's name will not find this box.
            .PropertyName = "Modular"
            .TabIndex = 1
        End With
        columnY += columnSpacingY

        Dim lblModuleNormal As New LabelKC
        colControlsWormGears.Add(lblModuleNormal)
        With lblModuleNormal
            .Text = objOptions.Language.Module_Normal.ToString & ":"
            .PropertyName = "Module_Normal"
            .Left = columnLeft - columnLabelOffset
            .Top = columnY + 3
        End With

        Dim txtModuleNormal As New TextBoxKC
        colControlsWormGears.Add(txtModuleNormal)
        With txtModuleNormal
            .Text = ""
            .Top = columnY
            .Left = columnLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Module_Normal"
            .TabIndex = 1
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim lblPressureAngle As New LabelKC
        colControlsWormGears.Add(lblPressureAngle)
        With lblPressureAngle
            .Text = objOptions.Language.Pressure_Angle.ToString & ":"
            .PropertyName = "Pressure_Angle"
            .Top = columnY + 3
            .Left = columnLeft - columnLabelOffset
        End With

        ' txtWGSPressureAngle is an existing instance. IsReadOnly is set to False on every
        ' rebuild, so a read-only state set on it elsewhere does not survive this call.
        colControlsWormGears.Add(txtWGSPressureAngle)
        With txtWGSPressureAngle
            .IsReadOnly = False
            .Text = ""
            .Left = columnLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Pressure_Angle"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        Dim lblPressureAngleNormal As New LabelKC
        colControlsWormGears.Add(lblPressureAngleNormal)
        With lblPressureAngleNormal
            .Text = objOptions.Language.Pressure_Angle_Normal.ToString & ":"
            .PropertyName = "Pressure_Angle_Normal"
            .Top = columnY + 3
            .Left = columnLeft - columnLabelOffset
        End With

        ' The normal pressure angle box is also an existing instance. It shares the same editable
        ' setup and TabIndex 4 as the transverse one.
        colControlsWormGears.Add(txtWGSPressureAngleNormal)
        With txtWGSPressureAngleNormal
            .IsReadOnly = False
            .Text = ""
            .Left = columnLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Pressure_Angle_Normal"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim lblAddendum As New LabelKC
        colControlsWormGears.Add(lblAddendum)
        With lblAddendum
            .Text = objOptions.Language.Coefficient_Addendum.ToString & ":"
            .PropertyName = "Coefficient_Addendum"
            .Top = columnY + 3
            .Left = columnLeft - columnLabelOffset
        End With

        ' The three tooth coefficients (addendum, clearance, fillet) are existing instances shown
        ' read-only, so they cannot be typed into from this panel. Unlike the boxes above, they
        ' set no TabIndex.
        colControlsWormGears.Add(txtWGSCoefAdd)
        With txtWGSCoefAdd
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Coefficient_Addendum"
        End With
        columnY += columnSpacingY

        Dim lblDedendum As New LabelKC
        colControlsWormGears.Add(lblDedendum)
        With lblDedendum
            .Text = objOptions.Language.Coefficient_Clearance.ToString & ":"
            .PropertyName = "Coefficient_Clearance"
            .Top = columnY + 3
            .Left = columnLeft - columnLabelOffset
        End With

        colControlsWormGears.Add(txtWGSCoefClear)
        With txtWGSCoefClear
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Coefficient_Clearance"
        End With
        columnY += columnSpacingY

        Dim lblFillet As New LabelKC
        colControlsWormGears.Add(lblFillet)
        With lblFillet
            .Text = objOptions.Language.Coefficient_Fillet.ToString & ":"
            .PropertyName = "Coefficient_Fillet"
            .Top = columnY + 3
            .Left = columnLeft - columnLabelOffset
        End With

        colControlsWormGears.Add(txtWGSCoefFillet)
        With txtWGSCoefFillet
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Coefficient_Fillet"
        End With
        columnY += columnSpacingY
        columnY += 5

        ' Second-column grid: wheel values sit at x=420, and worm values sit one columnSpacingX
        ' further right, at wormLeft. Labels go to the left of the wheel column.
        Dim wheelLeft As Short = 420
        Dim wormLeft As Short = wheelLeft + columnSpacingX

        ' Resetting columnY to 45 puts the grid's heading row level with the first column's
        ' Standard label.
        columnY = 45
        Dim lblWheel As New LabelKC
        colControlsWormGears.Add(lblWheel)
        With lblWheel
            .Text = objOptions.Language.WHEEL.ToString
            .PropertyName = "WHEEL"
            ' Left is the midpoint of the wheel column (420 + defaultWidth/2), and the text is
            ' center-aligned. The worm heading does the same at wormLeft, and FontSize 14 sets
            ' both apart from the field labels.
            .Left = wheelLeft + (defaultWidth / 2)
            .Text_Alignment = TextAlignment.Center
            .Top = columnY
            .FontSize = 14
        End With

        Dim lblWorm As New LabelKC
        colControlsWormGears.Add(lblWorm)
        With lblWorm
            .Text = objOptions.Language.WORM.ToString
            .PropertyName = "WORM"
            .Left = wormLeft + (defaultWidth / 2)
            .Text_Alignment = TextAlignment.Center
            .Top = columnY
            .FontSize = 14
        End With

        ' Grid labels use a shorter offset, so they start at 420 - 120 = 300.
        columnLabelOffset = 120

        ' The heading row takes one row; the teeth/threads counters follow on the next.
        columnY += columnSpacingY
        Dim lblTeeth As New LabelKC
        colControlsWormGears.Add(lblTeeth)
        With lblTeeth
            ' This text is a literal rather than taken from objOptions.Language. Like "Throat
            ' Diameter" and "Lead" below, it keeps the same wording in every language and has no
            ' colon.
            .Text = "Teeth - Threads"
            .PropertyName = "Worm_Threads"
            .Left = wheelLeft - columnLabelOffset
            .Top = columnY + 3
        End With

        ' nudWGSNumberofTeeth is an existing instance set to start at 20 under "intNumberOfTeeth".
        ' The worm counter beside it is created anew on every call.
        colControlsWormGears.Add(nudWGSNumberofTeeth)
        With nudWGSNumberofTeeth
            .IsReadOnly = False
            .intValue = 20
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "intNumberOfTeeth"
            .TabIndex = 3
        End With

        ' The worm-thread counter also starts at 20, uses "intThreads", and shares the row with
        ' the wheel counter.
        Dim nudWormThreads As New NumericUpDownBoxKC
        colControlsWormGears.Add(nudWormThreads)
        With nudWormThreads
            .IsReadOnly = False
            .intValue = 20
            .Left = wormLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "intThreads"
            .TabIndex = 3
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim lblDirectionOfWheel As New LabelKC
        colControlsWormGears.Add(lblDirectionOfWheel)
        With lblDirectionOfWheel
            .Text = objOptions.Language.Direction_of_Wheel.ToString & ":"
            .PropertyName = "Direction_of_Wheel"
            .Left = wheelLeft - columnLabelOffset
            .Top = columnY + 3
        End With

        ' Direction is offered only in the wheel column, leaving the worm side of this row empty.
        ' Its member name "Direction_Gear" differs from the label's "Direction_of_Wheel".
        Dim cmbDirectionOfWheel As New ComboBoxKC
        colControlsWormGears.Add(cmbDirectionOfWheel)
        With cmbDirectionOfWheel
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            For Each itmDirection In [Enum].GetValues(GetType(WormGearSet.Direction))
                .Items.Add(itmDirection)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Direction_Gear"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim lblPitchDiameter As New LabelKC
        colControlsWormGears.Add(lblPitchDiameter)
        With lblPitchDiameter
            .Text = objOptions.Language.Pitch_Diameter.ToString & ":"
            .PropertyName = "Pitch_Diameter"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        ' In this row the wheel box is read-only while the worm box is editable. The outside
        ' diameter row repeats that split.
        Dim txtPitchDiameterGear As New TextBoxKC
        colControlsWormGears.Add(txtPitchDiameterGear)
        With txtPitchDiameterGear
            .IsReadOnly = True
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Diameter_Pitch_Gear"
            .TabIndex = 4
        End With

        Dim txtPitchDiameterWorm As New TextBoxKC
        colControlsWormGears.Add(txtPitchDiameterWorm)
        With txtPitchDiameterWorm
            .IsReadOnly = False
            .Text = ""
            .Left = wormLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Diameter_Pitch_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        Dim lblCenterDistance As New LabelKC
        colControlsWormGears.Add(lblCenterDistance)
        With lblCenterDistance
            .Text = objOptions.Language.Center_Distance.ToString & ":"
            .PropertyName = "Center_Distance"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        Dim txtCenterDistance As New TextBoxKC
        colControlsWormGears.Add(txtCenterDistance)
        With txtCenterDistance
            .IsReadOnly = False
            .Text = ""
            ' A single center-distance box starts halfway between the column lefts: (420 +
            ' wormLeft) / 2 = 420 + columnSpacingX / 2. It therefore straddles the wheel and worm
            ' columns instead of belonging to either, and contact ratio uses the same position.
            .Left = (wheelLeft + wormLeft) / 2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Center_Distance"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim lblOutsideDiameter As New LabelKC
        colControlsWormGears.Add(lblOutsideDiameter)
        With lblOutsideDiameter
            .Text = objOptions.Language.Outside_Diameter.ToString & ":"
            .PropertyName = "Outside_Diameter"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        Dim txtOutsideDiameterGear As New TextBoxKC
        colControlsWormGears.Add(txtOutsideDiameterGear)
        With txtOutsideDiameterGear
            .IsReadOnly = True
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Gear_Outside_Diameter"
            .TabIndex = 4
        End With

        Dim txtOutsideDiameterWorm As New TextBoxKC
        colControlsWormGears.Add(txtOutsideDiameterWorm)
        With txtOutsideDiameterWorm
            .IsReadOnly = False
            .Text = ""
            .Left = wormLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Worm_Outside_Diameter"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        Dim lblThroatDiameter As New LabelKC
        colControlsWormGears.Add(lblThroatDiameter)
        With lblThroatDiameter
            .Text = "Throat Diameter"
            .PropertyName = "ThroatDiameter"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        ' Throat diameter is shown only for the wheel and is read-only.
        Dim txtThroatDiameterGear As New TextBoxKC
        colControlsWormGears.Add(txtThroatDiameterGear)
        With txtThroatDiameterGear
            .IsReadOnly = True
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Gear_Throat_Diameter"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5

        ' The wheel addendum box is added to the collection before its label. Its placement still
        ' comes from the same columnY as the label that follows, so both land on one row.
        Dim txtAddendumGear As New TextBoxKC
        colControlsWormGears.Add(txtAddendumGear)
        With txtAddendumGear
            .IsReadOnly = True
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Gear"
            .TabIndex = 3
        End With

        Dim lblAddendumGear As New LabelKC
        colControlsWormGears.Add(lblAddendumGear)
        With lblAddendumGear
            .Text = objOptions.Language.Addendum.ToString & ":"
            .PropertyName = "Addendum"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        ' Addendum and dedendum are read-only in both columns.
        Dim txtAddendumWorm As New TextBoxKC
        colControlsWormGears.Add(txtAddendumWorm)
        With txtAddendumWorm
            .IsReadOnly = True
            .Text = ""
            .Left = wormLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        Dim lblDedendumGear As New LabelKC
        colControlsWormGears.Add(lblDedendumGear)
        With lblDedendumGear
            .Text = objOptions.Language.Dedendum.ToString & ":"
            .PropertyName = "Dedendum"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        Dim txtDedendumGear As New TextBoxKC
        colControlsWormGears.Add(txtDedendumGear)
        With txtDedendumGear
            .IsReadOnly = True
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Dedendum_Gear"
            .TabIndex = 3
        End With

        Dim txtDedendumWorm As New TextBoxKC
        colControlsWormGears.Add(txtDedendumWorm)
        With txtDedendumWorm
            .IsReadOnly = True
            .Text = ""
            .Left = wormLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Dedendum_Worm"
            .TabIndex = 4
        End With
        ' This single statement is the same group advance written elsewhere as two steps.
        columnY += columnSpacingY + 5

        ' In the modification coefficient row, both sides are editable. As with addendum, the
        ' wheel box is added before its label.
        Dim txtAddendumModCoefGear As New TextBoxKC
        colControlsWormGears.Add(txtAddendumModCoefGear)
        With txtAddendumModCoefGear
            .IsReadOnly = False
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Modification_Coefficient_Wheel"
            .TabIndex = 3
        End With

        Dim lblAddendumModCoef As New LabelKC
        colControlsWormGears.Add(lblAddendumModCoef)
        With lblAddendumModCoef
            .Text = objOptions.Language.Add_Mod_Coef.ToString & ":"
            .PropertyName = "Add_Mod_Coef"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        Dim txtAddendumModCoefWorm As New TextBoxKC
        colControlsWormGears.Add(txtAddendumModCoefWorm)
        With txtAddendumModCoefWorm
            .IsReadOnly = False
            .Text = ""
            .Left = wormLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Modification_Coefficient_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        Dim lblAddendumModGear As New LabelKC
        colControlsWormGears.Add(lblAddendumModGear)
        With lblAddendumModGear
            .Text = objOptions.Language.Addendum_Mod.ToString & ":"
            .PropertyName = "Addendum_Mod"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        ' Addendum modification values are editable for wheel and worm, under
        ' "Addendum_Modification_Wheel" and "Addendum_Modification_Worm".
        Dim txtAddendumModGear As New TextBoxKC
        colControlsWormGears.Add(txtAddendumModGear)
        With txtAddendumModGear
            .IsReadOnly = False
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Modification_Wheel"
            .TabIndex = 3
        End With

        Dim txtAddendumModWorm As New TextBoxKC
        colControlsWormGears.Add(txtAddendumModWorm)
        With txtAddendumModWorm
            .IsReadOnly = False
            .Text = ""
            .Left = wormLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Modification_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        Dim lblContactRatio As New LabelKC
        colControlsWormGears.Add(lblContactRatio)
        With lblContactRatio
            .Text = objOptions.Language.Contact_Ratio.ToString & ":"
            .PropertyName = "Contact_Ratio"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        ' Contact ratio is one read-only value placed midway between the columns, like center
        ' distance.
        Dim txtContactRatio As New TextBoxKC
        colControlsWormGears.Add(txtContactRatio)
        With txtContactRatio
            .IsReadOnly = True
            .Text = ""
            .Left = (wheelLeft + wormLeft) / 2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Contact_Ratio"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim lblBacklash As New LabelKC
        colControlsWormGears.Add(lblBacklash)
        With lblBacklash
            .Text = objOptions.Language.Backlash.ToString & ":"
            .PropertyName = "Backlash"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        ' Backlash is editable for both the wheel and the worm.
        Dim txtBacklashGear As New TextBoxKC
        colControlsWormGears.Add(txtBacklashGear)
        With txtBacklashGear
            .IsReadOnly = False
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Backlash_Gear"
            .TabIndex = 3
        End With

        Dim txtBacklashWorm As New TextBoxKC
        colControlsWormGears.Add(txtBacklashWorm)
        With txtBacklashWorm
            .IsReadOnly = False
            .Text = ""
            .Left = wormLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Backlash_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        Dim lblToothThickness As New LabelKC
        colControlsWormGears.Add(lblToothThickness)
        With lblToothThickness
            .Text = objOptions.Language.Tooth_Thickness.ToString & ":"
            .PropertyName = "Tooth_Thickness"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        ' Tooth thickness is read-only in both columns.
        Dim txtToothThicknessGear As New TextBoxKC
        colControlsWormGears.Add(txtToothThicknessGear)
        With txtToothThicknessGear
            .IsReadOnly = True
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Tooth_Thickness_Gear"
            .TabIndex = 3
        End With

        Dim txtToothThicknessWorm As New TextBoxKC
        colControlsWormGears.Add(txtToothThicknessWorm)
        With txtToothThicknessWorm
            .IsReadOnly = True
            .Text = ""
            .Left = wormLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Tooth_Thickness_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        Dim lblCrowningFactors As New LabelKC
        colControlsWormGears.Add(lblCrowningFactors)
        With lblCrowningFactors
            .Text = objOptions.Language.Crowning_Drop.ToString & ":"
            .PropertyName = "Crowning_Drop"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        ' Crowning drop is offered only on the wheel side and is editable.
        Dim txtCrowningFactorsGear As New TextBoxKC
        colControlsWormGears.Add(txtCrowningFactorsGear)
        With txtCrowningFactorsGear
            .IsReadOnly = False
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Crowning_Drop"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5

        ' This row has one label but two boxes: the worm box binds "Length_Worm" and the wheel box
        ' binds "Face_Width". MouseOverText gives each its own hover text, because the label names
        ' only the wheel face width.
        Dim lblFaceWidth As New LabelKC
        colControlsWormGears.Add(lblFaceWidth)
        With lblFaceWidth
            .Text = objOptions.Language.Face_Width_Wheel.ToString & ":"
            .PropertyName = "Face_Width_Wheel"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        ' Despite its name, lengthLabel is a text box, and it sits in the worm column.
        Dim lengthLabel As New TextBoxKC
        colControlsWormGears.Add(lengthLabel)
        With lengthLabel
            .IsReadOnly = False
            .Text = ""
            .Left = wormLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Length_Worm"
            .TabIndex = 4
            .MouseOverText = "Worm Length"
        End With

        Dim faceLabel As New TextBoxKC
        colControlsWormGears.Add(faceLabel)
        With faceLabel
            .IsReadOnly = False
            .Text = ""
            .Left = wheelLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Face_Width"
            .TabIndex = 4
            .MouseOverText = "Face Width"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim lblLeadWheel As New LabelKC
        colControlsWormGears.Add(lblLeadWheel)
        With lblLeadWheel
            .Text = "Lead"
            .PropertyName = "Lead_Wheel"
            .Left = wheelLeft - columnLabelOffset
            .Top = columnY + 3
        End With

        ' The lead boxes set no IsReadOnly value, so they keep whatever default TextBoxKC gives.
        Dim txtLeadGear As New TextBoxKC
        colControlsWormGears.Add(txtLeadGear)
        With txtLeadGear
            .Text = ""
            .Top = columnY
            .Left = wheelLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Lead_Gear"
            .TabIndex = 1
        End With

        Dim txtLeadWorm As New TextBoxKC
        colControlsWormGears.Add(txtLeadWorm)
        With txtLeadWorm
            .Text = ""
            .Top = columnY
            .Left = wormLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Lead_Worm"
            .TabIndex = 1
        End With
        columnY += columnSpacingY

        ' Lead angle applies to the worm only; the wheel side of this row stays empty.
        Dim lblLeadAngleWorm As New LabelKC
        colControlsWormGears.Add(lblLeadAngleWorm)
        With lblLeadAngleWorm
            .Text = objOptions.Language.Lead_Angle_Worm.ToString & ":"
            .PropertyName = "Lead_Angle_Worm"
            .Left = wheelLeft - columnLabelOffset
            .Top = columnY + 3
        End With

        Dim txtLeadAngleWorm As New TextBoxKC
        colControlsWormGears.Add(txtLeadAngleWorm)
        With txtLeadAngleWorm
            .Text = ""
            .Top = columnY
            .Left = wormLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Lead_Worm_Angle"
            .TabIndex = 1
        End With
        columnY += columnSpacingY + 5

        Dim lblVisible As New LabelKC
        colControlsWormGears.Add(lblVisible)
        With lblVisible
            .Text = objOptions.Language.Visible.ToString & ":"
            .PropertyName = "Visible"
            .Top = columnY + 3
            .Left = wheelLeft - columnLabelOffset
        End With

        Dim chkWheelVisible As New CheckBoxKC
        colControlsWormGears.Add(chkWheelVisible)
        With chkWheelVisible
            ' Each checkbox is 12 wide and centered on its column. Left = column left +
            ' defaultWidth/2 - 6, so its middle falls at column left + defaultWidth/2, the same
            ' midpoint used by the WHEEL and WORM headings. Top + 2 aligns the small box with the
            ' label text.
            .Left = wheelLeft + (defaultWidth / 2) - 6
            .Top = columnY + 2
            .Text = ""
            .Width = 12
            .Height = 12
            .Components.Add(objWorm01)
            .PropertyName = "blnWheelVisible"
            ' Both checkboxes start checked, so wheel and worm begin visible.
            .Checked = True
        End With

        Dim chkWormVisible As New CheckBoxKC
        colControlsWormGears.Add(chkWormVisible)
        With chkWormVisible
            .Left = wormLeft + (defaultWidth / 2) - 6
            .Top = columnY + 2
            .Text = ""
            .Width = 12
            .Height = 12
            .Components.Add(objWorm01)
            .PropertyName = "blnWormVisible"
            .Checked = True
        End With

        ' Button strip geometry. btnTop (70) is used as each button's height, and btnHeight
        ' (starting at 24) is used as the running top. The tops come out as 24, 94, 164 and 234,
        ' and each button ends exactly where the next begins.
        Dim btnLeft As Short = 18
        Dim btnTop As Short = 70
        Dim btnWidth As Short = 14
        Dim btnHeight As Short = 24

        colControlsWormGears.Add(btnCADWormGearSet)
        With btnCADWormGearSet
            ' Left = Form1.Width - 18 with a width of 14 leaves a 4-pixel gap before Form1.Width.
            ' The value is taken once, from Form1's width at build time.
            .Left = Form1.Width - btnLeft
            .Top = btnHeight
            .Width = btnWidth
            .Height = btnTop
            .Text = objOptions.Language.CAD.ToString
            .PropertyName = "CAD"
            ' Buttons register objFormControls instead of objWorm01 and carry a UniqueName.
            ' DirectionVertical draws the caption vertically, which fits the tall 14 by 70 button.
            .Components.Add(objFormControls)
            .UniqueName = "WormGearSetCAD"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        ' Moving the running top down by one button height stacks the next button directly below.
        btnHeight += btnTop

        colControlsWormGears.Add(btnHubWormGearSet)
        With btnHubWormGearSet
            .Left = Form1.Width - btnLeft
            .Top = btnHeight
            .Width = btnWidth
            .Height = btnTop
            .Text = objOptions.Language.Hub.ToString
            .PropertyName = "Hub"
            .Components.Add(objFormControls)
            .UniqueName = "WormGearSetHub"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        btnHeight += btnTop

        colControlsWormGears.Add(btnInspectWormGearSet)
        With btnInspectWormGearSet
            .Left = Form1.Width - btnLeft
            .Top = btnHeight
            .Width = btnWidth
            .Height = btnTop
            .Text = objOptions.Language.Inspect.ToString
            .PropertyName = "Inspect"
            .Components.Add(objFormControls)
            .UniqueName = "WormGearSetInspect"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        btnHeight += btnTop

        colControlsWormGears.Add(btnOptionsWormGearSet)
        With btnOptionsWormGearSet
            .Left = Form1.Width - btnLeft
            .Top = btnHeight
            .Width = btnWidth
            .Height = btnTop
            .Text = objOptions.Language.Options.ToString
            .PropertyName = "Options"
            .Components.Add(objFormControls)
            .UniqueName = "WormGearSetOptions"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        btnHeight += btnTop
    End Sub
End Module
