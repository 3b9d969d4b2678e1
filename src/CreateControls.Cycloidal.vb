' Builds three control sets for the cycloidal part of the form: a parameter column, a CAD creation
' panel and an annotation panel, each held in its own module-level collection.
' CreateControlsCycloidal builds the two panels first, then fills the column. Layout works
' top-down through the shared columnY, so the order of the blocks sets their vertical order. Both
' panels start with the same tab strip, myCycloidalTabCAD. Value controls add objCycloidalSet to
' their Components and name a PropertyName on it, while buttons add objFormControls and carry a
' UniqueName.
Imports System.Runtime.InteropServices
Imports GearTrax.PARAMETER_FILE_NAME

Partial Module CreateControls

#Region "Cycloidal"
    Public Sub CreateControlsCycloidal()
        ' The panel builders run first because each one resets columnY itself; the column layout
        ' then sets columnY to 40, so whatever position they leave behind is discarded.
        CreateControlsCycloidalExpCAD()
        CreateControlsCycloidalExpAnnotate()
        ' Clearing first means a repeated call rebuilds the column rather than adding a second
        ' copy of every control to the collection.
        If Not colControlsCycloidal Is Nothing Then colControlsCycloidal.Clear()

        ' Labels sit at intRight - intLabelOffset = 210 - 160 = 50 and single-width value boxes
        ' sit at intRight = 210, which leaves 160 pixels for each label's text.
        Dim intLeft As Int16 = 10
        Dim intRight As Int16 = 210
        columnY = 40
        Dim intLabelOffset As Int16 = 160

        Dim objLabel As New LabelKC
        colControlsCycloidal.Add(objLabel)
        With objLabel
            .Text = objOptions.Language.Type_of_Set.ToString & ":"
            .PropertyName = "Type_of_Set"
            ' The label is dropped 3 pixels below the row top so its text lines up with the taller
            ' box beside it.
            .Top = columnY + 3
            .Left = intRight - intLabelOffset
        End With
        ' Here the row advances between label and combo, so this combo sits on its own row under
        ' its label rather than beside it.
        columnY += columnSpacingY

        Dim objCboTypeOfSet As New ComboBoxKC
        colControlsCycloidal.Add(objCboTypeOfSet)
        With objCboTypeOfSet
            .Left = intRight - intLabelOffset
            .Top = columnY
            ' The combo starts at the label column (50), not at 210, and is three default widths
            ' wide so the longer enum names fit.
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            ' Each enum value is added as an item in declaration order, so the list order follows
            ' the order of CycloidalSet.TypeOfSet.
            For Each item In System.Enum.GetValues(GetType(CycloidalSet.TypeOfSet))
                .Items.Add(item)
            Next
            .Components.Add(objCycloidalSet)
            .PropertyName = "Type_of_Set"
            .FontStyle = Drawing.FontStyle.Regular
        End With
        columnY += columnSpacingY
        ' Adds an extra 10 pixels of space after the wide combo before the next group.
        columnY += 10

        Dim objLabelTangency As New LabelKC
        colControlsCycloidal.Add(objLabelTangency)
        With objLabelTangency
            .Text = objOptions.Language.Type_of_Tangency.ToString & ":"
            .PropertyName = "Type_of_Tangency"
            .Top = columnY + 3
            .Left = intRight - intLabelOffset
        End With
        columnY += columnSpacingY

        Dim objCboTangency As New ComboBoxKC
        colControlsCycloidal.Add(objCboTangency)
        With objCboTangency
            .Left = intRight - intLabelOffset
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(CycloidalSet.CycloidTangency))
                .Items.Add(item)
            Next
            .Components.Add(objCycloidalSet)
            ' The label's key is "Type_of_Tangency" but the combo's PropertyName is "Tangency";
            ' only the combo's name is added alongside objCycloidalSet, so the two do not need to
            ' match.
            .PropertyName = "Tangency"
            .FontStyle = Drawing.FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 10

        Dim objLabelLobes As New LabelKC
        colControlsCycloidal.Add(objLabelLobes)
        With objLabelLobes
            .Text = objOptions.Language.Number_of_Lobes.ToString & ":"
            .PropertyName = "Number_of_Lobes"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim objNumericLobesBox As New NumericUpDownBoxKC
        colControlsCycloidal.Add(objNumericLobesBox)
        With objNumericLobesBox
            .IsReadOnly = False
            ' Starts the box at 12 before objCycloidalSet is added to its Components and its
            ' PropertyName is set.
            .intValue = 12
            .Left = intRight
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            ' The value name is "intLobes", unlike the label's "Number_of_Lobes"; renaming either
            ' side has to be done with this pairing in mind.
            .PropertyName = "intLobes"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim objLabelRatio As New LabelKC
        colControlsCycloidal.Add(objLabelRatio)
        With objLabelRatio
            .Text = objOptions.Language.Ratio.ToString & ":"
            .PropertyName = "Ratio"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim objTextboxRatio As New TextBoxKC
        colControlsCycloidal.Add(objTextboxRatio)
        With objTextboxRatio
            ' Read-only: the user cannot type a ratio in this box, and it starts out blank.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intRight
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            .PropertyName = "Ratio"
        End With
        columnY += columnSpacingY
        columnY += 5

        ' This label is a module-level field rather than a new local, so the same object is
        ' repositioned and added again on each rebuild.
        colControlsCycloidal.Add(lblPitchDiameterofPins)
        With lblPitchDiameterofPins
            .Text = objOptions.Language.Pitch_Diameter_of_Pins.ToString & ":"
            .PropertyName = "Pitch_Diameter_of_Pins"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim textPitchDiaPins As New TextBoxKC
        colControlsCycloidal.Add(textPitchDiaPins)
        With textPitchDiaPins
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intRight
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            ' The box's PropertyName is "Pitch_Diameter", not the label's
            ' "Pitch_Diameter_of_Pins".
            .PropertyName = "Pitch_Diameter"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim labelClearance As New LabelKC
        colControlsCycloidal.Add(labelClearance)
        With labelClearance
            ' This is the only label here with fixed text rather than text from
            ' objOptions.Language, and it has no trailing colon.
            .Text = "Clearance"
            .PropertyName = "Clearance"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim textClearance As New TextBoxKC
        colControlsCycloidal.Add(textClearance)
        With textClearance
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intRight
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            .PropertyName = "Clearance"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim labelPinDia As New LabelKC
        colControlsCycloidal.Add(labelPinDia)
        With labelPinDia
            .Text = objOptions.Language.Pin_Diameter.ToString & ":"
            .PropertyName = "Pin_Diameter"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim textPinDia As New TextBoxKC
        colControlsCycloidal.Add(textPinDia)
        With textPinDia
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intRight
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            .PropertyName = "Pin_Diameter"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim labelEccenRad As New LabelKC
        colControlsCycloidal.Add(labelEccenRad)
        With labelEccenRad
            .Text = objOptions.Language.Eccentric_Radius.ToString & ":"
            .PropertyName = "Eccentric_Radius"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim textEccenRad As New TextBoxKC
        colControlsCycloidal.Add(textEccenRad)
        With textEccenRad
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intRight
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            .PropertyName = "Eccentric_Radius"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim labelThickness As New LabelKC
        colControlsCycloidal.Add(labelThickness)
        With labelThickness
            .Text = objOptions.Language.Thickness.ToString & ":"
            .PropertyName = "Thickness"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim textThickness As New TextBoxKC
        colControlsCycloidal.Add(textThickness)
        With textThickness
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intRight
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            .PropertyName = "Thickness"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim labelBore As New LabelKC
        colControlsCycloidal.Add(labelBore)
        With labelBore
            .Text = objOptions.Language.Bore_Diameter.ToString & ":"
            .PropertyName = "Bore_Diameter"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim textBore As New TextBoxKC
        colControlsCycloidal.Add(textBore)
        With textBore
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = intRight
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            ' The value name is "Bore", while the label uses "Bore_Diameter".
            .PropertyName = "Bore"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim labelRd As New LabelKC
        colControlsCycloidal.Add(labelRd)
        With labelRd
            .Text = objOptions.Language.r1.ToString & ":"
            .PropertyName = "r1"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim textRd As New TextBoxKC
        colControlsCycloidal.Add(textRd)
        With textRd
            ' The r1 and r2 boxes are read-only, like the ratio box, so they only show values.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intRight
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            .PropertyName = "r1"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim labelRc As New LabelKC
        colControlsCycloidal.Add(labelRc)
        With labelRc
            .Text = objOptions.Language.r2.ToString & ":"
            .PropertyName = "r2"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim textRc As New TextBoxKC
        colControlsCycloidal.Add(textRc)
        With textRc
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intRight
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            .PropertyName = "r2"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim labelPtsPerLobe As New LabelKC
        colControlsCycloidal.Add(labelPtsPerLobe)
        With labelPtsPerLobe
            .Text = objOptions.Language.Points_per_Lobe.ToString & ":"
            .PropertyName = "Points_per_Lobe"
            .Left = intRight - intLabelOffset
            .Top = columnY + 3
        End With

        Dim numericPtsPerLobe As New NumericUpDownBoxKC
        colControlsCycloidal.Add(numericPtsPerLobe)
        With numericPtsPerLobe
            .IsReadOnly = False
            ' Like the lobe box, this starts at 12; it is paired with "intPointsPerLobes".
            .intValue = 12
            .Left = intRight
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objCycloidalSet)
            .PropertyName = "intPointsPerLobes"
        End With
        columnY += columnSpacingY
        columnY += 5

        Dim objLabelUnitsbase As New LabelKC
        colControlsCycloidal.Add(objLabelUnitsbase)
        With objLabelUnitsbase
            .Text = objOptions.Language.Units.ToString & ":"
            .PropertyName = "Units"
            .Top = columnY + 3
            .Left = intRight - intLabelOffset
        End With

        ' Unlike the two combos above, the units combo sits beside its label at intRight and is
        ' one default width wide.
        Dim comboUnitsbase As New ComboBoxKC
        colControlsCycloidal.Add(comboUnitsbase)
        With comboUnitsbase
            .Left = intRight
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(ciUnits))
                .Items.Add(item)
            Next
            .Components.Add(objCycloidalSet)
            .PropertyName = "Units"
            .FontStyle = Drawing.FontStyle.Regular
        End With

        Dim intRightInset As Int16 = 18
        Dim intButtonHeight As Int16 = 70
        Dim intButtonWidth As Int16 = 14
        Dim intButtonTop As Int16 = 24

        ' btnCADcycloidal is a module-level field; it goes into the same column collection and is
        ' positioned against the form edge rather than against columnY.
        colControlsCycloidal.Add(btnCADcycloidal)
        With btnCADcycloidal
            ' Places the button 18 pixels in from Form1's current right edge, so the value depends
            ' on the form width when this method runs.
            .Left = Form1.Width - intRightInset
            .Top = intButtonTop
            .Width = intButtonWidth
            .Height = intButtonHeight
            .Text = "CAD"
            .Components.Add(objFormControls)
            ' The UniqueName "CycloidalCAD" matches the one given to myCycloidalTabCAD in
            ' CreateControlsCycloidalExpCAD.
            .UniqueName = "CycloidalCAD"
            .FontStyle = Drawing.FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            ' The button is 14 wide and 70 tall, so its text is drawn vertically.
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        intButtonTop += intButtonHeight
    End Sub
    ''' <summary>
    ''' Builds the annotation panel: a property grid on the left and a column of four two-line
    ''' buttons centred in the space to its right.
    ''' </summary>
    Public Sub CreateControlsCycloidalExpAnnotate()
        If Not colCycloidalExpAnnotate Is Nothing Then colCycloidalExpAnnotate.Clear()
        ' The shared tab strip is added first, so this panel shows the same Create/Annotate tabs
        ' as the CAD panel.
        colCycloidalExpAnnotate.Add(myCycloidalTabCAD)

        Dim myPropertyGridCycloidal As New PropertyGridKC
        colCycloidalExpAnnotate.Add(myPropertyGridCycloidal)

        With myPropertyGridCycloidal
            .Left = intFormWidthStandard(1)
            .Width = 225
            .Top = 50
            ' Height works out to 500 - 50 - 10 = 440, which keeps the grid's bottom 10 pixels
            ' above a 500-pixel line.
            .Height = 500 - .Top - 10
        End With

        '---
        '11/25/15 Format the text so that it is in the center of the columnY
        '---
        Dim columnX As Int16 = intFormWidthStandard(1)
        ' The buttons start three rows below 90, clear of the tab strip at 26 and the grid's top
        ' at 50.
        columnY = 90
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        ' Starts from the grid's right edge, since the buttons are centred in the gap between the
        ' grid and intFormWidthStandard(2).
        columnX = intFormWidthStandard(1) + myPropertyGridCycloidal.Width
        ' Takes the midpoint of that gap. The Double result is rounded on storage into Int16, so
        ' with intFormWidthStandard(1) = 300 and (2) = 700: (525 + 700) / 2 = 612.5, which is
        ' stored as 612 (ties go to even).
        columnX = (columnX + intFormWidthStandard(2)) / 2
        ' Moves left by 55 from the midpoint. With a 90-wide button, the button's centre ends up
        ' 10 pixels left of the midpoint, e.g. a left edge of 557 for the numbers above.
        columnX = columnX - 35 - 20

        Dim btnCycloidalLoadDefaultAnno As New ButtonTxtKC
        colCycloidalExpAnnotate.Add(btnCycloidalLoadDefaultAnno)
        With btnCycloidalLoadDefaultAnno
            .Text1 = "Load Default"
            .Text2 = "Annotation"
            .Width = 90
            .Height = 36
            ' Each button's PropertyName and UniqueName are the same string, and objFormControls
            ' is added to its Components.
            .Components.Add(objFormControls)
            .PropertyName = "btnCycloidalLoadDefaultAnno"
            .UniqueName = "btnCycloidalLoadDefaultAnno"
            .Left = columnX
            .Top = columnY

        End With
        ' Three row spacings between buttons leave room for the 36-pixel button height plus a gap.
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim btnCycloidalSaveasDefault As New ButtonTxtKC
        colCycloidalExpAnnotate.Add(btnCycloidalSaveasDefault)
        With btnCycloidalSaveasDefault
            .Text1 = "Save as"
            .Text2 = "Default"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnCycloidalSaveasDefault"
            .UniqueName = "btnCycloidalSaveasDefault"
            .Left = columnX
            .Top = columnY
        End With
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY



        Dim btnCycloidalInsertasTable As New ButtonTxtKC
        colCycloidalExpAnnotate.Add(btnCycloidalInsertasTable)

        With btnCycloidalInsertasTable
            .Text1 = "Insert as"
            .Text2 = "Table"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnCycloidalInsertasTable"
            .UniqueName = "btnCycloidalInsertasTable"
            .Left = columnX
            .Top = columnY
        End With
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim btnCycloidalInsertasText As New ButtonTxtKC
        colCycloidalExpAnnotate.Add(btnCycloidalInsertasText)
        With btnCycloidalInsertasText
            .Text1 = "Insert as"
            .Text2 = "Text"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnCycloidalInsertasText"
            .UniqueName = "btnCycloidalInsertasText"
            .Left = columnX
            .Top = columnY

        End With

    End Sub
    ''' <summary>
    ''' Builds the Create panel: the shared tab strip, a combo choosing what to create, a create
    ''' button and a PRO-only DXF button with its option checkbox.
    ''' </summary>
    Public Sub CreateControlsCycloidalExpCAD()
        If Not colCycloidalExpCAD Is Nothing Then colCycloidalExpCAD.Clear()
        colCycloidalExpCAD.Add(myCycloidalTabCAD)

        '---
        'Tabs
        '---
        With myCycloidalTabCAD
            ' Clearing the tabs before adding them keeps a rebuild from doubling the two tabs,
            ' since myCycloidalTabCAD persists between calls.
            .colTabs.Clear()
            ' Tab captions come from the language options, and the fixed PropertyName keys
            ' "Create" and "Annotate" do not change with the language.
            .colTabs.Add(New TabKC With {.Name = objOptions.Language.Create, .PropertyName = "Create"})
            .colTabs.Add(New TabKC With {.Name = objOptions.Language.Annotate, .PropertyName = "Annotate"})

            .UniqueName = "CycloidalCAD"
            .Top = 26
            .Height = 20
            .Left = intFormWidthStandard(1)
            ' The strip spans from intFormWidthStandard(1) to 10 pixels short of
            ' intFormWidthStandard(2).
            .Width = intFormWidthStandard(2) - intFormWidthStandard(1) - 10
            .TextCentered = True

        End With
        Dim columnX As Int16 = intFormWidthStandard(1) + 70
        ' Resets columnY, so this panel's layout does not depend on whatever ran before it.
        columnY = 90

        Dim labelCycloidalCreateinCAD As New LabelKC
        colCycloidalExpCAD.Add(labelCycloidalCreateinCAD)

        With labelCycloidalCreateinCAD
            .Text = objOptions.Language.Create_in_CAD.ToString & ":"
            .PropertyName = "Create_in_CAD"
            .Top = columnY
            .Left = columnX
        End With

        columnY += columnSpacingY

        colCycloidalExpCAD.Add(cboCycloidalCreateInCAD)
        With cboCycloidalCreateInCAD
            .Left = columnX
            .Top = columnY
            .Width = defaultWidth * 2.2
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(CycloidalCreation))
                .Items.Add(item)
            Next
            ' Selects the second enum value as the starting choice; CycloidalCreation must
            ' therefore have at least two members, or Items(1) throws.
            .Text = .Items(1).ToString
            .Components.Add(objCycloidalSet)
            .PropertyName = "Create_Lobes_and_or_Pins"
        End With
        columnY += columnSpacingY
        ' A 50-pixel gap separates the create button from the combo above it.
        columnY += 50


        colCycloidalExpCAD.Add(btnCycloidalCreateInCAD)
        With btnCycloidalCreateInCAD
            .Image = Form1.ImageListSW.Images(0)
            .ImageDisabled = Form1.ImageListSW.Images(1)
            .Top = columnY
            .Width = 111
            .Height = 32
            ' Centres the 111-wide button under the combo, which is defaultWidth * 2.2 wide. With
            ' defaultWidth = 60 the offset is (132 - 111) / 2 = 10.5.
            .Left = columnX + (defaultWidth * 2.2 - .Width) / 2
            .FontStyle = System.Drawing.FontStyle.Regular
            .UniqueName = "btnCycloidalCreateInCAD"
            .MouseOverText = "Create in SOLIDWORKS"
        End With
        columnY += columnSpacingY
        ' A 90-pixel gap puts the DXF button well below the create button.
        columnY += 90

        colCycloidalExpCAD.Add(btnCycloidalCreateDXF)
        With btnCycloidalCreateDXF
            .IsPROFeature = True
            .Image = Form1.ImageList1.Images(7)
            ' The enabled and disabled images are the same picture, so its state is not shown by
            ' the icon.
            .ImageDisabled = Form1.ImageList1.Images(7)
            .Top = columnY
            .Width = 37
            .Height = 27
            ' The same centring formula is applied with this button's own 37-pixel width.
            .Left = columnX + (defaultWidth * 2.2 - .Width) / 2
            .FontStyle = System.Drawing.FontStyle.Regular
            .UniqueName = "btnCycloidalCreateDXF"
            .MouseOverText = "Create a DXF file"
        End With
        columnY += 35

        colCycloidalExpCAD.Add(chkCycloidalCreateDXFSimple)
        With chkCycloidalCreateDXFSimple
            .IsPROFeature = True
            .Left = columnX + 0
            .Top = columnY
            .Text = "Basic DXF (for Autodesk products)"
            .MouseOverText = "Creates a single tooth."
            .Width = defaultWidth * 2
            .Height = 12
            ' Unlike the other inputs, this checkbox adds objOptions to its Components, not
            ' objCycloidalSet, with the PropertyName "BasicDXF".
            .Components.Add(objOptions)
            .PropertyName = "BasicDXF"
            .PropertyName = "BasicDXF"
            ' Marked to be visible and enabled only when expanded, the opposite setting to the
            ' column's CAD button, which clears VisibleEnabledOnRetractedOnly.
            .VisibleEnabledOnExpandedOnly = True
        End With
    End Sub
#End Region
End Module
