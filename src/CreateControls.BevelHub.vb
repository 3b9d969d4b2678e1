' Builds the hub-mounting panel for a bevel pinion and gear: it creates labels, text boxes and
' combo boxes, places them in a pinion column and a gear column, and adds every control to
' colBevelExpHub. Each input is tied to objBevel01 with PinionGearBoth.Pinion or to objBevel02
' with PinionGearBoth.Gear, so each PropertyName appears once per side. Rows run top to bottom by
' advancing the shared columnY, and each row's label sits left of the pinion column. The Sub reads
' intFormWidthStandard, defaultWidth, defaultHeight, columnSpacingX, columnSpacingY and
' objOptions.Language, so these must be set before it is called, and it leaves columnY just below
' the last row.
Partial Module CreateControls
    Public Sub CreateControlsBevelHub()
        ' Heading for the whole panel; it is the only control here with
        ' VisibleEnabledOnExpandedOnly set, and its text comes from the language object like every
        ' other label.
        Dim lblHubMounting As New LabelKC
        colBevelExpHub.Add(lblHubMounting)
        With lblHubMounting
            .Text = objOptions.Language.HUB_MOUNTING.ToString
            .PropertyName = "HUB_MOUNTING"
            ' The offset is half the gap between intFormWidthStandard(2) and
            ' intFormWidthStandard(0), plus 30, measured from intFormWidthStandard(1); it uses
            ' none of the column variables below, so moving the columns does not move this
            ' heading.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(0)) / 2 + 30
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With
        ' Each Int16 assignment from a division goes through a Double and is rounded to the
        ' nearest whole number, with halves going to the even number. A result above 32767 throws
        ' an OverflowException.
        Dim startLeft As Int16 = 100 + defaultWidth / 2
        Dim pinionLeft As Int16 = intFormWidthStandard(1) + startLeft
        ' The gear column starts columnSpacingX to the right of the pinion column's start, so the
        ' two columns keep a fixed distance from each other.
        Dim gearLeft As Int16 = pinionLeft + columnSpacingX


        ' columnY is shared state outside this Sub; setting it here fixes the first row regardless
        ' of any value left by earlier layout code.
        columnY = 80

        ' Moving the pinion column left and the gear column right by a quarter width each widens
        ' the gap between them. For example, with defaultWidth 80 the gap grows by 40, and each
        ' label's Left becomes intFormWidthStandard(1) + 120 - 140, which is 20 left of
        ' intFormWidthStandard(1).
        pinionLeft = pinionLeft - defaultWidth / 4
        gearLeft = gearLeft + defaultWidth / 4

        Dim lblPinion As New LabelKC
        colBevelExpHub.Add(lblPinion)
        With lblPinion
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' pinionLeft + defaultWidth / 2 is the horizontal middle of the pinion text boxes
            ' below, so the centred heading lines up over its column. The gear heading does the
            ' same with gearLeft.
            .Left = pinionLeft + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        Dim lblGear As New LabelKC
        colBevelExpHub.Add(lblGear)
        With lblGear
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = gearLeft + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' Each columnSpacingY step starts a new row. The pinion box, its label and the gear box in
        ' that row all share one columnY.
        columnY += columnSpacingY

        ' Pinion and gear boxes in a row share the same PropertyName, here "Bore". Only the
        ' component added and ForPinionGearBoth tell them apart, so both must change together when
        ' a row is copied.
        Dim txtBevelBoreP As New TextBoxKC
        colBevelExpHub.Add(txtBevelBoreP)
        With txtBevelBoreP
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = pinionLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Bore"
        End With
        ' A label's PropertyName is not always the same as its text boxes' name ("Hub_Diameter"
        ' against "Hub_1st_Side_Diameter" further down), so code that looks controls up by name
        ' must use the text boxes' names.
        Dim lblBoreDiameter As New LabelKC
        colBevelExpHub.Add(lblBoreDiameter)
        With lblBoreDiameter
            .Text = objOptions.Language.Bore_Diameter.ToString & ":"
            .PropertyName = "Bore_Diameter"
            .Top = columnY + 3
            ' The 3-pixel drop roughly centres the label text on the taller box. Left = pinionLeft
            ' - startLeft places every row label at one x, at least until the keyway block.
            .Left = pinionLeft - startLeft
        End With


        Dim txtBevelBoreG As New TextBoxKC
        colBevelExpHub.Add(txtBevelBoreG)
        With txtBevelBoreG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = gearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Bore"
        End With
        ' Each row is built in the same order, pinion box, then its label, then gear box, and
        ' every control is added to colBevelExpHub before it is configured.
        columnY += columnSpacingY
        Dim txtBevelChamferP As New TextBoxKC
        colBevelExpHub.Add(txtBevelChamferP)
        With txtBevelChamferP
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = pinionLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Bore_Chamfer"
        End With
        Dim lblBoreChamfer As New LabelKC
        colBevelExpHub.Add(lblBoreChamfer)
        With lblBoreChamfer
            .Text = objOptions.Language.Bore_Chamfer.ToString & ":"
            .PropertyName = "Bore_Chamfer"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With

        Dim txtBevelChamferG As New TextBoxKC
        colBevelExpHub.Add(txtBevelChamferG)
        With txtBevelChamferG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = gearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Bore_Chamfer"
        End With
        columnY += columnSpacingY
        ' The extra 10 pixels separates the bore rows from the hub-side rows that follow.
        columnY = columnY + 10
        Dim txtBevelDiaP As New TextBoxKC
        colBevelExpHub.Add(txtBevelDiaP)
        With txtBevelDiaP
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = pinionLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' These four hub rows carry the "Hub_1st_Side_" prefix on both sides, and their labels
            ' drop that prefix.
            .PropertyName = "Hub_1st_Side_Diameter"
        End With
        Dim lblHubDiameter As New LabelKC
        colBevelExpHub.Add(lblHubDiameter)
        With lblHubDiameter
            .Text = objOptions.Language.Hub_Diameter.ToString & ":"
            .PropertyName = "Hub_Diameter"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With

        Dim txtBevelDiaG As New TextBoxKC
        colBevelExpHub.Add(txtBevelDiaG)
        With txtBevelDiaG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = gearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Hub_1st_Side_Diameter"
        End With

        columnY += columnSpacingY

        Dim txtBevelProjP As New TextBoxKC
        colBevelExpHub.Add(txtBevelProjP)
        With txtBevelProjP
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = pinionLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Hub_1st_Side_Projection"
        End With
        Dim lblHubProjection As New LabelKC
        colBevelExpHub.Add(lblHubProjection)
        With lblHubProjection
            .Text = objOptions.Language.Hub_Projection.ToString & ":"
            .PropertyName = "Hub_Projection"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With

        Dim txtBevelProjG As New TextBoxKC
        colBevelExpHub.Add(txtBevelProjG)
        With txtBevelProjG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = gearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Hub_1st_Side_Projection"
        End With

        columnY += columnSpacingY

        Dim txtBevelChamfP As New TextBoxKC
        colBevelExpHub.Add(txtBevelChamfP)
        With txtBevelChamfP
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = pinionLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Hub_1st_Side_Chamfer"
        End With
        Dim lblHubChamfer As New LabelKC
        colBevelExpHub.Add(lblHubChamfer)
        With lblHubChamfer
            .Text = objOptions.Language.Hub_Chamfer.ToString & ":"
            .PropertyName = "Hub_Chamfer"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With

        Dim txtBevelChamfG As New TextBoxKC
        colBevelExpHub.Add(txtBevelChamfG)
        With txtBevelChamfG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = gearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Hub_1st_Side_Chamfer"
        End With


        ' A second extra 10-pixel gap separates the hub dimensions from the keyway block.
        columnY += columnSpacingY

        columnY = columnY + 10
        ' All three positions shift left by the same quarter width, so pinionLeft - startLeft does
        ' not change and the keyway labels stay aligned with the labels above. The wider combos
        ' that follow keep their centres: a 1.5-width box starting a quarter width further left
        ' has the same middle as a 1-width box did.
        pinionLeft = pinionLeft - defaultWidth / 4
        gearLeft = gearLeft - defaultWidth / 4
        startLeft = startLeft - defaultWidth / 4

        '************  KEYWAY *********************
        Dim cboBevelKeywayp As New ComboBoxKC
        colBevelExpHub.Add(cboBevelKeywayp)
        With cboBevelKeywayp
            .Left = pinionLeft
            .Top = columnY
            ' These keyway combos are also 1.5 times the default height, unlike the later combos
            ' and boxes. That is why columnY gets an extra half height after this row.
            .Width = defaultWidth * 1.5
            .Height = defaultHeight * 1.5
            .Items.Clear()
            ' The list is filled with the enum's values in ascending order of their underlying
            ' numbers. Clearing it first means it holds only those values. Items are enum values
            ' rather than strings, so a selected item can be compared with HubBore.BoreKeyway
            ' members directly.
            For Each item In System.Enum.GetValues(GetType(HubBore.BoreKeyway))
                .Items.Add(item)
            Next

            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Keyway"
            .FontStyle = FontStyle.Regular
        End With
        Dim lblHubKeyway As New LabelKC
        colBevelExpHub.Add(lblHubKeyway)
        With lblHubKeyway
            .Text = objOptions.Language.Keyway.ToString & ":"
            .PropertyName = "Keyway"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With

        Dim cboBevelKeywayg As New ComboBoxKC
        colBevelExpHub.Add(cboBevelKeywayg)
        With cboBevelKeywayg
            .Left = gearLeft
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight * 1.5
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(HubBore.BoreKeyway))
                .Items.Add(item)
            Next
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Keyway"
            .FontStyle = FontStyle.Regular
        End With

        ' The extra half height makes up for the taller keyway combos, so the next row does not
        ' overlap them.
        columnY = columnY + defaultHeight * 0.5

        columnY += columnSpacingY

        ' Unlike the other inputs, the keyseat depth and width boxes are declared outside this Sub
        ' and only configured and added here, so other code can refer to them by name.
        colBevelExpHub.Add(txtBevelKeyseatDepthp)
        With txtBevelKeyseatDepthp
            ' Keyseat depth and width are read-only and start empty, so the user cannot type into
            ' them; any value shown must be written by code.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = pinionLeft
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Keyseat_Depth"
        End With
        Dim lblKeywayDepth As New LabelKC
        colBevelExpHub.Add(lblKeywayDepth)
        With lblKeywayDepth
            .Text = objOptions.Language.Keyway_Depth.ToString & ":"
            .PropertyName = "Keyway_Depth"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With
        colBevelExpHub.Add(txtBevelKeyseatDepthg)
        With txtBevelKeyseatDepthg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = gearLeft
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Keyseat_Depth"
        End With


        columnY += columnSpacingY

        colBevelExpHub.Add(txtBevelKeyseatWidthp)
        With txtBevelKeyseatWidthp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = pinionLeft
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Keyseat_Width"
        End With
        Dim lblKeywayWidth As New LabelKC
        colBevelExpHub.Add(lblKeywayWidth)
        With lblKeywayWidth
            .Text = objOptions.Language.Keyway_Width.ToString & ":"
            .PropertyName = "Keyway_Width"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With
        colBevelExpHub.Add(txtBevelKeyseatWidthg)
        With txtBevelKeyseatWidthg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = gearLeft
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Keyseat_Width"
        End With
        columnY += columnSpacingY

        ' Keyway position uses the KeywayPos enum, not a HubBore enum. Otherwise it follows the
        ' same fill pattern as the keyway combos: one enum entry per item, pinion on objBevel01
        ' and gear on objBevel02.
        Dim cboBevelKeywayposp As New ComboBoxKC
        colBevelExpHub.Add(cboBevelKeywayposp)
        With cboBevelKeywayposp
            .Left = pinionLeft
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(KeywayPos))
                .Items.Add(item)
            Next
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Keyway_Position"
            .FontStyle = FontStyle.Regular
        End With
        Dim lblKeywayPos As New LabelKC
        colBevelExpHub.Add(lblKeywayPos)
        With lblKeywayPos
            .Text = objOptions.Language.Keyway_Position.ToString & ":"
            .PropertyName = "Keyway_Position"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With

        Dim cboBevelKeywayposg As New ComboBoxKC
        colBevelExpHub.Add(cboBevelKeywayposg)
        With cboBevelKeywayposg
            .Left = gearLeft
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(KeywayPos))
                .Items.Add(item)
            Next
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Keyway_Position"
            .FontStyle = FontStyle.Regular
        End With

        columnY += columnSpacingY

        ' Bushing side is stored under "Mounting_Bushing_Side" on both components, while its label
        ' uses "Bushing_Side".
        Dim cboBushingSidep As New ComboBoxKC
        colBevelExpHub.Add(cboBushingSidep)
        With cboBushingSidep
            .Left = pinionLeft
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(HubBore.BushingSide))
                .Items.Add(item)
            Next
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Mounting_Bushing_Side"
            .FontStyle = FontStyle.Regular
        End With
        Dim lblBushing As New LabelKC
        colBevelExpHub.Add(lblBushing)
        With lblBushing
            .Text = objOptions.Language.Bushing_Side.ToString & ":"
            .PropertyName = "Bushing_Side"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With

        Dim cboBushingSideg As New ComboBoxKC
        colBevelExpHub.Add(cboBushingSideg)
        With cboBushingSideg
            .Left = gearLeft
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(HubBore.BushingSide))
                .Items.Add(item)
            Next
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Mounting_Bushing_Side"
            .FontStyle = FontStyle.Regular
        End With

        ' The taper-bushing selections take a full row each, pinion first and then gear, with 5
        ' extra pixels of spacing between them.
        columnY = columnY + columnSpacingY + 5
        Dim lblTaperBushingPinion As New LabelKC
        colBevelExpHub.Add(lblTaperBushingPinion)
        With lblTaperBushingPinion
            .Text = objOptions.Language.Taper_Bushing_Pinion.ToString & ":"
            .PropertyName = "Taper_Bushing_Pinion"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With
        Dim cboTaperBushingPinion As New ComboBoxKC
        colBevelExpHub.Add(cboTaperBushingPinion)
        With cboTaperBushingPinion
            .Left = pinionLeft
            .Top = columnY
            ' The width spans both columns. With A as the original pinion start, this combo runs
            ' from A - defaultWidth/2 to A + columnSpacingX + 1.5 * defaultWidth, which is exactly
            ' where the gear keyway combos end.
            .Width = defaultWidth * 2 + columnSpacingX
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(Bushing.MountingStyle))
                .Items.Add(item)
            Next
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Mounting_Split_Taper_Bushing"
            .FontStyle = FontStyle.Regular
        End With

        columnY = columnY + columnSpacingY + 5
        Dim lblTaperBushingGear As New LabelKC
        colBevelExpHub.Add(lblTaperBushingGear)
        With lblTaperBushingGear
            .Text = objOptions.Language.Taper_Bushing_Gear.ToString & ":"
            .PropertyName = "Taper_Bushing_Gear"
            .Top = columnY + 3
            .Left = pinionLeft - startLeft
        End With
        ' Even though it is placed at pinionLeft, this combo belongs to the gear: objBevel02 and
        ' PinionGearBoth.Gear set which side it affects, not its position.
        Dim cboTaperBushingGear As New ComboBoxKC
        colBevelExpHub.Add(cboTaperBushingGear)
        With cboTaperBushingGear
            .Left = pinionLeft
            .Top = columnY
            .Width = defaultWidth * 2 + columnSpacingX
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(Bushing.MountingStyle))
                .Items.Add(item)
            Next
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Mounting_Split_Taper_Bushing"
            .FontStyle = FontStyle.Regular
        End With

        ' Moving columnY one more step below the final row leaves it ready for any layout code
        ' that runs after this Sub.
        columnY += columnSpacingY


    End Sub


End Module
