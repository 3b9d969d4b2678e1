' Builds the spur-gear hub-mounting panel: it creates captions, text boxes and combo boxes, lays
' them out in a pinion column and a gear column, and appends each one to colSpurExpHub in creation
' order. Every input control is linked to objSpurGear1 for the pinion or objSpurGear2 for the gear
' through Components and ForPinionGearBoth, and carries a PropertyName, so most PropertyName
' strings appear twice, once per column. Captions take their text from objOptions.Language and
' keep the language key as their PropertyName. Layout runs top to bottom on the shared columnY,
' which the method sets to 80 and leaves just below the last row. The four keyseat text boxes are
' existing fields, not new controls, so they must be assigned before the call.
Partial Module CreateControls

    ''' <summary>
    ''' Besides colSpurExpHub, this reads objOptions.Language, objSpurGear1, objSpurGear2,
    ''' defaultWidth, defaultHeight, columnSpacingX, columnSpacingY and intFormWidthStandard, so all
    ''' of them must be set before it runs; a Nothing among the objects makes the matching With
    ''' block throw.
    ''' </summary>
    Public Sub CreateControlsSpurHub()

        Dim label As New LabelKC
        colSpurExpHub.Add(label)

        With label
            .Text = objOptions.Language.HUB_MOUNTING.ToString
            .PropertyName = "HUB_MOUNTING"
            ' Centers the heading from three form-width entries; with intFormWidthStandard(0..2)
            ' of 100, 200 and 600, Left is 200 + (600 - 100) / 2 + 30 = 480.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(0)) / 2 + 30
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            ' Only this heading sets VisibleEnabledOnExpandedOnly here; every other control keeps
            ' that property at its type's default.
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' These are Short, while the / operator yields Double, so each quotient below is rounded
        ' to a whole number when it is stored.
        Dim spurHubInputX, colPinLeft, colGearLeft As Short
        ' spurHubInputX is the horizontal gap from a row's caption to its pinion input; with
        ' defaultWidth 80 it is 100 + 40 = 140.
        spurHubInputX = 100 + defaultWidth / 2
        colPinLeft = intFormWidthStandard(1) + spurHubInputX
        colGearLeft = colPinLeft + columnSpacingX
        ' columnY is shared state, not a local, and each row below advances it; column headings
        ' sit at 80, under the hub heading at 40.
        columnY = 80

        ' Pushes the two columns a quarter width further apart; with intFormWidthStandard(1) 200
        ' and defaultWidth 80, colPinLeft goes 340 to 320 and colGearLeft gains 20, and captions
        ' at colPinLeft - spurHubInputX land at 180.
        colPinLeft -= defaultWidth / 4
        colGearLeft += defaultWidth / 4

        Dim lbl1 As New LabelKC
        colSpurExpHub.Add(lbl1)

        With lbl1
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' Left is set to the middle of the input box below, so with center alignment the
            ' column heading sits over its column.
            .Left = colPinLeft + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        Dim lbl2 As New LabelKC
        colSpurExpHub.Add(lbl2)

        With lbl2
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = colGearLeft + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' Each input row is columnSpacingY below the previous one; the bore row therefore starts
        ' at 80 + columnSpacingY.
        columnY += columnSpacingY

        ' Each row repeats one pattern: a pinion input at colPinLeft, one caption to its left, and
        ' a gear input at colGearLeft on the same Top.
        Dim txtSpurGearBore1 As New TextBoxKC
        colSpurExpHub.Add(txtSpurGearBore1)

        With txtSpurGearBore1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colPinLeft
            .Width = defaultWidth
            .Height = defaultHeight
            ' The pinion and gear bore boxes share PropertyName "Bore" and differ only in the gear
            ' object added to Components and in ForPinionGearBoth, so both must change together
            ' when either is edited.
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Bore"
        End With

        Dim lblSpurGearBore As New LabelKC
        colSpurExpHub.Add(lblSpurGearBore)

        With lblSpurGearBore
            .Text = objOptions.Language.Bore_Diameter.ToString & ":"
            .PropertyName = "Bore_Diameter"
            ' Captions sit 3 below the row top, the same offset every caption in this method uses.
            .Top = columnY + 3
            ' Caption x is colPinLeft - spurHubInputX, i.e. intFormWidthStandard(1) - defaultWidth
            ' / 4 after the shift above, so all captions share one left edge.
            .Left = colPinLeft - spurHubInputX
        End With

        Dim txtSpurGearBore As New TextBoxKC
        colSpurExpHub.Add(txtSpurGearBore)

        With txtSpurGearBore
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colGearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Bore"
        End With

        columnY += columnSpacingY

        Dim txtSpurGearBoreChamfer1 As New TextBoxKC
        colSpurExpHub.Add(txtSpurGearBoreChamfer1)

        With txtSpurGearBoreChamfer1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colPinLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Bore_Chamfer"
        End With

        Dim lblSpurGearBoreChamfer As New LabelKC
        colSpurExpHub.Add(lblSpurGearBoreChamfer)

        With lblSpurGearBoreChamfer
            .Text = objOptions.Language.Bore_Chamfer.ToString & ":"
            .PropertyName = "Bore_Chamfer"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim txtSpurGearBoreChamfer As New TextBoxKC
        colSpurExpHub.Add(txtSpurGearBoreChamfer)

        With txtSpurGearBoreChamfer
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colGearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Bore_Chamfer"
        End With

        columnY += columnSpacingY

        ' Adds 10 on top of the normal row step to set the bore rows apart from the first-side hub
        ' rows; the same gap appears before the second side and before the keyway block.
        columnY += 10

        Dim txtSpurHubDiameter1 As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubDiameter1)

        With txtSpurHubDiameter1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colPinLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' The input uses "Hub_1st_Side_Diameter" while its caption uses the language key
            ' "Hub_Diameter_1st"; the two naming schemes are separate and are not interchangeable.
            .PropertyName = "Hub_1st_Side_Diameter"
        End With

        Dim txtSpurLblP1 As New LabelKC
        colSpurExpHub.Add(txtSpurLblP1)

        With txtSpurLblP1
            .Text = objOptions.Language.Hub_Diameter_1st.ToString & ":"
            .PropertyName = "Hub_Diameter_1st"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim txtSpurHubDiameter As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubDiameter)

        With txtSpurHubDiameter
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colGearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Hub_1st_Side_Diameter"
        End With

        columnY += columnSpacingY

        Dim txtSpurHubProjection1 As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubProjection1)

        With txtSpurHubProjection1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colPinLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Projection rows follow the same pattern, PropertyName "Hub_1st_Side_Projection" on
            ' both gear objects.
            .PropertyName = "Hub_1st_Side_Projection"
        End With

        Dim txtSpurLblP2 As New LabelKC
        colSpurExpHub.Add(txtSpurLblP2)

        With txtSpurLblP2
            .Text = objOptions.Language.Hub_Projection_1st.ToString & ":"
            .PropertyName = "Hub_Projection_1st"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim txtSpurHubProjection As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubProjection)

        With txtSpurHubProjection
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colGearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Hub_1st_Side_Projection"
        End With

        columnY += columnSpacingY

        Dim txtSpurHubChamfer1 As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubChamfer1)

        With txtSpurHubChamfer1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colPinLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Hub_1st_Side_Chamfer"
        End With

        Dim txtSpurLblP3 As New LabelKC
        colSpurExpHub.Add(txtSpurLblP3)

        With txtSpurLblP3
            .Text = objOptions.Language.Hub_Chamfer_1st.ToString & ":"
            .PropertyName = "Hub_Chamfer_1st"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim txtSpurHubChamfer As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubChamfer)

        With txtSpurHubChamfer
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colGearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Hub_1st_Side_Chamfer"
        End With

        columnY += columnSpacingY

        ' Extra 10 separates the first-side hub group from the second-side group that follows.
        columnY += 10

        Dim txtSpurHubDiameter12 As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubDiameter12)

        With txtSpurHubDiameter12
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colPinLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Second-side inputs mirror the first-side ones, with "2nd" in both the PropertyName
            ' and the caption key.
            .PropertyName = "Hub_2nd_Side_Diameter"
        End With

        Dim txtSpurLblP3A As New LabelKC
        colSpurExpHub.Add(txtSpurLblP3A)

        With txtSpurLblP3A
            .Text = objOptions.Language.Hub_Diameter_2nd.ToString & ":"
            .PropertyName = "Hub_Diameter_2nd"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim txtSpurHubDiameter2 As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubDiameter2)

        With txtSpurHubDiameter2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colGearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Hub_2nd_Side_Diameter"
        End With

        columnY += columnSpacingY

        Dim txtSpurHubProjection12 As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubProjection12)

        With txtSpurHubProjection12
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colPinLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Hub_2nd_Side_Projection"
        End With

        Dim txtSpurLblP4 As New LabelKC
        colSpurExpHub.Add(txtSpurLblP4)

        With txtSpurLblP4
            .Text = objOptions.Language.Hub_Projection_2nd.ToString & ":"
            .PropertyName = "Hub_Projection_2nd"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim txtSpurHubProjection2 As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubProjection2)

        With txtSpurHubProjection2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colGearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Hub_2nd_Side_Projection"
        End With

        columnY += columnSpacingY

        Dim txtSpurHubChamfer12 As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubChamfer12)

        With txtSpurHubChamfer12
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colPinLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Hub_2nd_Side_Chamfer"
        End With

        Dim txtSpurLblP5 As New LabelKC
        colSpurExpHub.Add(txtSpurLblP5)

        With txtSpurLblP5
            .Text = objOptions.Language.Hub_Chamfer_2nd.ToString & ":"
            .PropertyName = "Hub_Chamfer_2nd"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim txtSpurHubChamfer2 As New TextBoxKC
        colSpurExpHub.Add(txtSpurHubChamfer2)

        With txtSpurHubChamfer2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = colGearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Hub_2nd_Side_Chamfer"
        End With

        columnY += columnSpacingY

        ' Gap before the keyway and mounting block, whose controls are wider than the text boxes
        ' above.
        columnY += 10

        ' Moves the pinion column, the gear column and the caption gap left by the same quarter
        ' width; with defaultWidth 80, colPinLeft 320 becomes 300 and spurHubInputX 140 becomes
        ' 120, so captions stay at 180 while the 1.5-wide combos gain room on the right.
        colPinLeft -= defaultWidth / 4
        colGearLeft -= defaultWidth / 4
        spurHubInputX -= defaultWidth / 4

        Dim cmbSpurGearKeyway1 As New ComboBoxKC
        colSpurExpHub.Add(cmbSpurGearKeyway1)

        With cmbSpurGearKeyway1
            .Left = colPinLeft
            .Top = columnY
            ' Keyway combos are 1.5 times the text box width and height, which is why columnY gets
            ' an extra half height after this row.
            .Width = defaultWidth * 1.5
            .Height = defaultHeight * 1.5

            .Items.Clear()
            ' Items are the boxed enum values of HubBore.BoreKeyway, ordered by underlying value
            ' as [Enum].GetValues returns them, not strings.
            For Each value In [Enum].GetValues(GetType(HubBore.BoreKeyway))
                .Items.Add(value)
            Next

            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Keyway"
            .FontStyle = FontStyle.Regular
        End With

        Dim lblSpurHubKeyway1 As New LabelKC
        colSpurExpHub.Add(lblSpurHubKeyway1)

        With lblSpurHubKeyway1
            .Text = objOptions.Language.Keyway.ToString & ":"
            .PropertyName = "Keyway"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim cmbSpurGearKeyway As New ComboBoxKC
        colSpurExpHub.Add(cmbSpurGearKeyway)

        With cmbSpurGearKeyway
            .Left = colGearLeft
            .Top = columnY
            ' Gear twin of the pinion keyway combo, same size, items and PropertyName, bound to
            ' objSpurGear2.
            .Width = defaultWidth * 1.5
            .Height = defaultHeight * 1.5

            .Items.Clear()
            For Each value In [Enum].GetValues(GetType(HubBore.BoreKeyway))
                .Items.Add(value)
            Next

            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Keyway"
            .FontStyle = FontStyle.Regular
        End With

        ' Adds the extra half height the 1.5-tall combos use; with defaultHeight 20 the combos are
        ' 30 high and the next row starts 10 further down than usual.
        columnY += (defaultHeight * 0.5)

        columnY += columnSpacingY

        ' txtSpurKeyseatDepthp is not created here; it is an existing field, so code outside this
        ' method can reach it directly as well as through colSpurExpHub.
        colSpurExpHub.Add(txtSpurKeyseatDepthp)

        With txtSpurKeyseatDepthp
            ' Unlike every hub input above, the keyseat boxes are marked read-only.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = colPinLeft
            ' Width is 1.5 times default so the keyseat boxes line up with the keyway combos above
            ' them.
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Keyseat_Depth"
        End With

        Dim lblSpurHubKeyway2 As New LabelKC
        colSpurExpHub.Add(lblSpurHubKeyway2)

        With lblSpurHubKeyway2
            .Text = objOptions.Language.Keyway_Depth.ToString & ":"
            .PropertyName = "Keyway_Depth"

            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        ' Gear-side keyseat depth box, also an existing field rather than a new control.
        colSpurExpHub.Add(txtSpurKeyseatDepthg)

        With txtSpurKeyseatDepthg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = colGearLeft
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Keyseat_Depth"
        End With

        columnY += columnSpacingY

        ' Keyseat width boxes repeat the depth row layout with PropertyName "Keyseat_Width".
        colSpurExpHub.Add(txtSpurKeyseatWidthp)

        With txtSpurKeyseatWidthp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = colPinLeft
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Keyseat_Width"
        End With

        Dim lblSpurHubKeyway3 As New LabelKC
        colSpurExpHub.Add(lblSpurHubKeyway3)

        With lblSpurHubKeyway3
            .Text = objOptions.Language.Keyway_Width.ToString & ":"
            .PropertyName = "Keyway_Width"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        colSpurExpHub.Add(txtSpurKeyseatWidthg)

        With txtSpurKeyseatWidthg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = colGearLeft
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Keyseat_Width"
        End With

        columnY += columnSpacingY

        Dim cmbSpurHubKeywayPos1 As New ComboBoxKC
        colSpurExpHub.Add(cmbSpurHubKeywayPos1)

        With cmbSpurHubKeywayPos1
            .Left = colPinLeft
            .Top = columnY
            .Width = defaultWidth * 1.5
            ' Keyway-position combos use plain defaultHeight, so no extra half-height step follows
            ' this row.
            .Height = defaultHeight


            .Items.Clear()

            ' KeywayPos is used directly, whereas the other enums here are reached through HubBore
            ' or Bushing.
            For Each value In [Enum].GetValues(GetType(KeywayPos))
                .Items.Add(value)
            Next

            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Keyway_Position"
            .FontStyle = FontStyle.Regular
        End With

        Dim lblSpurHubKeywayPos1 As New LabelKC
        colSpurExpHub.Add(lblSpurHubKeywayPos1)

        With lblSpurHubKeywayPos1
            .Text = objOptions.Language.Keyway_Position.ToString & ":"
            .PropertyName = "Keyway_Position"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim cmbSpurHubKeywayPos As New ComboBoxKC
        colSpurExpHub.Add(cmbSpurHubKeywayPos)

        With cmbSpurHubKeywayPos
            .Left = colGearLeft
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight

            .Items.Clear()
            For Each value In [Enum].GetValues(GetType(KeywayPos))
                .Items.Add(value)
            Next

            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Keyway_Position"
            .FontStyle = FontStyle.Regular
        End With

        columnY += columnSpacingY

        Dim cmbSpurBushPos As New ComboBoxKC
        colSpurExpHub.Add(cmbSpurBushPos)

        With cmbSpurBushPos
            .Left = colPinLeft
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight * 1.5

            .Items.Clear()
            ' Bushing-side choices come from HubBore.BushingSide and bind to
            ' "Mounting_Bushing_Side".
            For Each value In [Enum].GetValues(GetType(HubBore.BushingSide))
                .Items.Add(value)
            Next

            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Mounting_Bushing_Side"
            .FontStyle = FontStyle.Regular
        End With

        Dim lblBushSideP As New LabelKC
        colSpurExpHub.Add(lblBushSideP)

        With lblBushSideP
            .Text = objOptions.Language.Bushing_Side.ToString & ":"
            .PropertyName = "Bushing_Side"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim cmbSpurBushPos2 As New ComboBoxKC
        colSpurExpHub.Add(cmbSpurBushPos2)

        With cmbSpurBushPos2
            .Left = colGearLeft
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight * 1.5

            .Items.Clear()
            For Each value In [Enum].GetValues(GetType(HubBore.BushingSide))
                .Items.Add(value)
            Next

            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Mounting_Bushing_Side"
            .FontStyle = FontStyle.Regular
        End With

        ' Extra half height again, because the bushing-side combos are 1.5 times defaultHeight
        ' tall.
        columnY += (defaultHeight * 0.5)

        columnY += columnSpacingY

        ' The taper-bushing settings break the two-column pattern: pinion and gear each get a full
        ' row with one caption and one wide combo.
        Dim lblMountStyleP As New LabelKC
        colSpurExpHub.Add(lblMountStyleP)

        With lblMountStyleP
            .Text = objOptions.Language.Taper_Bushing_Pinion.ToString & ":"
            .PropertyName = "Taper_Bushing_Pinion"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim cmbTaperPos1 As New ComboBoxKC
        colSpurExpHub.Add(cmbTaperPos1)

        With cmbTaperPos1
            .Left = colPinLeft
            .Top = columnY
            ' Spans both columns, 2 * defaultWidth + columnSpacingX; with defaultWidth 80 and
            ' columnSpacingX 100 it is 260 wide, starting at colPinLeft.
            .Width = defaultWidth * 2 + columnSpacingX
            .Height = defaultHeight

            .Items.Clear()
            For Each value In [Enum].GetValues(GetType(Bushing.MountingStyle))
                .Items.Add(value)
            Next

            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' PropertyName "Mounting_Split_Taper_Bushing" differs from the caption key
            ' "Taper_Bushing_Pinion"; the pinion/gear split is carried by ForPinionGearBoth.
            .PropertyName = "Mounting_Split_Taper_Bushing"
            .FontStyle = FontStyle.Regular
        End With

        ' The gear taper row goes on its own line below the pinion one, because the wide combo
        ' already fills both columns.
        columnY += columnSpacingY

        Dim lblMountStyleG As New LabelKC
        colSpurExpHub.Add(lblMountStyleG)

        With lblMountStyleG
            .Text = objOptions.Language.Taper_Bushing_Gear.ToString & ":"
            .PropertyName = "Taper_Bushing_Gear"
            .Top = columnY + 3
            .Left = colPinLeft - spurHubInputX
        End With

        Dim cmbTaperPos2 As New ComboBoxKC
        colSpurExpHub.Add(cmbTaperPos2)

        With cmbTaperPos2
            .Left = colPinLeft
            .Top = columnY
            .Width = defaultWidth * 2 + columnSpacingX
            .Height = defaultHeight

            .Items.Clear()
            For Each value In [Enum].GetValues(GetType(Bushing.MountingStyle))
                .Items.Add(value)
            Next

            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            ' Same PropertyName as the pinion taper combo; only objSpurGear2 and
            ' PinionGearBoth.Gear tell the two apart.
            .PropertyName = "Mounting_Split_Taper_Bushing"
            .FontStyle = FontStyle.Regular
        End With

        ' Leaves columnY one row below the last control; the method does not restore its earlier
        ' value on exit.
        columnY += columnSpacingY

    End Sub

End Module
