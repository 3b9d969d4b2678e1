' Builds the custom controls for the sprocket hub export panel and for the belt pulley dialog.
' Each routine creates or reuses a control, gives it absolute coordinates, attaches a source
' object through Components.Add, and gives it a PropertyName key. It then appends the control to a
' module-level collection (colSprocketExpHub, colControlsBeltPulleys or colBeltPulleysExpCAD).
' Vertical placement comes from the shared module variable columnY. Each routine resets columnY to
' its own starting row and then advances it by columnSpacingY, plus fixed gaps, after every row,
' so the order of the steps decides where each row lands. CreateControlsBeltPulleys runs its CAD,
' annotate and hub builders before laying out its own controls. Several controls are module-level
' fields that are reconfigured and re-added on each call rather than newly created, so the same
' instances end up in the collections again.
Partial Module CreateControls

    ''' <summary>
    ''' Lays out the hub export panel as one column of rows, each pairing an input at intX1 with a
    ''' label at intX1 - intWidth. With intWidth = 130, every label starts exactly at
    ''' intFormWidthStandard(1). For example, if intFormWidthStandard(1) is 400, inputs sit at 530
    ''' and labels at 400.
    ''' </summary>
    Public Sub CreateControlsSprocketsHub()

        'Controls for Export Hub Dialog
        colSprocketExpHub.Clear()
        Dim intWidth, intX1, intX2 As Short

        Dim labHubMountingExp As New LabelKC
        colSprocketExpHub.Add(labHubMountingExp)
        With labHubMountingExp
            .Text = objOptions.Language.HUB_MOUNTING.ToString
            .PropertyName = "HUB_MOUNTING"
            ' Centres the heading against the standard form widths. For example, with widths (300,
            ' 400, 700) this gives 400 + (700 - 300) / 2 + 30 = 630.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(0)) / 2 + 30
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            ' The heading is flagged to be visible and enabled only in the expanded state, unlike
            ' the rows below, which leave this flag unset.
            .VisibleEnabledOnExpandedOnly = True
        End With

        intWidth = 130
        intX1 = intFormWidthStandard(1) + intWidth
        intX2 = intX1 + columnSpacingX

        ' columnY is shared module state that other builders also move, so it is reset here to
        ' give the hub rows a fixed starting row of 80.
        columnY = 80

        Dim texBoreDiameterExp As New TextBoxKC
        colSprocketExpHub.Add(texBoreDiameterExp)
        With texBoreDiameterExp
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intX1
            .Width = defaultWidth
            .Height = defaultHeight
            ' The box is tied to objSprocket01, and its PropertyName "Bore" names the value it
            ' stands for on that object. Every hub input below uses the same object with a
            ' different key.
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Bore"
        End With

        Dim labBoreDiameterExp As New LabelKC
        colSprocketExpHub.Add(labBoreDiameterExp)
        With labBoreDiameterExp
            ' Label text comes from the language object, and the label's PropertyName repeats the
            ' name of the Language member used. This holds for every label in this module, so the
            ' two must be changed together.
            .Text = objOptions.Language.Bore_Diameter.ToString & ":"
            .PropertyName = "Bore_Diameter"
            ' The 3-pixel drop lines the label text up with the text inside the neighbouring box.
            ' All label rows use the same offset.
            .Top = columnY + 3
            .Left = intX1 - intWidth
        End With

        ' Advancing columnY after each pair is what moves the next pair down. Leaving out an
        ' increment would stack two rows on top of each other.
        columnY = columnY + columnSpacingY

        '----

        Dim texBoreChamferExp As New TextBoxKC
        colSprocketExpHub.Add(texBoreChamferExp)
        With texBoreChamferExp
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intX1
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Bore_Chamfer"
        End With

        Dim labBoreChamferExp As New LabelKC
        colSprocketExpHub.Add(labBoreChamferExp)
        With labBoreChamferExp
            .Text = objOptions.Language.Bore_Chamfer.ToString & ":"
            .PropertyName = "Bore_Chamfer"
            .Top = columnY + 3
            .Left = intX1 - intWidth
        End With

        columnY = columnY + columnSpacingY

        '---
        columnY = columnY + 10



        Dim texHubDiameter1stSideExp As New TextBoxKC
        colSprocketExpHub.Add(texHubDiameter1stSideExp)
        With texHubDiameter1stSideExp
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intX1
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Hub_1st_Side_Diameter"
        End With

        ' Here the label is added after its textbox, the same order as the other pairs. Code that
        ' walks colSprocketExpHub in order therefore sees the input before its caption.
        Dim labHubDiameter1stSideExp As New LabelKC
        colSprocketExpHub.Add(labHubDiameter1stSideExp)
        With labHubDiameter1stSideExp
            .Text = objOptions.Language.Hub_Diameter_1st.ToString & ":"
            .PropertyName = "Hub_Diameter_1st"
            .Top = columnY + 3
            .Left = intX1 - intWidth
        End With


        columnY = columnY + columnSpacingY

        '-----

        Dim texHubProjection1stSideExp As New TextBoxKC
        colSprocketExpHub.Add(texHubProjection1stSideExp)
        With texHubProjection1stSideExp
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intX1
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Hub_1st_Side_Projection"
        End With

        Dim labHubProjection1stSide As New LabelKC
        colSprocketExpHub.Add(labHubProjection1stSide)
        With labHubProjection1stSide
            .Text = objOptions.Language.Hub_Projection_1st.ToString & ":"
            .PropertyName = "Hub_Projection_1st"
            .Top = columnY + 3
            .Left = intX1 - intWidth

        End With


        columnY = columnY + columnSpacingY

        '----

        Dim texHubChamfer1stSide As New TextBoxKC
        colSprocketExpHub.Add(texHubChamfer1stSide)
        With texHubChamfer1stSide
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intX1
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Hub_1st_Side_Chamfer"
        End With

        Dim labHubChamfer1stSide As New LabelKC
        colSprocketExpHub.Add(labHubChamfer1stSide)
        With labHubChamfer1stSide
            .Text = objOptions.Language.Hub_Chamfer_1st.ToString & ":"
            .PropertyName = "Hub_Chamfer_1st"
            .Top = columnY + 3
            .Left = intX1 - intWidth
        End With

        columnY = columnY + columnSpacingY
        '---
        columnY = columnY + 10

        Dim texHubDiameter2ndSide As New TextBoxKC
        colSprocketExpHub.Add(texHubDiameter2ndSide)
        With texHubDiameter2ndSide
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intX1
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Hub_2nd_Side_Diameter"
        End With

        Dim labHubDiameter2ndSideExp As New LabelKC
        colSprocketExpHub.Add(labHubDiameter2ndSideExp)
        With labHubDiameter2ndSideExp
            .Text = objOptions.Language.Hub_Diameter_2nd.ToString & ":"
            .PropertyName = "Hub_Diameter_2nd"
            .Top = columnY + 3
            .Left = intX1 - intWidth
        End With


        columnY = columnY + columnSpacingY

        '-----

        Dim texHubProjection2ndSideExp As New TextBoxKC
        colSprocketExpHub.Add(texHubProjection2ndSideExp)
        With texHubProjection2ndSideExp
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intX1
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Hub_2nd_Side_Projection"
        End With

        Dim labHubProjection2ndSideExp As New LabelKC
        colSprocketExpHub.Add(labHubProjection2ndSideExp)
        With labHubProjection2ndSideExp
            .Text = objOptions.Language.Hub_Projection_2nd.ToString & ":"
            .PropertyName = "Hub_Projection_2nd"
            .Top = columnY + 3
            .Left = intX1 - intWidth
        End With

        columnY = columnY + columnSpacingY

        '----

        Dim texHubChamfer2ndSideExp As New TextBoxKC
        colSprocketExpHub.Add(texHubChamfer2ndSideExp)
        With texHubChamfer2ndSideExp
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intX1
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Hub_2nd_Side_Chamfer"
        End With

        Dim labHubChamfer2ndSideExp As New LabelKC
        colSprocketExpHub.Add(labHubChamfer2ndSideExp)
        With labHubChamfer2ndSideExp
            .Text = objOptions.Language.Hub_Chamfer_2nd.ToString & ":"
            .PropertyName = "Hub_Chamfer_2nd"
            .Top = columnY + 3
            .Left = intX1 - intWidth
        End With

        columnY = columnY + columnSpacingY

        '-----
        'Keyway inputs
        columnY = columnY + 10
        intX2 = intX2 + defaultWidth * 0.5
        Dim comKeywayExp As New ComboBoxKC
        colSprocketExpHub.Add(comKeywayExp)
        With comKeywayExp
            .Left = intX1
            .Top = columnY
            .Width = defaultWidth * 2
            ' This combo is 1.5 times the default height. The extra half height is added back to
            ' columnY after its label, so the next row clears it.
            .Height = defaultHeight * 1.5
            .Items.Clear()
            ' The items are the enum values themselves, not their names. The selected item is
            ' therefore a BoreKeyway member, and the list follows the order in which
            ' Enum.GetValues returns them (sorted by underlying value).
            For Each objItem In [Enum].GetValues(GetType(HubBore.BoreKeyway)) 'Keyway types
                .Items.Add(objItem)
            Next
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Keyway"
            .FontStyle = FontStyle.Regular
        End With

        Dim labKeywayExp As New LabelKC
        colSprocketExpHub.Add(labKeywayExp)
        With labKeywayExp
            .Text = objOptions.Language.Keyway.ToString & ":"
            .PropertyName = "Keyway"
            .Top = columnY + 3
            .Left = intX1 - intWidth
        End With
        ' Compensates for the taller keyway combo. With a default height of 20, the combo is 30
        ' tall and the next row starts 10 pixels lower than usual.
        columnY = columnY + defaultHeight * 0.5

        columnY = columnY + columnSpacingY


        ' txtSprocketKeyseatDepth is a module-level field, not a local. The same instance is
        ' reconfigured, cleared and added again each time the panel is rebuilt.
        colSprocketExpHub.Add(txtSprocketKeyseatDepth)
        With txtSprocketKeyseatDepth
            ' Keyseat depth and width are set read-only, so the user cannot type into them. They
            ' stay empty here, unlike the editable hub inputs above.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intX1
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Keyseat_Depth"
        End With

        Dim labKeywayDepth As New LabelKC
        colSprocketExpHub.Add(labKeywayDepth)
        With labKeywayDepth
            .Text = objOptions.Language.Keyway_Depth.ToString & ":"
            .PropertyName = "Keyway_Depth"
            .Top = columnY + 3
            .Left = intX1 - intWidth
        End With

        columnY = columnY + columnSpacingY

        '------


        colSprocketExpHub.Add(txtSprocketKeyseatWidth)
        With txtSprocketKeyseatWidth
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intX1
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Keyseat_Width"
        End With

        Dim labKeywayWidth As New LabelKC
        colSprocketExpHub.Add(labKeywayWidth)
        With labKeywayWidth
            .Text = objOptions.Language.Keyway_Width.ToString & ":"
            .PropertyName = "Keyway_Width"
            .Top = columnY + 3
            .Left = intX1 - intWidth

        End With

        columnY = columnY + columnSpacingY

        '-----

        Dim comKeywayPositionExp As New ComboBoxKC
        colSprocketExpHub.Add(comKeywayPositionExp)
        With comKeywayPositionExp
            .Left = intX1
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            ' The position combo lists KeywayPos values the same way the keyway type combo lists
            ' BoreKeyway values, but it uses the normal height, so no compensation follows.
            For Each objItem In [Enum].GetValues(GetType(KeywayPos)) 'Keyway position
                .Items.Add(objItem)
            Next
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Keyway_Position"
            .FontStyle = FontStyle.Regular
        End With

        Dim labKeywayPosition As New LabelKC
        colSprocketExpHub.Add(labKeywayPosition)
        With labKeywayPosition
            .Text = objOptions.Language.Keyway_Position.ToString & ":"
            .PropertyName = "Keyway_Position"
            .Top = columnY + 3
            .Left = intX1 - intWidth


        End With

        columnY = columnY + columnSpacingY

        '---

        Dim comBushingPostionExp As New ComboBoxKC
        colSprocketExpHub.Add(comBushingPostionExp)
        With comBushingPostionExp
            .Left = intX1
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            ' The bushing-side choices come from HubBore.BushingSide, and the combo is bound under
            ' the key "Mounting_Bushing_Side".
            For Each objItem In [Enum].GetValues(GetType(HubBore.BushingSide)) 'Bushing sides
                .Items.Add(objItem)
            Next
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Mounting_Bushing_Side"
            .FontStyle = FontStyle.Regular
        End With

        Dim labBushingPosition As New LabelKC
        colSprocketExpHub.Add(labBushingPosition)
        With labBushingPosition
            .Text = objOptions.Language.Bushing_Side.ToString & ":"
            .PropertyName = "Bushing_Side"
            .Top = columnY + 3
            .Left = intX1 - intWidth

        End With

        columnY = columnY + columnSpacingY

        '----

        Dim labSplitTaperBushingExp As New LabelKC
        ' This caption is added before its combo, unlike the other pairs. Positions are
        ' unaffected, but the collection order is reversed for this row.
        colSprocketExpHub.Add(labSplitTaperBushingExp)
        With labSplitTaperBushingExp
            .Text = objOptions.Language.Split_Taper_Bushing.ToString & ":"
            .PropertyName = "Split_Taper_Bushing"
            .Top = columnY + 3
            .Left = intX1 - intWidth

        End With

        Dim comSplitTaperBushingMountingExp As New ComboBoxKC
        colSprocketExpHub.Add(comSplitTaperBushingMountingExp)
        With comSplitTaperBushingMountingExp
            .Left = intX1
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            ' Mounting styles are taken from Bushing.MountingStyle, bound under the key
            ' "Mounting_Split_Taper_Bushing" on the same sprocket object.
            For Each objItem In [Enum].GetValues(GetType(Bushing.MountingStyle))
                .Items.Add(objItem)
            Next
            .Components.Add(DefaultGTX.objSprocket01)
            .PropertyName = "Mounting_Split_Taper_Bushing"
            .FontStyle = FontStyle.Regular
        End With

        ' The final advance leaves columnY just below the last row, which is where the next
        ' builder would continue if it did not reset columnY.
        columnY = columnY + columnSpacingY

    End Sub

    ''' <summary>
    ''' Runs the CAD, annotate and hub builders first. Then it builds the main pulley dialog in a
    ''' two-column layout: labels at intX - offsetX = 250 - 140 = 110 and inputs at 250. Because
    ''' columnY is reset to 80 here, whatever the sub-builders left in it does not affect this
    ''' layout.
    ''' </summary>
    Public Sub CreateControlsBeltPulleys()

        CreateControlsBeltPulleysCAD()
        CreateControlsBeltPulleysAnnotate()
        CreateControlsBeltPulleysHub()

        'Controls for Belt Pulleys Dialog
        If colControlsBeltPulleys Is Nothing = False Then
            colControlsBeltPulleys.Clear()
        End If

        Dim SH As Short
        SH = 10

        Dim intX As Short = 250

        ' Restarts the shared row counter after the sub-builders have moved it.
        columnY = 80
        Dim offsetX As Short = 140

        Dim labShaftSpacing As New LabelKC
        colControlsBeltPulleys.Add(labShaftSpacing)
        With labShaftSpacing
            .Text = objOptions.Language.Belt_Section.ToString & ":"
            .PropertyName = "Belt_Section"
            .Top = columnY + 3
            .Left = intX - offsetX
        End With

        Dim comBeltType As New ComboBoxKC
        colControlsBeltPulleys.Add(comBeltType)
        With comBeltType

            ' The belt section combo starts half a default width left of the input column and is
            ' 1.5 widths wide, so its right edge lines up with the standard boxes. For example,
            ' with a width of 80 it spans 210 to 330, and the other inputs span 250 to 330.
            .Left = intX - defaultWidth * 0.5
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Items.Clear()
            For Each objItem In [Enum].GetValues(GetType(BeltPulley.BeltType))
                .Items.Add(objItem)
            Next
            .Components.Add(DefaultGTX.objPulley01)
            .PropertyName = "Belt_Section"
            .FontStyle = FontStyle.Regular

        End With

        ' A double row step leaves a blank row between the belt section and the units selector.
        ' The same spacing is used after units and after the deep groove checkbox.
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim labUnits As New LabelKC
        colControlsBeltPulleys.Add(labUnits)
        With labUnits
            .Text = objOptions.Language.Units.ToString & ":"
            .PropertyName = "Units"
            .Top = columnY + 3
            .Left = intX - offsetX
        End With


        Dim comUnits As New ComboBoxKC
        colControlsBeltPulleys.Add(comUnits)
        With comUnits

            .Left = intX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight

            .Items.Clear()
            ' Units are listed as ciUnits enum values, bound to objPulley01 under the key "Units".
            For Each objItem In [Enum].GetValues(GetType(ciUnits))
                .Items.Add(objItem)
            Next

            .Components.Add(DefaultGTX.objPulley01)
            .PropertyName = "Units"
            .FontStyle = FontStyle.Regular

        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim chkDeepGroove As New CheckBoxKC
        colControlsBeltPulleys.Add(chkDeepGroove)
        With chkDeepGroove

            ' The checkbox sits in the label column rather than the input column and is two
            ' default widths wide, so its caption has room to fit.
            .Left = intX - offsetX
            .Top = columnY
            .Text = objOptions.Language.Deep_Groove.ToString & ":"
            .PropertyName = "Deep_Groove"
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(DefaultGTX.objPulley01)
            .PropertyName = "Deep_Groove"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim labNumberOfGrooves As New LabelKC
        colControlsBeltPulleys.Add(labNumberOfGrooves)
        With labNumberOfGrooves
            .Text = objOptions.Language.Number_of_Grooves.ToString & ":"
            .PropertyName = "Number_of_Grooves"
            .Left = intX - offsetX
            .Top = columnY + 3
        End With

        Dim udbNumberOfGrooves As New NumericUpDownBoxKC
        colControlsBeltPulleys.Add(udbNumberOfGrooves)
        With udbNumberOfGrooves
            .IsReadOnly = False
            ' The groove count starts at 20 until the bound object supplies a value.
            .intValue = 20
            .Left = intX
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objPulley01)
            .PropertyName = "Number_Of_Grooves"
            ' The pitch diameter box is given tab index 1 and the groove count 3, so keyboard
            ' focus reaches pitch diameter before the groove count.
            .TabIndex = 3
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 10
        Dim labPitchDiameter As New LabelKC
        colControlsBeltPulleys.Add(labPitchDiameter)
        With labPitchDiameter
            .Text = objOptions.Language.Pitch_Diameter.ToString & ":"
            .PropertyName = "Pitch_Diameter"
            .Left = intX - offsetX
            .Top = columnY + 3
        End With

        Dim texPitchDiameter As New TextBoxKC
        colControlsBeltPulleys.Add(texPitchDiameter)
        With texPitchDiameter
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objPulley01)
            ' Pitch diameter is the editable size input, stored under "Diameter_Pitch" on
            ' objPulley01.
            .PropertyName = "Diameter_Pitch"
            .TabIndex = 1
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 10
        Dim labOutsideDiameter As New LabelKC
        colControlsBeltPulleys.Add(labOutsideDiameter)
        With labOutsideDiameter
            .Text = objOptions.Language.Outside_Diameter.ToString & ":"
            .PropertyName = "Outside_Diameter"
            .Left = intX - offsetX
            .Top = columnY + 3
        End With

        Dim texOutsideDiameter As New TextBoxKC
        colControlsBeltPulleys.Add(texOutsideDiameter)
        With texOutsideDiameter
            ' The outside diameter box is read-only. The user sets pitch diameter, and Pulley_OD
            ' is only displayed.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objPulley01)
            .PropertyName = "Pulley_OD"
            .TabIndex = 1
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 10
        '------------------------------------------------------------

        '--Buttons--
        Dim btnW, btnH, btnX, btnY As Short

        ' btnW is used as the offset from the form's right edge, btnX as the button width, and
        ' btnH as the height. The buttons therefore form a 14-pixel-wide vertical strip 18 pixels
        ' in from the right edge.
        btnW = 18
        btnH = 70
        btnX = 14
        btnY = 24

        colControlsBeltPulleys.Add(btnCADBeltPulley)
        With btnCADBeltPulley
            ' The position depends on Form1.Width at build time, so the side buttons line up with
            ' the form only as wide as it was when this routine ran.
            .Left = Form1.Width - btnW
            .Top = btnY
            .Width = btnX
            .Height = btnH
            .Text = objOptions.Language.CAD.ToString & ":"
            .PropertyName = "CAD"
            ' These buttons are tied to objFormControls instead of the pulley object. The
            ' UniqueName "BeltPulleyCAD" matches the UniqueName given to myBeltPulleyTabCAD in
            ' CreateControlsBeltPulleysCAD.
            .Components.Add(objFormControls)
            .UniqueName = "BeltPulleyCAD"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            ' Vertical text direction lets the caption run along the tall, narrow button.
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        ' Stacking by btnH puts the Hub button directly under the CAD button. With btnY = 24 and a
        ' height of 70, it starts at 94.
        btnY += btnH
        colControlsBeltPulleys.Add(btnHubBeltPulley)
        With btnHubBeltPulley
            .Left = Form1.Width - btnW
            .Top = btnY
            .Width = btnX
            .Height = btnH
            .Text = objOptions.Language.Hub.ToString & ":"
            .PropertyName = "Hub"
            .Components.Add(objFormControls)
            .UniqueName = "BeltPulleyHub"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        btnY += btnH

    End Sub

    ''' <summary>
    ''' Fills colBeltPulleysExpCAD with a two-tab strip, a Create-in-CAD button, a DXF button and a
    ''' basic-DXF checkbox, positioned from intFormWidthStandard(1) and the shared columnY.
    ''' </summary>
    Public Sub CreateControlsBeltPulleysCAD()
        Dim intX As Short

        'Controls on Belt Pulleys dialog
        colBeltPulleysExpCAD.Add(myBeltPulleyTabCAD)

        With myBeltPulleyTabCAD
            ' The tab list is emptied before the Create and Annotate tabs are added, so repeated
            ' calls keep exactly those two tabs on the reused field.
            .colTabs.Clear()
            .colTabs.Add(New TabKC With {.Name = objOptions.Language.Create, .PropertyName = "Create"})

            .colTabs.Add(New TabKC With {.Name = objOptions.Language.Annotate, .PropertyName = "Annotate"})

            .UniqueName = "BeltPulleyCAD"
            .Top = 26
            .Height = 20
            .Left = intFormWidthStandard(1)
            ' The tab strip spans the standard content area minus a 10-pixel margin. For example,
            ' with widths of 400 and 700 it is 290 wide.
            .Width = intFormWidthStandard(2) - intFormWidthStandard(1) - 10
            .TextCentered = True
        End With
        '---------

        intX = intFormWidthStandard(1) + 50

        ' The CAD rows use their own fixed start of 190. The DXF button then drops by
        ' columnSpacingY + 90, and the checkbox by a further 35. With a spacing of 25, this gives
        ' rows at 190, 305 and 340.
        columnY = 190
        colBeltPulleysExpCAD.Add(btnBeltPulleyCreateInCAD)
        With btnBeltPulleyCreateInCAD
            ' Image 0 of ImageListSW is used in the enabled state and image 1 in the disabled
            ' state.
            .Image = Form1.ImageListSW.Images(0)
            .ImageDisabled = Form1.ImageListSW.Images(1)
            .Left = intX + 50
            .Top = columnY
            .Width = 111
            .Height = 32
            .FontStyle = FontStyle.Regular
            .UniqueName = "btnBeltPulleyCreateInCAD"
            .MouseOverText = "Create in SOLIDWORKS"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 90
        colBeltPulleysExpCAD.Add(btnBeltPulleyCreateDXF)
        With btnBeltPulleyCreateDXF
            ' Both the DXF button and the checkbox below are flagged with IsPROFeature. This
            ' button shows the same image, index 7, whether enabled or not.
            .IsPROFeature = True
            .Image = Form1.ImageList1.Images(7)
            .ImageDisabled = Form1.ImageList1.Images(7)
            .Left = intX + 85
            .Top = columnY
            .Width = 37
            .Height = 27
            .FontStyle = FontStyle.Regular
            .UniqueName = "btnBeltPulleyCreateDXF"
            .MouseOverText = "Create a DXF file"
        End With

        columnY = columnY + 35
        colBeltPulleysExpCAD.Add(chkBeltPulleysCreateDXFSimple)
        With chkBeltPulleysCreateDXFSimple
            .IsPROFeature = True
            .Left = intX + 0
            .Top = columnY
            .Text = "Basic DXF (for Autodesk products)"
            .MouseOverText = "Creates a single tooth."
            .Width = defaultWidth * 2
            .Height = 12
            ' The basic-DXF checkbox is bound to objOptions rather than the pulley object, so its
            ' "BasicDXF" value sits with the other options.
            .Components.Add(objOptions)
            .PropertyName = "BasicDXF"
            .PropertyName = "BasicDXF"
            .VisibleEnabledOnExpandedOnly = True

        End With

    End Sub

End Module
