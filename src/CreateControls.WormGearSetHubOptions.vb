' Builds the expanded-view controls for a worm gear set in two groups: hub mounting inputs go into
' colWormGearsExpHub and option inputs go into colWormGearsExpOptions. Placement uses the shared
' module-level cursor columnY, which each row moves down. Wheel inputs sit at columnX2, worm
' inputs at columnX3, and row labels sit columnX1 to the left of columnX2. Every input control
' gets objWorm01 in its Components and a PropertyName. The keyseat depth and width textboxes are
' not created here but reused from module level, so they must already exist before
' CreateControlsWormGearSetHub runs, or the With blocks throw NullReferenceException.
Partial Module CreateControls

    '***********************************************************************************
    Public Sub CreateControlsWormGearSetHub()
        '***********************************************************************************

        Dim lblOptions As New LabelKC
        ' The label is added to the collection before it is configured; the collection holds the
        ' same instance, so the settings below still reach it.
        colWormGearsExpHub.Add(lblOptions)

        With lblOptions
            .Text = objOptions.Language.HUB_MOUNTING.ToString
            .PropertyName = "HUB_MOUNTING"
            ' Centres the title over the hub panel; with hypothetical widths 200, 400 and 700 for
            ' indices 0, 1 and 2, Left = 400 + (700 - 200) / 2 + 30 = 680.
            .Left = intFormWidthWGSHub(1) + (intFormWidthWGSHub(2) - intFormWidthWGSHub(0)) / 2 + 30
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With


        ' The "/" operator gives a Double, and the implicit conversion to Short uses banker's
        ' rounding, so a defaultWidth of 45 gives 130 + 22.5 = 152.5, which is stored as 152.
        Dim columnX1 As Short = 130 + defaultWidth / 2
        ' Offsetting by intFormWidthWGSHub(1) places the hub columns to the right of that width,
        ' and the label position columnX2 - columnX1 works out to exactly intFormWidthWGSHub(1)
        ' before the shifts below.
        Dim columnX2 As Short = intFormWidthWGSHub(1) + columnX1
        Dim columnX3 As Short = columnX2 + columnSpacingX
        ' columnY is not declared here; it is module-level and shared with the other create
        ' routines, so each routine resets it before laying out its rows.
        columnY = 80

        ' Moves the wheel column left and the worm column right by a quarter width each, which
        ' widens the gap between them by half a defaultWidth (30 for a width of 60); the label
        ' offset becomes intFormWidthWGSHub(1) - defaultWidth / 4.
        columnX2 = columnX2 - defaultWidth / 4
        columnX3 = columnX3 + defaultWidth / 4
        Dim lblWheel As New LabelKC
        colWormGearsExpHub.Add(lblWheel)
        With lblWheel
            .Text = objOptions.Language.WHEEL.ToString
            .PropertyName = "WHEEL"
            ' Centre-aligned text starting half a width in from the column lines up the header
            ' over the middle of the textbox below it.
            .Left = columnX2 + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        Dim lblWorm As New LabelKC
        colWormGearsExpHub.Add(lblWorm)
        With lblWorm
            .Text = objOptions.Language.WORM.ToString
            .PropertyName = "WORM"
            .FontSize = 14
            .Left = columnX3 + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' Each columnY += columnSpacingY starts a new row; every control in a row reads columnY
        ' before the next advance.
        columnY += columnSpacingY

        Dim txtWGSBore As New TextBoxKC
        colWormGearsExpHub.Add(txtWGSBore)
        With txtWGSBore
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            ' All inputs register objWorm01 and carry a PropertyName, while labels carry the
            ' Language key they show; for example, the textbox here uses "Bore" and its label uses
            ' "Bore_Diameter".
            .Components.Add(objWorm01)
            .PropertyName = "Bore"
        End With

        Dim lblWGSBore As New LabelKC
        colWormGearsExpHub.Add(lblWGSBore)
        With lblWGSBore
            .Text = objOptions.Language.Bore_Diameter.ToString & ":"
            .PropertyName = "Bore_Diameter"
            ' The 3-pixel offset drops the label text to line up with the textbox beside it.
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        Dim txtWGSBoreWorm As New TextBoxKC
        colWormGearsExpHub.Add(txtWGSBoreWorm)
        With txtWGSBoreWorm
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Bore_Worm"
        End With

        columnY += columnSpacingY

        Dim txtWGSBoreChamfer As New TextBoxKC
        colWormGearsExpHub.Add(txtWGSBoreChamfer)
        With txtWGSBoreChamfer
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Bore_Chamfer"
        End With

        Dim lblWGSBoreChamfer As New LabelKC
        colWormGearsExpHub.Add(lblWGSBoreChamfer)
        With lblWGSBoreChamfer
            .Text = objOptions.Language.Bore_Chamfer.ToString & ":"
            ' Unlike the bore row, this label has the same PropertyName as the wheel textbox above
            ' it, "Bore_Chamfer".
            .PropertyName = "Bore_Chamfer"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        Dim txtWGSBoreChamferWorm As New TextBoxKC
        colWormGearsExpHub.Add(txtWGSBoreChamferWorm)
        With txtWGSBoreChamferWorm
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Bore_Worm_Chamfer"
        End With

        columnY += columnSpacingY
        ' The extra 10 pixels visually separate the bore rows from the first hub side's rows; the
        ' same gap is added before the second hub side and before the keyway block.
        columnY += 10

        ' The hub diameter, projection and chamfer rows have only a wheel input; no worm textbox
        ' is placed at columnX3 for them.
        Dim txtWGSHubDiaHub1 As New TextBoxKC
        colWormGearsExpHub.Add(txtWGSHubDiaHub1)
        With txtWGSHubDiaHub1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Hub_1st_Side_Diameter"
        End With

        Dim lblWGSHubDiaHub1 As New LabelKC
        colWormGearsExpHub.Add(lblWGSHubDiaHub1)
        With lblWGSHubDiaHub1
            .Text = objOptions.Language.Hub_Diameter_1st.ToString & ":"
            .PropertyName = "Hub_Diameter_1st"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        columnY += columnSpacingY

        Dim txtWGSHubProjHub1 As New TextBoxKC
        colWormGearsExpHub.Add(txtWGSHubProjHub1)
        With txtWGSHubProjHub1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Hub_1st_Side_Projection"
        End With

        Dim lblWGSHubProjHub1 As New LabelKC
        colWormGearsExpHub.Add(lblWGSHubProjHub1)
        With lblWGSHubProjHub1
            .Text = objOptions.Language.Hub_Projection_1st.ToString & ":"
            .PropertyName = "Hub_Projection_1st"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        columnY += columnSpacingY

        Dim txtWGSHubChmHub1 As New TextBoxKC
        colWormGearsExpHub.Add(txtWGSHubChmHub1)
        With txtWGSHubChmHub1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Hub_1st_Side_Chamfer"
        End With

        Dim lblWGSHubChmHub1 As New LabelKC
        colWormGearsExpHub.Add(lblWGSHubChmHub1)
        With lblWGSHubChmHub1
            .Text = objOptions.Language.Hub_Chamfer_1st.ToString & ":"
            .PropertyName = "Hub_Chamfer_1st"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        columnY += columnSpacingY

        columnY += 10

        Dim txtWGSHubDiaHub2 As New TextBoxKC
        colWormGearsExpHub.Add(txtWGSHubDiaHub2)
        With txtWGSHubDiaHub2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Hub_2nd_Side_Diameter"
        End With

        Dim lblWGSHubDiaHub2 As New LabelKC
        colWormGearsExpHub.Add(lblWGSHubDiaHub2)
        With lblWGSHubDiaHub2
            .Text = objOptions.Language.Hub_Diameter_2nd.ToString & ":"
            .PropertyName = "Hub_Diameter_2nd"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        columnY += columnSpacingY

        Dim txtWGSHubProjHub2 As New TextBoxKC
        colWormGearsExpHub.Add(txtWGSHubProjHub2)
        With txtWGSHubProjHub2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Hub_2nd_Side_Projection"
        End With

        Dim lblWGSHubProjHub2 As New LabelKC
        colWormGearsExpHub.Add(lblWGSHubProjHub2)
        With lblWGSHubProjHub2
            .Text = objOptions.Language.Hub_Projection_2nd.ToString & ":"
            .PropertyName = "Hub_Projection_2nd"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        columnY += columnSpacingY

        Dim txtWGSHubChmHub2 As New TextBoxKC
        colWormGearsExpHub.Add(txtWGSHubChmHub2)
        With txtWGSHubChmHub2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Hub_2nd_Side_Chamfer"
        End With

        Dim lblWGSHubChmHub2 As New LabelKC
        colWormGearsExpHub.Add(lblWGSHubChmHub2)
        With lblWGSHubChmHub2
            .Text = objOptions.Language.Hub_Chamfer_2nd.ToString & ":"
            .PropertyName = "Hub_Chamfer_2nd"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        columnY += columnSpacingY

        columnY += 10

        ' Shifting columnX1 by the same amount as columnX2 keeps each label's Left (columnX2 -
        ' columnX1) unchanged while the wider combo boxes move left; rounding to Short can still
        ' shift it by a pixel.
        columnX2 -= defaultWidth / 4
        columnX3 -= defaultWidth / 4
        columnX1 -= defaultWidth / 4

        Dim cbxWGSKeyway As New ComboBoxKC
        colWormGearsExpHub.Add(cbxWGSKeyway)
        With cbxWGSKeyway
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight * 1.5
            .Items.Clear()
            ' Enum.GetValues lists every BoreKeyway member in order of its underlying value, so
            ' the items are the enum values themselves rather than strings.
            For Each item In System.Enum.GetValues(GetType(HubBore.BoreKeyway))
                .Items.Add(item)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Keyway"
            .FontStyle = FontStyle.Regular
        End With

        Dim lblWGSKeyway As New LabelKC
        colWormGearsExpHub.Add(lblWGSKeyway)
        With lblWGSKeyway
            .Text = objOptions.Language.Keyway.ToString & ":"
            ' This label shares the PropertyName "Keyway" with the wheel combo box.
            .PropertyName = "Keyway"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        Dim cbxWGSKeywayWorm As New ComboBoxKC
        colWormGearsExpHub.Add(cbxWGSKeywayWorm)
        With cbxWGSKeywayWorm
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight * 1.5
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(HubBore.BoreKeyway))
                .Items.Add(item)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Keyway_Worm"
            .FontStyle = FontStyle.Regular
        End With

        columnY += defaultHeight * 0.5
        columnY += columnSpacingY

        ' The keyseat depth and width boxes are existing module-level instances, set read-only so
        ' the user cannot type into them, and each one is placed in a column of the same row as
        ' its label.
        colWormGearsExpHub.Add(txtWGSKeyseatDepthg)
        With txtWGSKeyseatDepthg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Keyseat_Depth"
        End With

        Dim lblWGSKeywayDepth As New LabelKC
        colWormGearsExpHub.Add(lblWGSKeywayDepth)
        With lblWGSKeywayDepth
            .Text = objOptions.Language.Keyway_Depth.ToString & ":"
            .PropertyName = "Keyway_Depth"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        colWormGearsExpHub.Add(txtWGSKeyseatDepthp)
        With txtWGSKeyseatDepthp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX3
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Keyseat_Depth_Worm"
        End With

        columnY += columnSpacingY

        colWormGearsExpHub.Add(txtWGSKeyseatWidthg)
        With txtWGSKeyseatWidthg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Keyseat_Width"
        End With

        Dim lblWGSKeywayWidth As New LabelKC
        colWormGearsExpHub.Add(lblWGSKeywayWidth)
        With lblWGSKeywayWidth
            .Text = objOptions.Language.Keyway_Width.ToString & ":"
            .PropertyName = "Keyway_Width"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        colWormGearsExpHub.Add(txtWGSKeyseatWidthp)
        With txtWGSKeyseatWidthp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX3
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Keyseat_Width_Worm"
        End With

        columnY += columnSpacingY

        ' Keyway position, bushing side and taper bushing have only a wheel-column control.
        Dim cbxWGSKeywayPos As New ComboBoxKC
        colWormGearsExpHub.Add(cbxWGSKeywayPos)
        With cbxWGSKeywayPos
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(KeywayPos))
                .Items.Add(item)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Keyway_Position"
            .FontStyle = FontStyle.Regular
        End With

        Dim lblWGSKeywayPos As New LabelKC
        colWormGearsExpHub.Add(lblWGSKeywayPos)
        With lblWGSKeywayPos
            .Text = objOptions.Language.Keyway_Position.ToString & ":"
            .PropertyName = "Keyway_Position"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        columnY += columnSpacingY

        ' An extra 5 pixels of spacing sets apart the bushing rows that follow.
        columnY += 5

        Dim cbxWGSBushingSide As New ComboBoxKC
        colWormGearsExpHub.Add(cbxWGSBushingSide)
        With cbxWGSBushingSide
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(HubBore.BushingSide))
                .Items.Add(item)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Mounting_Bushing_Side"
            .FontStyle = FontStyle.Regular
        End With

        Dim lblWGSBushingSide As New LabelKC
        colWormGearsExpHub.Add(lblWGSBushingSide)
        With lblWGSBushingSide
            .Text = objOptions.Language.Bushing_Side_Wheel.ToString & ":"
            .PropertyName = "Bushing_Side_Wheel"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        columnY += columnSpacingY

        columnY += 5

        ' In this row the label is added to the collection before its combo box, the reverse of
        ' the earlier rows.
        Dim lblWGSTaperBushHub As New LabelKC
        colWormGearsExpHub.Add(lblWGSTaperBushHub)
        With lblWGSTaperBushHub
            .Text = objOptions.Language.Taper_Bushing_Wheel.ToString & ":"
            .PropertyName = "Taper_Bushing_Wheel"
            .Top = columnY + 3
            .Left = columnX2 - columnX1
        End With

        Dim cbxWGSTaperBushHub As New ComboBoxKC
        colWormGearsExpHub.Add(cbxWGSTaperBushHub)
        With cbxWGSTaperBushHub
            .Left = columnX2
            .Top = columnY
            ' The width is set so the right edge matches the worm combo boxes: after the shifts,
            ' columnX3 - columnX2 = columnSpacingX + defaultWidth / 2, so columnX2 + 2 *
            ' defaultWidth + columnSpacingX = columnX3 + 1.5 * defaultWidth.
            .Width = defaultWidth * 2 + columnSpacingX
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(Bushing.MountingStyle))
                .Items.Add(item)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Mounting_Split_Taper_Bushing"
            .FontStyle = FontStyle.Regular
        End With

        ' The final advance leaves columnY one row below the last control.
        columnY += columnSpacingY

    End Sub

    '***********************************************************************************
    Public Sub CreateControlsWormGearSetOptions()
        '***********************************************************************************

        Dim columnX4 As Short = 0
        ' With columnX4 fixed at 0, the options column starts exactly at
        ' intFormWidthWGSInspect(1); this uses the inspection width array, not the hub one.
        Dim columnX5 As Short = intFormWidthWGSInspect(1) + columnX4

        ' Options rows start lower than the hub rows, which start at 80, because columnY is reset
        ' to 100.
        columnY = 100

        Dim lblOptions As New LabelKC
        colWormGearsExpOptions.Add(lblOptions)

        With lblOptions
            .Text = objOptions.Language.Options.ToString
            .PropertyName = "Options"
            ' Centres the title between widths 1 and 2 of the inspection array; with hypothetical
            ' widths 300 and 700, Left = 300 + (700 - 300) / 2 - 10 = 490.
            .Left = intFormWidthWGSInspect(1) + (intFormWidthWGSInspect(2) - intFormWidthWGSInspect(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        Dim chkAllowNonIntegerTeeth As New CheckBoxKC
        colWormGearsExpOptions.Add(chkAllowNonIntegerTeeth)
        With chkAllowNonIntegerTeeth
            .Left = columnX5
            .Top = columnY
            ' The caption is a fixed string rather than a Language lookup, so it does not follow
            ' the selected language, unlike every other text in these routines.
            .Text = "Allow Non-integer Number of Teeth"
            .PropertyName = "WGSAllowNonIntegerTeeth"
            .Width = defaultWidth * 2
            ' The height is a fixed 12 pixels instead of defaultHeight, and the width of twice the
            ' default allows room for the long caption.
            .Height = 12
            .Components.Add(objWorm01)
            .VisibleEnabledOnExpandedOnly = True
        End With

    End Sub

End Module
