' Builds the gear-belt screens by filling three control collections: one for the annotate page,
' one for the CAD page and one for the hub-mounting page. Each method resets the shared vertical
' cursor columnY, creates controls one below another by advancing columnY in columnSpacingY steps,
' and adds each control to its collection. Editable controls are paired with a data object
' (objGearBelt01, objOptions or objFormControls) through Components and a PropertyName string, so
' each collection holds both the layout and the link to the values shown. The tab strip
' myGearBeltTabCAD is added to both the annotate and the CAD collections, but only
' CreateControlsGearBeltCAD sets its tabs and geometry.
Partial Module CreateControls

    ''' <summary>
    ''' Lays out the annotate page: a property grid on the left and, to its right, a column of four
    ''' buttons with two-part captions, all added to colGearBeltExpAnnotate after the shared tab
    ''' strip.
    ''' </summary>
    Public Sub CreateControlsGearBeltAnnotate()
        With colGearBeltExpAnnotate
            .Add(myGearBeltTabCAD)
            ' The grid starts at the first standard column, is 225 wide and starts at a top of 50.
            ' Its bottom stops 10 short of 500, so its height is 500 - 50 - 10 = 440.
            Dim PropertyGridKC As New PropertyGridKC
            .Add(PropertyGridKC)
            With PropertyGridKC
                .Left = intFormWidthStandard(1)
                .Width = CType(225, Short)
                .Top = CType(50, Short)
                .Height = CType(500 - .Top - 10, Short)
            End With
            Dim left As Short = intFormWidthStandard(1)
            ' Sets only the starting height of the button column: 90 plus four row steps, so the
            ' first button sits four rows below where the CAD page starts its content.
            columnY = 90
            columnY += columnSpacingY
            columnY += columnSpacingY
            columnY += columnSpacingY
            columnY += columnSpacingY
            ' The button column is centred in the gap between the grid's right edge and
            ' intFormWidthStandard(2), then shifted 65 left. For example, with standard columns at
            ' 10 and 600, the edge is 235. The midpoint (235 + 600) / 2 = 417.5 becomes 418 on
            ' conversion to Short, and left ends at 353.
            left = intFormWidthStandard(1) + PropertyGridKC.Width
            left = CType(((left + intFormWidthStandard(2)) / 2), Short)
            left = CType(left - 35 - 30, Short)
            ' Each button is 90 by 36 and carries its caption split across Text1 and Text2. It is
            ' paired with objFormControls, and PropertyName and UniqueName get the same string for
            ' each button.
            Dim btnGearBeltLoadDefaultAnno As New ButtonTxtKC
            .Add(btnGearBeltLoadDefaultAnno)
            With btnGearBeltLoadDefaultAnno
                .Text1 = "Load Default"
                .Text2 = "Annotation"
                .Width = 90
                .Height = 36
                .Components.Add(objFormControls)
                .PropertyName = "btnGearBeltLoadDefaultAnno"
                .UniqueName = "btnGearBeltLoadDefaultAnno"
                .Left = left
                .Top = columnY
            End With
            ' Consecutive buttons start 3 * columnSpacingY apart, measured from top to top,
            ' whatever the 36 height of each button.
            columnY += columnSpacingY
            columnY += columnSpacingY
            columnY += columnSpacingY
            Dim btnGearBeltSaveasDefault As New ButtonTxtKC
            .Add(btnGearBeltSaveasDefault)
            With btnGearBeltSaveasDefault
                .Text1 = "Save as"
                .Text2 = "Default"
                .Width = 90
                .Height = 36
                .Components.Add(objFormControls)
                .PropertyName = "btnGearBeltSaveasDefault"
                .UniqueName = "btnGearBeltSaveasDefault"
                .Left = left
                .Top = columnY
            End With
            columnY += columnSpacingY
            columnY += columnSpacingY
            columnY += columnSpacingY
            Dim btnGearBeltInsertasTable As New ButtonTxtKC
            .Add(btnGearBeltInsertasTable)
            With btnGearBeltInsertasTable
                .Text1 = "Insert as"
                .Text2 = "Table"
                .Width = 90
                .Height = 36
                .Components.Add(objFormControls)
                .PropertyName = "btnGearBeltInsertasTable"
                .UniqueName = "btnGearBeltInsertasTable"
                .Left = left
                .Top = columnY
            End With
            columnY += columnSpacingY
            columnY += columnSpacingY
            columnY += columnSpacingY
            Dim btnGearBeltInsertasText As New ButtonTxtKC
            .Add(btnGearBeltInsertasText)
            With btnGearBeltInsertasText
                .Text1 = "Insert as"
                .Text2 = "Text"
                .Width = 90
                .Height = 36
                .Components.Add(objFormControls)
                .PropertyName = "btnGearBeltInsertasText"
                .UniqueName = "btnGearBeltInsertasText"
                .Left = left
                .Top = columnY
            End With
        End With
    End Sub


    ''' <summary>
    ''' Lays out the CAD page from top to bottom in colGearBeltExpCAD: the tab strip with Create and
    ''' Annotate tabs, a tooth-pattern selector, the create-in-CAD button, and the DXF button with
    ''' its basic-DXF check box.
    ''' </summary>
    Public Sub CreateControlsGearBeltCAD()

        With colGearBeltExpCAD

            .Add(myGearBeltTabCAD)

            With myGearBeltTabCAD
                .colTabs.Clear()
                Dim TabKC As TabKC

                TabKC = New TabKC
                ' Tab captions come from the current language strings, while PropertyName keeps a
                ' fixed key for each tab, so the key stays the same when the language changes.
                TabKC.Name = objOptions.Language.Create
                TabKC.PropertyName = "Create"
                ' colTabs is cleared above, so a second call does not append the two tabs again.
                .colTabs.Add(TabKC)

                TabKC = New TabKC
                TabKC.Name = objOptions.Language.Annotate
                TabKC.PropertyName = "Annotate"
                .colTabs.Add(TabKC)

                .UniqueName = "GearBeltCAD"
                .Top = 26
                .Height = 20
                .Left = intFormWidthStandard(1)
                ' The strip runs from the first standard column to 10 short of the second, at a
                ' fixed top of 26 and a height of 20.
                .Width = CType(intFormWidthStandard(2) - intFormWidthStandard(1) - 10, Short)
                .TextCentered = True
            End With

            ' Content is indented 70 past the first standard column. The combo box placed here is
            ' defaultWidth * 2.2 wide, and both buttons below are centred on that span.
            Dim left As Short = intFormWidthStandard(1) + 70
            columnY = 90

            Dim LabelKC As New LabelKC
            .Add(LabelKC)
            With LabelKC
                .Text = objOptions.Language.Tooth_Pattern_in_CAD.ToString & ":"
                .PropertyName = "Tooth_Pattern_in_CAD"
                .Top = columnY
                .Left = left
            End With

            columnY += columnSpacingY

            Dim ComboBoxKC As New ComboBoxKC
            .Add(ComboBoxKC)
            With ComboBoxKC
                .Left = left
                .Top = columnY
                .Width = defaultWidth * 2.2
                .Height = defaultHeight
                .Items.Clear()
                ' The items are the enum members themselves, sorted by value as Enum.GetValues
                ' returns them, so a selected item is a TeethToPattern value rather than a string.
                For Each EnumMember In [Enum].GetValues(GetType(GearBelt.TeethToPattern))
                    .Items.Add(EnumMember)
                Next
                ' Pairs the combo box with objGearBelt01 under the Teeth_To_Pattern property name.
                .Components.Add(objGearBelt01)
                .PropertyName = "Teeth_To_Pattern"

            End With

            ' Two row steps plus 50 separate the combo box row from the create button.
            columnY += (columnSpacingY * 2)

            columnY += 50
            ' btnGearBeltCreateInCAD is a module-level control that is not created here; this
            ' method only adds, positions and decorates it.
            .Add(btnGearBeltCreateInCAD)
            With btnGearBeltCreateInCAD
                ' Images 0 and 1 of ImageListSW serve as the normal and disabled images of the
                ' button.
                .Image = Form1.ImageListSW.Images.Item(0)
                .ImageDisabled = Form1.ImageListSW.Images.Item(1)
                .Left = left
                .Top = columnY
                .Width = 111
                .Height = 32
                ' Left is recomputed to centre the 111-wide button under the combo box. With a
                ' defaultWidth of 100, the combo box is 220 wide and the button starts (220 - 111)
                ' / 2 = 54.5 past left, so the earlier Left assignment does not last.
                .Left = left + (((defaultWidth * 2.2) - .Width) / 2)
                .FontStyle = Drawing.FontStyle.Regular
                .UniqueName = "btnGearBeltCreateInCAD"
                .MouseOverText = "Create in SOLIDWORKS"
            End With

            columnY += columnSpacingY

            ' One row step plus 90 separates the DXF button from the create button.
            columnY += 90
            .Add(btnGearBeltCreateDXF)
            With btnGearBeltCreateDXF
                ' Both DXF controls set IsPROFeature; the create button above does not.
                .IsPROFeature = True
                .Image = Form1.ImageList1.Images(7)
                ' The disabled image is the same list entry as the normal one, so the DXF button
                ' shows the same image either way.
                .ImageDisabled = Form1.ImageList1.Images(7)
                .Left = left + 80
                .Top = columnY
                .Width = 37
                .Height = 27
                ' Uses the same centring as the create button, with a width of 37. For a
                ' defaultWidth of 100 this gives (220 - 37) / 2 = 91.5 past left, replacing the
                ' left + 80 set above.
                .Left = left + (((defaultWidth * 2.2) - .Width) / 2)
                .FontStyle = Drawing.FontStyle.Regular
                .UniqueName = "btnGearBeltCreateDXF"
                .MouseOverText = "Create a DXF file"
            End With

            ' The check box top is 35 below the DXF button's top, which puts it just under the
            ' button's 27 height.
            columnY += 35
            .Add(chkGearBeltCreateDXFSimple)
            With chkGearBeltCreateDXFSimple
                .IsPROFeature = True
                .Left = left + 0
                .Top = columnY
                .Text = "Basic DXF (for Autodesk products)"
                .MouseOverText = "Creates a single tooth."
                .Width = defaultWidth * 2
                .Height = 12
                ' The check box is paired with objOptions rather than with the gear-belt object,
                ' so the BasicDXF value lives on the options object.
                .Components.Add(objOptions)
                .PropertyName = "BasicDXF"
                .PropertyName = "BasicDXF"
                ' Sets the same VisibleEnabledOnExpandedOnly flag that the hub-page heading uses.
                .VisibleEnabledOnExpandedOnly = True
            End With

        End With

    End Sub

    ''' <summary>
    ''' Lays out the hub-mounting page as two columns: a heading, then rows with a label on the left
    ''' and a text box or combo box at valueLeft. The rows form bore, first-side, second-side,
    ''' keyway and bushing blocks, and every value control is paired with objGearBelt01.
    ''' </summary>
    Public Sub CreateControlsGearBeltHub()

        With colGearBeltExpHub

            ' Each new control is read back with Item(Count). This relies on Add appending at the
            ' end and on the collection being indexed from 1, so that Count names the item just
            ' added.
            .Add(New LabelKC)
            Dim LabelKCGearBeltHub As LabelKC = CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
            With LabelKCGearBeltHub
                .Text = objOptions.Language.HUB_MOUNTING.ToString & ":"
                .PropertyName = "HUB_MOUNTING"
                ' The heading's left is the first standard column, plus half the span from column
                ' 0 to column 2, plus 30. The fractional result is rounded when converted to
                ' Short.
                .Left = CType(intFormWidthStandard(1) + (((intFormWidthStandard(2) - intFormWidthStandard(0)) / 2) + 30), Short)
                .Top = 40
                .FontSize = 16
                .Text_Alignment = TextAlignment.Center
                .VisibleEnabledOnExpandedOnly = True
            End With

            Dim labelWidth As Short = 130
            ' Values start 130 right of the first standard column. Each label is placed at
            ' valueLeft - 130, which puts every label exactly on that column with 130 of room
            ' before its control.
            Dim valueLeft As Short = CType(intFormWidthStandard(1) + labelWidth, Short)
            Dim labelLeft As Short = CType(valueLeft + columnSpacingX, Short)

            ' The hub page starts its rows at 60, just below the heading at 40, rather than at the
            ' 90 the other pages use.
            columnY = 60
            .Add(New TextBoxKC)
            ' Text boxes start empty and editable. Each value control is added before its label,
            ' so in the collection a label directly follows its control.
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), TextBoxKC)
                .IsReadOnly = False
                .Text = ""
                .Top = columnY
                .Left = valueLeft
                .Width = defaultWidth
                .Height = defaultHeight
                .Components.Add(objGearBelt01)
                .PropertyName = "Bore"
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Bore_Diameter.ToString & ":"
                .PropertyName = "Bore_Diameter"
                ' Labels sit 3 below the top of the control in their row.
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            columnY = CType(columnY + columnSpacingY, Short)
            .Add(New TextBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), TextBoxKC)
                .IsReadOnly = False
                .Text = ""
                .Top = columnY
                .Left = valueLeft
                .Width = defaultWidth
                .Height = defaultHeight
                .Components.Add(objGearBelt01)
                .PropertyName = "Bore_Chamfer"
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Bore_Chamfer.ToString & ":"
                .PropertyName = "Bore_Chamfer"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            columnY = CType(columnY + columnSpacingY, Short)
            ' An extra 10 on top of the row step opens a gap between the bore block and the
            ' first-side block. The same gap comes before the second-side block and before the
            ' keyway block.
            columnY = CType(columnY + 10, Short)
            .Add(New TextBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), TextBoxKC)
                .IsReadOnly = False
                .Text = ""
                .Top = columnY
                .Left = valueLeft
                .Width = defaultWidth
                .Height = defaultHeight
                .Components.Add(objGearBelt01)
                .PropertyName = "Hub_1st_Side_Diameter"
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Hub_Diameter_1st.ToString & ":"
                .PropertyName = "Hub_Diameter_1st"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            columnY = CType(columnY + columnSpacingY, Short)
            .Add(New TextBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), TextBoxKC)
                .IsReadOnly = False
                .Text = ""
                .Top = columnY
                .Left = valueLeft
                .Width = defaultWidth
                .Height = defaultHeight
                .Components.Add(objGearBelt01)
                .PropertyName = "Hub_1st_Side_Projection"
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Hub_Projection_1st.ToString & ":"
                .PropertyName = "Hub_Projection_1st"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            columnY = CType(columnY + columnSpacingY, Short)
            .Add(New TextBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), TextBoxKC)
                .IsReadOnly = False
                .Text = ""
                .Top = columnY
                .Left = valueLeft
                .Width = defaultWidth
                .Height = defaultHeight
                .Components.Add(objGearBelt01)
                .PropertyName = "Hub_1st_Side_Chamfer"
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Hub_Chamfer_1st.ToString & ":"
                .PropertyName = "Hub_Chamfer_1st"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            columnY = CType(columnY + columnSpacingY, Short)
            columnY = CType(columnY + 10, Short)
            .Add(New TextBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), TextBoxKC)
                .IsReadOnly = False
                .Text = ""
                .Top = columnY
                .Left = valueLeft
                .Width = defaultWidth
                .Height = defaultHeight
                .Components.Add(objGearBelt01)
                .PropertyName = "Hub_2nd_Side_Diameter"
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Hub_Diameter_2nd.ToString & ":"
                .PropertyName = "Hub_Diameter_2nd"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            columnY = CType(columnY + columnSpacingY, Short)
            .Add(New TextBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), TextBoxKC)
                .IsReadOnly = False
                .Text = ""
                .Top = columnY
                .Left = valueLeft
                .Width = defaultWidth
                .Height = defaultHeight
                .Components.Add(objGearBelt01)
                .PropertyName = "Hub_2nd_Side_Projection"
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Hub_Projection_2nd.ToString & ":"
                .PropertyName = "Hub_Projection_2nd"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            columnY = CType(columnY + columnSpacingY, Short)
            .Add(New TextBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), TextBoxKC)
                .IsReadOnly = False
                .Text = ""
                .Top = columnY
                .Left = valueLeft
                .Width = defaultWidth
                .Height = defaultHeight
                .Components.Add(objGearBelt01)
                .PropertyName = "Hub_2nd_Side_Chamfer"
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Hub_Chamfer_2nd.ToString & ":"
                .PropertyName = "Hub_Chamfer_2nd"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            'Keyway: Keyway_Depth, Keyway_Position, Keyway_Width
            columnY = CType(columnY + columnSpacingY, Short)
            columnY = CType(columnY + 10, Short)

            labelLeft = CType(labelLeft + (defaultWidth * 0.5), Short)

            .Add(New ComboBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), ComboBoxKC)
                .Left = valueLeft
                .Top = columnY
                .Width = CType(defaultWidth * 2, Short)
                .Height = CType(defaultHeight * 1.5, Short)
                .Items.Clear()
                ' Items are the HubBore.BoreKeyway members. The keyway-position, bushing-side and
                ' split-taper-bushing boxes below fill from KeywayPos, HubBore.BushingSide and
                ' Bushing.MountingStyle in the same way.
                For Each EnumMember In [Enum].GetValues(GetType(HubBore.BoreKeyway))
                    .Items.Add(EnumMember)
                Next
                .Components.Add(objGearBelt01)
                .PropertyName = "Keyway"
                .FontStyle = Drawing.FontStyle.Regular
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Keyway.ToString & ":"
                .PropertyName = "Keyway"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            ' The keyway combo box is 1.5 times the default height, so the next row first moves
            ' down an extra defaultHeight * 0.6 and then takes the usual row step.
            columnY = CType(columnY + (defaultHeight * 0.6), Short)
            columnY = CType(columnY + columnSpacingY, Short)
            ' The keyseat depth and width text boxes are module-level controls, not new ones, and
            ' are read-only. Their PropertyName uses Keyseat_* while their labels use the Keyway_*
            ' key.
            .Add(txtGearBeltKeyseatDepth)

            With txtGearBeltKeyseatDepth
                .IsReadOnly = True
                .Text = ""
                .Top = columnY
                .Left = valueLeft
                .Width = defaultWidth
                .Height = defaultHeight
                .Components.Add(objGearBelt01)
                .PropertyName = "Keyseat_Depth"
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Keyway_Depth.ToString & ":"
                .PropertyName = "Keyway_Depth"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            columnY = CType(columnY + columnSpacingY, Short)
            .Add(txtGearBeltKeyseatWidth)

            With txtGearBeltKeyseatWidth
                .IsReadOnly = True
                .Text = ""
                .Top = columnY
                .Left = valueLeft
                .Width = defaultWidth
                .Height = defaultHeight
                .Components.Add(objGearBelt01)
                .PropertyName = "Keyseat_Width"
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Keyway_Width.ToString & ":"
                .PropertyName = "Keyway_Width"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            columnY = CType(columnY + columnSpacingY, Short)
            .Add(New ComboBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), ComboBoxKC)
                .Left = valueLeft
                .Top = columnY
                .Width = CType(defaultWidth * 2, Short)
                .Height = defaultHeight
                .Items.Clear()
                For Each EnumMember In [Enum].GetValues(GetType(KeywayPos))
                    .Items.Add(EnumMember)
                Next
                .Components.Add(objGearBelt01)
                .PropertyName = "Keyway_Position"
                .FontStyle = Drawing.FontStyle.Regular
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Keyway_Position.ToString & ":"
                .PropertyName = "Keyway_Position"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With

            'Mounting_Bushing_Side, Split_Taper_Bushing
            'Bushing_Side
            columnY = CType(columnY + columnSpacingY, Short)
            .Add(New ComboBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), ComboBoxKC)
                .Left = valueLeft
                .Top = columnY
                .Width = CType(defaultWidth * 2, Short)
                .Height = defaultHeight
                .Items.Clear()
                For Each EnumMember In [Enum].GetValues(GetType(HubBore.BushingSide))
                    .Items.Add(EnumMember)
                Next
                .Components.Add(objGearBelt01)
                .PropertyName = "Mounting_Bushing_Side"
                .FontStyle = Drawing.FontStyle.Regular
            End With

            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Bushing_Side.ToString & ":"
                .PropertyName = "Bushing_Side"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With
            'Split_Taper_Bushing
            columnY = CType(columnY + columnSpacingY, Short)
            ' In the split-taper bushing row the label is added before its combo box, the reverse
            ' of every other row, so code walking the collection meets this pair in the opposite
            ' order.
            .Add(New LabelKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), LabelKC)
                .Text = objOptions.Language.Split_Taper_Bushing.ToString & ":"
                .PropertyName = "Split_Taper_Bushing"
                .Top = CType(columnY + 3, Short)
                .Left = CType(valueLeft - 130, Short)
            End With
            .Add(New ComboBoxKC)
            With CType(colGearBeltExpHub.Item(colGearBeltExpHub.Count), ComboBoxKC)
                .Left = valueLeft
                .Top = columnY
                .Width = CType(defaultWidth * 2, Short)
                .Height = defaultHeight
                .Items.Clear()
                For Each EnumMember In [Enum].GetValues(GetType(Bushing.MountingStyle))
                    .Items.Add(EnumMember)
                Next
                .Components.Add(objGearBelt01)
                .PropertyName = "Mounting_Split_Taper_Bushing"
                .FontStyle = Drawing.FontStyle.Regular
            End With

            ' Leaves columnY one row below the last combo box. Because columnY is shared module
            ' state, this is the value the next reader of columnY finds.
            columnY = CType(columnY + columnSpacingY, Short)

        End With

    End Sub


End Module
