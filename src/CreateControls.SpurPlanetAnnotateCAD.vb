' Builds three panels of layout controls for the expanded spur-gear views: a planetary setup
' panel, an annotation panel and a CAD panel. Each routine creates new label, text box and button
' controls or reuses module-level ones, sets their position and size, and adds each to its panel's
' collection (colSpurExpPlanet, colSpurExpAnnotate or colSpurExpCAD). Most input controls are tied
' to a data object through Components plus a PropertyName: objPlanetarySetup, objFormControls,
' objSpurGear1/objSpurGear2 or objOptions. Rows are placed by a running vertical coordinate that
' grows by columnSpacingY per row, and columns come from intFormWidthStandard entries. The shared
' columnY is reset to 90 by both the annotate and CAD routines, and mySpurTabCAD goes into the
' annotate and CAD collections but gets its tabs only in CreateControlsSpurCAD.
Partial Module CreateControls

    ''' <summary>
    ''' Lays out the planetary panel in two columns. The left column holds the picture indexer, then
    ''' one row each for Sun, Planet 1, Planet 2, Ring, Ring Plus, Ratio and Number of Planets. The
    ''' right column, beside the indexer, holds the positions list and the Cancel/OK buttons; each
    ''' control also gets a PropertyName and objPlanetarySetup in its Components.
    ''' </summary>
    Public Sub CreateControlsSpurPlanet()

        Dim newLabel As LabelKC
        Dim newTextBox As TextBoxKC
        ' Running row position; it starts at 45 here and is reset to 45 again when the right-hand
        ' column begins.
        Dim top As Short = 45
        ' Sits 10 px left of the column edge that the annotate and CAD panels use directly.
        Dim left As Short = intFormWidthStandard(1) - 10
        ' Horizontal gap from a row's label to its input; each radio button then sits at left + 65
        ' + singleWidth + 10.
        Dim columnHeaderPlanetary As Short = 65
        Dim singleWidth As Short = defaultWidth

        Dim objPictureIndexer As New PictureIndexerKC
        colSpurExpPlanet.Add(objPictureIndexer)
        With objPictureIndexer
            .Top = top
            .Left = left
            .Width = 240
            .Height = 200
            .intHighLimit = 30
        End With
        ' Rows begin below the 200-px indexer: 45 + 200 + columnSpacingY + 10.
        top += objPictureIndexer.Height + columnSpacingY + 10

        newLabel = New LabelKC
        colSpurExpPlanet.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.Sun.ToString & ":"
            .PropertyName = "Sun"
            .Left = left
            ' Labels are set 3 px lower than the input on the same row; every row in this panel
            ' repeats that offset.
            .Top = top + 3
        End With

        ' nudSun is an existing module-level control, so calling this routine sets its properties
        ' again and adds it to the collection again rather than creating a new one.
        colSpurExpPlanet.Add(nudSun)
        With nudSun
            .IsReadOnly = False
            ' Single-value mode with a starting value of 37; the Sun, planet and Ring boxes all
            ' use this, and only Ring Plus switches to integer mode.
            .blnUseSingleValue = True
            .sngValue = 37
            .Left = left + columnHeaderPlanetary
            .Top = top
            .Width = singleWidth
            .Height = defaultHeight
            .ForPinionGearBoth = PinionGearBoth.Neither
            .Components.Add(objPlanetarySetup)
            .PropertyName = "sngSun"
        End With

        ' The four Auto Adjust radios (Sun, Planet 1, Planet 2, Ring) each list the other three in
        ' colOtherButtons, so every radio knows its three partners.
        colSpurExpPlanet.Add(radSun)
        With radSun
            .Left = left + columnHeaderPlanetary + singleWidth + 10
            .Top = top + 3
            .Height = 16
            .Width = singleWidth
            .Visible = True
            .MouseOverText = "Auto Adjust"
            .Text = "Auto Adjust"
            .colOtherButtons.Add(radPlanet1)
            .colOtherButtons.Add(radPlanet2)
            .colOtherButtons.Add(radRing)
            .Components.Add(objPlanetarySetup)
            ' The radio's PropertyName uses the bln prefix, pairing it with the sng-named numeric
            ' box on the same row.
            .PropertyName = "blnSun"
        End With

        ' Each later row advances by columnSpacingY + 5, a little more than the spacing used in
        ' the annotate panel.
        top += columnSpacingY + 5
        newLabel = New LabelKC
        colSpurExpPlanet.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.Planet_1.ToString & ":"
            .PropertyName = "Planet_1"
            .Left = left
            .Top = top + 3
        End With

        colSpurExpPlanet.Add(nudPlanet1)
        With nudPlanet1
            .IsReadOnly = False
            .blnUseSingleValue = True
            .sngValue = 37
            .Left = left + columnHeaderPlanetary
            .Top = top
            .Width = singleWidth
            .Height = defaultHeight
            .ForPinionGearBoth = PinionGearBoth.Neither
            .PropertyName = "nudPlanet1"
            .Components.Add(objPlanetarySetup)
            ' PropertyName is set twice in this block; the later value, "sngPlanet1", is the one
            ' that stays on the control.
            .PropertyName = "sngPlanet1"
        End With

        colSpurExpPlanet.Add(radPlanet1)
        With radPlanet1
            .Left = left + columnHeaderPlanetary + singleWidth + 10
            .Top = top + 3
            .Height = 16
            .Width = singleWidth
            .Visible = True
            .MouseOverText = "Auto Adjust"
            .Text = "Auto Adjust"
            .colOtherButtons.Add(radSun)
            .colOtherButtons.Add(radPlanet2)
            .colOtherButtons.Add(radRing)
            .Components.Add(objPlanetarySetup)
            .PropertyName = "blnPlanet1"
        End With

        top += columnSpacingY + 5
        newLabel = New LabelKC
        colSpurExpPlanet.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.Planet_2.ToString & ":"
            .PropertyName = "Planet_2"
            .Left = left
            .Top = top + 3
        End With

        colSpurExpPlanet.Add(nudPlanet2)
        With nudPlanet2
            .IsReadOnly = False
            .blnUseSingleValue = True
            .sngValue = 37
            .Left = left + columnHeaderPlanetary
            .Top = top
            .Width = singleWidth
            .Height = defaultHeight
            .ForPinionGearBoth = PinionGearBoth.Neither
            .PropertyName = "sngPlanet2"
            .Components.Add(objPlanetarySetup)
        End With

        colSpurExpPlanet.Add(radPlanet2)
        With radPlanet2
            .Left = left + columnHeaderPlanetary + singleWidth + 10
            .Top = top + 3
            .Height = 16
            .Width = singleWidth
            .Visible = True
            .MouseOverText = "Auto Adjust"
            .Text = "Auto Adjust"
            .colOtherButtons.Add(radSun)
            .colOtherButtons.Add(radPlanet1)
            .colOtherButtons.Add(radRing)
            .Components.Add(objPlanetarySetup)
            .PropertyName = "blnPlanet2"
        End With

        top += columnSpacingY + 5
        newLabel = New LabelKC
        colSpurExpPlanet.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.Ring.ToString & ":"
            .PropertyName = "Ring"
            .Left = left
            .Top = top + 3
        End With

        colSpurExpPlanet.Add(nudRing)
        With nudRing
            ' Ring is the only gear-count box made read-only, and its radio, radRing, is the only
            ' one set Checked.
            .IsReadOnly = True
            .blnUseSingleValue = True
            .sngValue = 37
            .Left = left + columnHeaderPlanetary
            .Top = top
            .Width = singleWidth
            .Height = defaultHeight
            .ForPinionGearBoth = PinionGearBoth.Neither
            .PropertyName = "nudRing"
            .Components.Add(objPlanetarySetup)
            .PropertyName = "sngRing"
        End With

        colSpurExpPlanet.Add(radRing)
        With radRing
            ' Ring is the radio that starts selected; Sun and both planets start unchecked.
            .Checked = True
            .Left = left + columnHeaderPlanetary + singleWidth + 10
            .Top = top + 3
            .Height = 16
            .Width = singleWidth
            .Visible = True
            .MouseOverText = "Auto Adjust"
            .Text = "Auto Adjust"
            .colOtherButtons.Add(radSun)
            .colOtherButtons.Add(radPlanet1)
            .colOtherButtons.Add(radPlanet2)
            .Components.Add(objPlanetarySetup)
            .PropertyName = "blnRing"
        End With

        top += columnSpacingY + 5
        newLabel = New LabelKC
        colSpurExpPlanet.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.Ring_Plus.ToString & ":"
            .PropertyName = "Ring_Plus"
            .Left = left
            .Top = top + 3
        End With

        colSpurExpPlanet.Add(nudRingPlus)
        With nudRingPlus
            .IsReadOnly = False
            ' Ring Plus uses integer mode, so intValue (starting at 0) applies instead of
            ' sngValue.
            .blnUseSingleValue = False
            .intValue = 0
            .Left = left + columnHeaderPlanetary
            .Top = top
            .Width = singleWidth
            .Height = defaultHeight
            .ForPinionGearBoth = PinionGearBoth.Neither
            .PropertyName = "nudRingPlus"
            .Components.Add(objPlanetarySetup)
            .PropertyName = "sngRingPlus"
        End With

        top += columnSpacingY + 5
        newLabel = New LabelKC
        colSpurExpPlanet.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.Ratio.ToString & ":"
            .PropertyName = "Ratio"
            .Left = left
            .Top = top + 3
        End With

        ' The Ratio box is new, read-only and empty at first; its text is filled in elsewhere
        ' through the "Ratio" property of objPlanetarySetup.
        newTextBox = New TextBoxKC
        colSpurExpPlanet.Add(newTextBox)
        With newTextBox
            .IsReadOnly = True
            .Text = ""
            .Left = left + columnHeaderPlanetary
            .Top = top
            .Width = defaultWidth
            .Height = defaultHeight
            .ForPinionGearBoth = PinionGearBoth.Neither
            .Components.Add(objPlanetarySetup)
            .PropertyName = "Ratio"
        End With

        top += columnSpacingY + 5
        newLabel = New LabelKC
        colSpurExpPlanet.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.Number_of_Planets.ToString & ":"
            .PropertyName = "Number_of_Planets"
            .Left = left
            .Top = top + 3
        End With

        colSpurExpPlanet.Add(nudNumberofPlanets)
        ' The planet count is limited to 1–16 and starts at 3.
        With nudNumberofPlanets
            .IsReadOnly = False
            .intValue = 3
            .intHighLimit = 16
            .intLowLimit = 1
            ' This box is placed one extra header width to the right (left + 130), unlike the
            ' other inputs at left + 65.
            .Left = left + 2 * columnHeaderPlanetary
            .Top = top
            .Width = singleWidth
            .Height = defaultHeight
            .ForPinionGearBoth = PinionGearBoth.Neither
            .Components.Add(objPlanetarySetup)
            .PropertyName = "intNumberPlanets"
        End With

        ' Starts the right-hand column at the top again, placed 15 px past the 240-px picture
        ' indexer.
        top = 45

        Dim newLabel2 As LabelKC
        newLabel2 = New LabelKC
        colSpurExpPlanet.Add(newLabel2)
        With newLabel2
            .Text = "Positions (deg)"
            ' This heading has no PropertyName, while the other labels use a language key; its
            ' text is a fixed English string.
            .PropertyName = Nothing
            .Left = left + objPictureIndexer.Width + 15
            .Top = top
        End With

        top += columnSpacingY

        ' The multiline, read-only positions list is 100 px tall and tied to objPlanetarySetup's
        ' "RepeatAngles".
        colSpurExpPlanet.Add(txtPlanetPositions)
        With txtPlanetPositions
            .IsReadOnly = True
            .blnMultiLine = True
            .Top = top
            .Left = left + objPictureIndexer.Width + 15
            .Height = 100
            .Width = singleWidth
            .Components.Add(objPlanetarySetup)
            .PropertyName = "RepeatAngles"
        End With

        Dim newButtonTxt As ButtonTxtKC

        ' The buttons use a fixed top of 360, not the running position: Cancel sits at 360 and OK
        ' at 360 + 40 + columnSpacingY.
        top = 360

        newButtonTxt = New ButtonTxtKC
        colSpurExpPlanet.Add(newButtonTxt)
        With newButtonTxt
            .Top = top
            .Left = left + objPictureIndexer.Width + 15
            .Height = 40
            .Width = 80
            .Text1 = "Cancel"
            .Components.Add(objPlanetarySetup)
            .PropertyName = "btnCancel"
            ' UniqueName gives this Cancel button a name of its own, apart from its PropertyName
            ' "btnCancel".
            .UniqueName = "btnSpurPlanetCancel"
        End With

        top += newButtonTxt.Height + columnSpacingY

        newButtonTxt = New ButtonTxtKC
        colSpurExpPlanet.Add(newButtonTxt)
        With newButtonTxt
            .Top = top
            .Left = left + objPictureIndexer.Width + 15
            .Height = 40
            .Width = 80
            .Text1 = "OK"
            .Components.Add(objPlanetarySetup)
            .PropertyName = "btnOK"
            .UniqueName = "btnSpurPlanetOK"
        End With

    End Sub

    ''' <summary>
    ''' Lays out the annotation panel: the shared CAD tab strip, a property grid, two checkboxes to
    ''' the right of the grid, and a column of four two-line buttons.
    ''' </summary>
    Public Sub CreateControlsSpurAnnotate()

        ' The same mySpurTabCAD instance also goes into colSpurExpCAD, so both panels show the
        ' same Create/Annotate tab strip.
        colSpurExpAnnotate.Add(mySpurTabCAD)

        Dim newPropertyGrid As PropertyGridKC
        newPropertyGrid = New PropertyGridKC
        colSpurExpAnnotate.Add(newPropertyGrid)
        With newPropertyGrid
            .Left = intFormWidthStandard(1)
            .Width = 225
            .Top = 50
            ' Height reads .Top inside the With block, so Top must be set first; it works out to
            ' 500 − 50 − 10 = 440.
            .Height = 500 - .Top - 10
        End With

        '---
        Dim left As Short

        ' left is a Short, so any fractional result assigned to it later is rounded to an integer.
        left = intFormWidthStandard(1)

        '---
        columnY = 90

        ' The checkboxes sit just right of the 225-px grid, starting from the shared columnY of
        ' 90.
        colSpurExpAnnotate.Add(chkForHelicalGear)
        With chkForHelicalGear
            .Left = left + newPropertyGrid.Width
            .Top = columnY
            .Text = objOptions.Language.For_Helical_Gear
            .PropertyName = "For_Helical_Gear"
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(objFormControls)
            .PropertyName = "chkForHelicalGear"
            ' Both checkboxes are tied to objFormControls and marked VisibleEnabledOnExpandedOnly.
            .VisibleEnabledOnExpandedOnly = True
        End With

        columnY += columnSpacingY

        colSpurExpAnnotate.Add(chkLegacyGearTrax)
        With chkLegacyGearTrax
            .Left = left + newPropertyGrid.Width
            .Top = columnY
            .Text = objOptions.Language.Legacy_GearTrax
            .PropertyName = "Legacy_GearTrax"
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(objFormControls)
            .PropertyName = "chkLegacyGearTrax"
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' Three spacings leave a gap below the checkboxes before the first button.
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        ' The button column's left edge is the midpoint between the grid's right edge and
        ' intFormWidthStandard(2), minus 65. For example, with 300 and 800: (300 + 225 + 800) / 2
        ' = 662.5. Assigning that to a Short rounds half to even, giving 662, and 662 − 65 gives
        ' 597.
        left = intFormWidthStandard(1) + newPropertyGrid.Width
        left += intFormWidthStandard(2)
        left = left / 2
        left -= 35 + 30

        Dim newButtonTxt As ButtonTxtKC
        newButtonTxt = New ButtonTxtKC
        colSpurExpAnnotate.Add(newButtonTxt)
        With newButtonTxt
            ' Text1 and Text2 give the button its two lines of text.
            .Text1 = "Load Default"
            .Text2 = "Annotation"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnSpurLoadDefaultAnno"
            .UniqueName = "btnSpurLoadDefaultAnno"
            .Left = left
            .Top = columnY
        End With

        ' Buttons are three spacings apart, and each is 36 px tall with the same left edge.
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY
        newButtonTxt = New ButtonTxtKC
        colSpurExpAnnotate.Add(newButtonTxt)
        With newButtonTxt
            .Text1 = "Save as"
            .Text2 = "Default"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnSpurSaveasDefault"
            .UniqueName = "btnSpurSaveasDefault"
            .Left = left
            .Top = columnY
        End With

        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY
        ' The Insert buttons differ only in their second line, their names and their position.
        newButtonTxt = New ButtonTxtKC
        colSpurExpAnnotate.Add(newButtonTxt)
        With newButtonTxt
            .Text1 = "Insert as"
            .Text2 = "Table"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnSpurInsertasTable"
            .UniqueName = "btnSpurInsertasTable"
            .Left = left
            .Top = columnY
        End With

        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY
        newButtonTxt = New ButtonTxtKC
        colSpurExpAnnotate.Add(newButtonTxt)
        With newButtonTxt
            .Text1 = "Insert as"
            .Text2 = "Text"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnSpurInsertasText"
            .UniqueName = "btnSpurInsertasText"
            .Left = left
            .Top = columnY
        End With

    End Sub

    ''' <summary>
    ''' Sets up the shared tab strip, then lays out the CAD panel: a tooth-pattern combo box, the
    ''' create-mode combo box and button, pinion and gear shrinkage inputs with hint lines, and the
    ''' DXF button and checkbox.
    ''' </summary>
    Public Sub CreateControlsSpurCAD()

        colSpurExpCAD.Add(mySpurTabCAD)

        With mySpurTabCAD
            ' colTabs is cleared first, so calling this again leaves exactly the two tabs instead
            ' of adding more.
            .colTabs.Clear()
            Dim newTabCreate As New TabKC
            newTabCreate.Name = objOptions.Language.Create
            newTabCreate.PropertyName = "Create"
            .colTabs.Add(newTabCreate)
            Dim newTabAnnotate As New TabKC
            newTabAnnotate.Name = objOptions.Language.Annotate
            newTabAnnotate.PropertyName = "Annotate"
            .colTabs.Add(newTabAnnotate)
            .UniqueName = "SpurCAD"
            .Top = 26
            .Height = 20
            .Left = intFormWidthStandard(1)
            ' The strip runs from intFormWidthStandard(1) to 10 px short of
            ' intFormWidthStandard(2).
            .Width = intFormWidthStandard(2) - intFormWidthStandard(1) - 10
            .TextCentered = True
        End With

        Dim left As Short

        ' CAD controls start 50 px in from the column edge until left is reset for the pinion/gear
        ' section.
        left = intFormWidthStandard(1) + 50

        '---
        columnY = 90

        Dim newLabel As LabelKC
        newLabel = New LabelKC
        colSpurExpCAD.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.Tooth_Pattern_in_CAD
            .PropertyName = "Tooth_Pattern_in_CAD"
            .Top = columnY
            .Left = left
        End With
        columnY += columnSpacingY

        Dim newComboBox As ComboBoxKC
        newComboBox = New ComboBoxKC
        colSpurExpCAD.Add(newComboBox)
        With newComboBox
            .Left = left
            .Top = columnY
            .Width = defaultWidth * 2.5
            .Height = defaultHeight
            .Items.Clear()
            ' Lists every TeethToPattern value in the order Enum.GetValues returns them, which is
            ' sorted by underlying value.
            For Each objValue As Object In [Enum].GetValues(GetType(Spur.TeethToPattern))
                .Items.Add(objValue)
            Next
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            ' Both gear objects are in Components and the mode is Both, so this one combo box
            ' serves the pinion and the gear together.
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Teeth_To_Pattern"
            .FontStyle = FontStyle.Regular
        End With

        '---
        columnY += columnSpacingY * 2

        newLabel = New LabelKC
        colSpurExpCAD.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.Create_in_CAD
            .PropertyName = "Create_in_CAD"
            .Top = columnY
            .Left = left
        End With
        columnY += columnSpacingY


        colSpurExpCAD.Add(cboSpurCreate)
        With cboSpurCreate
            .Left = left
            .Top = columnY
            .Width = defaultWidth * 2.5
            .Height = defaultHeight
            .Items.Clear()
            For Each objValue As Object In [Enum].GetValues(GetType(SpurCreateInCAD))
                .Items.Add(objValue)
            Next
            ' Selects the second enum value at first; this needs at least two SpurCreateInCAD
            ' members, or Items(1) throws.
            .Text = .Items(1).ToString
            .Components.Add(objFormControls)
            .PropertyName = "SpurCreateInCAD"
            .FontStyle = FontStyle.Regular
        End With

        columnY += columnSpacingY
        columnY += 50

        colSpurExpCAD.Add(btnSpurCreateInCAD)
        With btnSpurCreateInCAD
            ' Item 0 of ImageListSW is the enabled image and item 1 the disabled image.
            .Image = My.Forms.Form1.ImageListSW.Images.Item(0)
            .ImageDisabled = My.Forms.Form1.ImageListSW.Images.Item(1)
            ' Raised by 20 because columnY was just moved 50 px past the combo box.
            .Top = columnY - 20
            .Width = 111
            .Height = 32
            ' Centers the 111-px button under the combo box, which is 2.5 × defaultWidth wide.
            ' With defaultWidth 80: (200 − 111) / 2 = 44.5, which rounds to 44 as a Short.
            .Left = left + (defaultWidth * 2.5 - .Width) / 2
            .FontStyle = FontStyle.Regular
            .UniqueName = "btnSpurCreateInCAD"
            .MouseOverText = "Create in SOLIDWORKS"
        End With

        columnY += columnSpacingY * 2

        left = intFormWidthStandard(1)
        Dim labelOffset As Short
        labelOffset = 120
        Dim pinionLeft As Short
        ' Labels start at the column edge, the pinion inputs sit 120 px to the right, and the gear
        ' inputs sit a further columnSpacingX past those.
        pinionLeft = left + labelOffset
        Dim gearLeft As Short
        gearLeft = pinionLeft + columnSpacingX

        newLabel = New LabelKC
        colSpurExpCAD.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' The heading is offset by half a box width and center-aligned, so it sits over its
            ' input column.
            .Left = pinionLeft + defaultWidth / 2
            .Text_Alignment = TextAlignment.Center
            .Top = columnY
            .FontSize = 14
        End With

        newLabel = New LabelKC
        colSpurExpCAD.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .Left = gearLeft + defaultWidth / 2
            .Text_Alignment = TextAlignment.Center
            .Top = columnY
            .FontSize = 14
        End With

        columnY += columnSpacingY + 5

        '---
        Dim newTextBox As TextBoxKC
        newTextBox = New TextBoxKC
        colSpurExpCAD.Add(newTextBox)
        With newTextBox
            .IsReadOnly = False
            .Text = ""
            .Left = pinionLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            ' Both shrinkage boxes use the PropertyName "Shrinkage_Rate"; they differ only in the
            ' owning gear object (objSpurGear1 or objSpurGear2) and the Pinion/Gear setting.
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Shrinkage_Rate"
            ' Tab order goes from the pinion box (3) to the gear box (4).
            .TabIndex = 3
        End With

        newLabel = New LabelKC
        colSpurExpCAD.Add(newLabel)
        With newLabel
            .Text = objOptions.Language.Shrinkage_Rate.ToString & ":"
            .PropertyName = "Shrinkage_Rate"
            .Top = columnY + 3
            ' pinionLeft − labelOffset puts the label back at the column edge, to the left of the
            ' box it names.
            .Left = pinionLeft - labelOffset
        End With

        '---
        newTextBox = New TextBoxKC
        colSpurExpCAD.Add(newTextBox)
        With newTextBox
            .IsReadOnly = False
            .Text = ""
            .Left = gearLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Shrinkage_Rate"
            .TabIndex = 4
        End With

        '---
        columnY += columnSpacingY + 5
        Dim newLabel2 As LabelKC
        newLabel2 = New LabelKC
        colSpurExpCAD.Add(newLabel2)
        With newLabel2
            ' These hint lines are fixed English text rather than language entries, and they have
            ' empty PropertyNames.
            .Text = "Must be <= 0.050 (0.0025 = 0.25%)"
            .PropertyName = ""
            .Top = columnY + 3
            .Left = pinionLeft - labelOffset
        End With
        ' The second hint line follows at a tighter spacing (columnSpacingY − 5).
        columnY += columnSpacingY - 5
        '---
        newLabel2 = New LabelKC
        colSpurExpCAD.Add(newLabel2)
        With newLabel2
            .Text = "Used with Create in CAD > Tooth Entities options."
            .PropertyName = ""
            .Top = columnY + 3
            .Left = pinionLeft - labelOffset
        End With

        columnY += 50

        colSpurExpCAD.Add(btnSpurCreateDXF)
        With btnSpurCreateDXF
            ' The DXF button is marked IsPROFeature and uses image 7 of ImageList1 for both the
            ' enabled and disabled states.
            .IsPROFeature = True
            .Image = My.Forms.Form1.ImageList1.Images.Item(7)
            .ImageDisabled = My.Forms.Form1.ImageList1.Images.Item(7)
            .Left = left + 130
            .Top = columnY
            .Width = 37
            .Height = 27
            .FontStyle = FontStyle.Regular
            .UniqueName = "btnSpurCreateDXF"
            .MouseOverText = "Create a DXF file"
        End With

        columnY += 35

        ' This checkbox is tied to objOptions instead of objFormControls, and it sits 50 px in
        ' from the column edge, 35 px below the DXF button.
        colSpurExpCAD.Add(chkSpurCreateDXFSimple)
        With chkSpurCreateDXFSimple
            .IsPROFeature = True
            .Left = left + 50
            .Top = columnY
            .Text = "Basic DXF (for Autodesk products)"
            .MouseOverText = "Creates a single tooth."
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(objOptions)
            .PropertyName = "BasicDXF"
            .PropertyName = "BasicDXF"
            .VisibleEnabledOnExpandedOnly = True
        End With

    End Sub

End Module
