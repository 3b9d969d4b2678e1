' Builds the controls for two bevel-gear pages, one for annotation and one for creating the gear
' in CAD, and adds each control to a page collection (colBevelExpAnnotate or colBevelExpCAD)
' without placing it on a form here. Both pages hold the same myBevelTabCAD strip, and
' CreateControlsBevelCAD fills that strip with its Create and Annotate tabs. Controls stack
' downward using the module-level cursor columnY, which each method resets to 90. Horizontal
' positions come from intFormWidthStandard. Each editable control is linked to an object through
' Components and to a member of it by the PropertyName string.
Partial Module CreateControls



    Public Sub CreateControlsBevelAnnotate()

        ' Only the shared tab strip is added here, and its tabs are filled in
        ' CreateControlsBevelCAD.
        colBevelExpAnnotate.Add(myBevelTabCAD)

        Dim pgrdBevelAnno As New PropertyGridKC
        colBevelExpAnnotate.Add(pgrdBevelAnno)
        With pgrdBevelAnno
            .Left = intFormWidthStandard(1)
            .Width = 225
            .Top = 50
            ' The grid starts at 50 and ends 10 short of 500, so its height is 440.
            .Height = 500 - .Top - 10
        End With

        Dim left As Short = intFormWidthStandard(1)
        ' The cursor ends up at 90 plus three row spacings, so the first button starts three rows
        ' below the CAD page's top row.
        columnY = 90
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        ' The button column is centred in the space between the grid's right edge and
        ' intFormWidthStandard(2).
        left = intFormWidthStandard(1) + pgrdBevelAnno.Width

        left = CShort((left + intFormWidthStandard(2)) / 2)
        ' Integer division binds tighter than subtraction, so this subtracts 35 and then 30, which
        ' is 65 in all. For example, with standard widths 200 and 800, the grid edge is 425. The
        ' centre is (425 + 800) / 2 = 612.5, which CShort rounds to 612, and the result is 547.
        left = left - 105 \ 3 - 30

        Dim lblBevelLoadDefaultAnno01 As New ButtonTxtKC
        colBevelExpAnnotate.Add(lblBevelLoadDefaultAnno01)
        With lblBevelLoadDefaultAnno01
            .Text1 = "Load Default"
            .Text2 = "Annotation"
            .Width = 90
            .Height = 36
            ' Each of the four buttons links to objFormControls through the PropertyName given
            ' below it.
            .Components.Add(objFormControls)
            .PropertyName = "btnBevelLoadDefaultAnno"
            .UniqueName = "btnBevelLoadDefaultAnno"
            .Left = left
            .Top = columnY
        End With
        ' Each button is followed by three row spacings, which leaves room for the 36-pixel-high
        ' button before the next one.
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim lblBevelSaveasDefault As New ButtonTxtKC
        colBevelExpAnnotate.Add(lblBevelSaveasDefault)
        With lblBevelSaveasDefault
            .Text1 = "Save as"
            .Text2 = "Default"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnBevelSaveasDefault"
            .UniqueName = "btnBevelSaveasDefault"
            .Left = left
            .Top = columnY
        End With
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim lblBevelInsertasTable As New ButtonTxtKC
        colBevelExpAnnotate.Add(lblBevelInsertasTable)
        With lblBevelInsertasTable
            .Text1 = "Insert as"
            .Text2 = "Table"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnBevelInsertasTable"
            .UniqueName = "btnBevelInsertasTable"
            .Left = left
            .Top = columnY
        End With
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim lblBevelInsertasText As New ButtonTxtKC
        colBevelExpAnnotate.Add(lblBevelInsertasText)
        With lblBevelInsertasText
            .Text1 = "Insert as"
            .Text2 = "Text"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnBevelInsertasText"
            .UniqueName = "btnBevelInsertasText"
            .Left = left
            .Top = columnY
        End With

    End Sub

    Public Sub CreateControlsBevelCAD()

        colBevelExpCAD.Add(myBevelTabCAD)

        With myBevelTabCAD
            ' Clearing first means a repeated call replaces the two tabs instead of adding
            ' duplicates.
            .colTabs.Clear()

            Dim tab01 As New TabKC
            ' The displayed name comes from the current language, while PropertyName keeps a fixed
            ' identifier that does not change with the language.
            tab01.Name = objOptions.Language.Create
            tab01.PropertyName = "Create"
            .colTabs.Add(tab01)

            Dim tab02 As New TabKC
            tab02.Name = objOptions.Language.Annotate
            tab02.PropertyName = "Annotate"
            .colTabs.Add(tab02)

            .UniqueName = "BevelCAD"
            .Top = 26
            .Height = 20
            .Left = intFormWidthStandard(1)
            ' The strip runs from intFormWidthStandard(1) to 10 pixels short of
            ' intFormWidthStandard(2).
            .Width = intFormWidthStandard(2) - intFormWidthStandard(1) - 10
            .TextCentered = True

        End With

        ' All controls on this page share this single left edge, 20 pixels inside the standard
        ' column.
        Dim left As Short = intFormWidthStandard(1) + 20  'this is to define properties in RH Splitter Container

        columnY = 90

        Dim lblTooth_Pattern_in_CAD01 As New LabelKC
        colBevelExpCAD.Add(lblTooth_Pattern_in_CAD01)
        With lblTooth_Pattern_in_CAD01
            .Text = objOptions.Language.Tooth_Pattern_in_CAD.ToString & ":"
            .PropertyName = "Tooth_Pattern_in_CAD"
            .Top = columnY
            .Left = left
        End With

        columnY = columnY + columnSpacingY
        Dim cboTooth_Pattern_in_CAD01 As New ComboBoxKC
        colBevelExpCAD.Add(cboTooth_Pattern_in_CAD01)
        With cboTooth_Pattern_in_CAD01
            .Left = left
            .Top = columnY
            .Width = defaultWidth * 2.2
            .Height = defaultHeight
            .Items.Clear()
            Dim Entry As Object
            ' The enum values themselves are added as items rather than their names, so a
            ' selection is the enum value.
            For Each Entry In [Enum].GetValues(GetType(Bevel.TeethToPattern))
                .Items.Add(Entry)
            Next
            .Components.Add(objBevel01)
            .Components.Add(objBevel02)
            ' Both gear objects are attached, and Both is set, so a change in this box applies to
            ' pinion and gear together.
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Teeth_To_Pattern"
            .FontStyle = FontStyle.Regular
        End With

        ' Each group ends with a double spacing, which sets the next label apart from the control
        ' above it.
        columnY = columnY + columnSpacingY * 2

        Dim lblNumberOfSketches01 As New LabelKC
        colBevelExpCAD.Add(lblNumberOfSketches01)
        With lblNumberOfSketches01
            .Text = objOptions.Language.Number_of_Tooth_Loft_Sketches.ToString & ":"
            .PropertyName = "Number_of_Tooth_Loft_Sketches"
            .Top = columnY
            .Left = left
        End With

        columnY = columnY + columnSpacingY
        Dim txtNumberofSketches01 As New NumericUpDownBoxKC
        colBevelExpCAD.Add(txtNumberofSketches01)
        With txtNumberofSketches01
            .IsReadOnly = False
            ' The box shows 8 until the bound intNumOfSketches value is applied to it.
            .intValue = 8
            .Left = left
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight


            .Components.Add(objBevel01)
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "intNumOfSketches"
            .TabIndex = 3
        End With
        columnY = columnY + columnSpacingY * 2

        Dim lblCreateInCAD01 As New LabelKC
        colBevelExpCAD.Add(lblCreateInCAD01)
        With lblCreateInCAD01
            .Text = objOptions.Language.Create_in_CAD.ToString & ":"
            .PropertyName = "Create_in_CAD"
            .Top = columnY
            .Left = left
        End With

        columnY = columnY + columnSpacingY
        ' cboBevelCreate is a shared field rather than a local, so other code can read the chosen
        ' creation mode from it.
        colBevelExpCAD.Add(cboBevelCreate)
        With cboBevelCreate
            .Left = left
            .Top = columnY
            .Width = defaultWidth * 2.2
            .Height = defaultHeight
            .Items.Clear()
            Dim Entry2nd As Object
            For Each Entry2nd In [Enum].GetValues(GetType(BevelCreateInCAD))
                ' The enum names are shown with underscores replaced by spaces, so the items are
                ' strings rather than enum values.
                .Items.Add(Replace(Entry2nd.ToString, "_", " "))
            Next
            ' The second entry becomes the default, so BevelCreateInCAD must have at least two
            ' members, or the indexing throws.
            .Text = .Items(1).ToString
            .Components.Add(objFormControls)
            .PropertyName = "BevelCreateInCAD"
            .FontStyle = FontStyle.Regular
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + columnSpacingY

        Dim lblcboLoft01 As New LabelKC
        colBevelExpCAD.Add(lblcboLoft01)
        With lblcboLoft01
            .Text = objOptions.Language.Tooth_Cut_Loft_Factor_Inside.ToString & ":"
            .PropertyName = "Tooth_Cut_Loft_Factor_Inside"
            ' This label sits 3 pixels below its row, unlike the earlier labels, which use the row
            ' top.
            .Top = columnY + 3
            .Left = left
        End With

        columnY = columnY + columnSpacingY

        Dim txtLoftInside02 As New TextBoxKC
        colBevelExpCAD.Add(txtLoftInside02)
        With txtLoftInside02
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth
            .Height = defaultHeight
            ' The loft factors are linked to objOptions rather than to the gear objects, so the
            ' value is shared by both gears instead of held per gear.
            .Components.Add(objOptions)
            .PropertyName = "Tooth_Cut_Loft_Factor_Inside"
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + columnSpacingY

        Dim lblcboLoft02 As New LabelKC
        colBevelExpCAD.Add(lblcboLoft02)
        With lblcboLoft02
            .Text = objOptions.Language.Tooth_Cut_Loft_Factor_Outside.ToString & ":"
            .PropertyName = "Tooth_Cut_Loft_Factor_Outside"
            .Top = columnY + 3
            .Left = left
        End With


        columnY = columnY + columnSpacingY
        Dim txtLoftOutside02 As New TextBoxKC
        colBevelExpCAD.Add(txtLoftOutside02)

        With txtLoftOutside02
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objOptions)
            .PropertyName = "Tooth_Cut_Loft_Factor_Outside"
        End With

        columnY = columnY + columnSpacingY * 2

        colBevelExpCAD.Add(btnBevelCreateInCAD)
        With btnBevelCreateInCAD
            ' ImageListSW must hold at least two images, the first for the enabled state and the
            ' second for the disabled state.
            .Image = Form1.ImageListSW.Images(0)
            .ImageDisabled = Form1.ImageListSW.Images(1)
            .Left = left
            ' The button sits 10 pixels below the row, which gives space below the last text box.
            .Top = columnY + 10
            .Width = 111
            .Height = 32

            .FontStyle = FontStyle.Regular
            .UniqueName = "btnBevelCreateInCAD"
            .MouseOverText = "Create in SOLIDWORKS"
        End With

        ' The cursor is left one row past the button for any control placed after this method.
        columnY = columnY + columnSpacingY * 1

    End Sub

End Module
