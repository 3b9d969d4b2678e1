' Builds the controls for two expanded belt-pulley panels, one for annotation and one for hub
' mounting. Each sub creates or reuses custom controls, sizes and positions them, binds them to a
' data object through Components.Add plus a PropertyName, and appends them to that panel's
' collection. Vertical layout runs on the shared module-level cursor columnY, stepped by
' columnSpacingY. Both subs reset it to a fixed start before use, so they can be called in either
' order. Both also read shared layout values (intFormWidthStandard, defaultWidth, defaultHeight)
' and shared objects (objFormControls, objPulley01) that must be set beforehand.
Option Explicit On
Imports System.Drawing
Partial Module CreateControls

    ''' <summary>
    ''' Lays out a property grid on the left and a single column of four two-line buttons to its
    ''' right, all added to colBeltPulleysExpAnnotate.
    ''' </summary>
    Public Sub CreateControlsBeltPulleysAnnotate()

        ' myBeltPulleyTabCAD is an existing instance, not created here, so it must be constructed
        ' before this sub runs; it is the first entry in the collection.
        colBeltPulleysExpAnnotate.Add(myBeltPulleyTabCAD)

        'PROPERTY GRID
        Dim myPropertyGrid As New PropertyGridKC
        colBeltPulleysExpAnnotate.Add(myPropertyGrid)
        With myPropertyGrid
            .Left = intFormWidthStandard(1)
            .Width = 225
            .Top = 50
            ' The height is derived from Top, so moving the grid keeps its bottom edge fixed at
            ' 490: 500 - 50 - 10 = 440 tall.
            .Height = 500 - .Top - 10
        End With

        'BUTTONS
        Dim lInputX As Short = intFormWidthStandard(1)

        ' The first button's top is 90 plus four row spacings, which places the button column
        ' below the top of the property grid.
        columnY = 90
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        ' The gap runs from the grid's right edge to intFormWidthStandard(2); its midpoint is then
        ' shifted left by 65.
        lInputX = intFormWidthStandard(1) + myPropertyGrid.Width
        lInputX = (lInputX + intFormWidthStandard(2)) / 2
        lInputX = lInputX - 35 - 30

        Dim myAnnotateButton1 As New ButtonTxtKC
        colBeltPulleysExpAnnotate.Add(myAnnotateButton1)
        With myAnnotateButton1
            .Text1 = "Load Default"
            .Text2 = "Annotation"
            .Width = 90
            .Height = 36
            ' Binding to objFormControls rather than to the pulley ties the buttons to the
            ' form-level object. The identifier string below is the only setting besides text and
            ' Top that differs between the four buttons.
            .Components.Add(objFormControls)
            .PropertyName = "btnBeltPulleysLoadDefaultAnno"
            .UniqueName = "btnBeltPulleysLoadDefaultAnno"
            .Left = lInputX
            .Top = columnY
        End With

        ' Buttons are spaced three rows apart. They stay clear of each other only while 3 *
        ' columnSpacingY is at least the 36-pixel button height.
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim myAnnotateButton2 As New ButtonTxtKC
        colBeltPulleysExpAnnotate.Add(myAnnotateButton2)
        With myAnnotateButton2
            .Text1 = "Save as"
            .Text2 = "Default"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnBeltPulleysSaveasDefault"
            .UniqueName = "btnBeltPulleysSaveasDefault"
            .Left = lInputX
            .Top = columnY
        End With

        ' Same three-row step as above, so all four buttons share one pitch and the same Left.
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim myAnnotateButton3 As New ButtonTxtKC
        colBeltPulleysExpAnnotate.Add(myAnnotateButton3)
        With myAnnotateButton3
            .Text1 = "Insert as"
            .Text2 = "Table"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnBeltPulleysInsertasTable"
            .UniqueName = "btnBeltPulleysInsertasTable"
            .Left = lInputX
            .Top = columnY
        End With

        ' The last three-row step. columnY ends at the fourth button's top and is not advanced
        ' further.
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim myAnnotateButton4 As New ButtonTxtKC
        colBeltPulleysExpAnnotate.Add(myAnnotateButton4)
        With myAnnotateButton4
            .Text1 = "Insert as"
            .Text2 = "Text"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnBeltPulleysInsertasText"
            .UniqueName = "btnBeltPulleysInsertasText"
            .Left = lInputX
            .Top = columnY
        End With

    End Sub
    ''' <summary>
    ''' Fills colBeltPulleysExpHub with a heading, then rows that pair a text box or combo box with
    ''' a label placed lSpacing02 to its left. Rows are grouped by bore, first hub side, second hub
    ''' side, keyway and bushing, with 10 extra pixels between groups.
    ''' </summary>
    Public Sub CreateControlsBeltPulleysHub()

        'HUB

        Dim myLabel01 As New LabelKC
        colBeltPulleysExpHub.Add(myLabel01)
        With myLabel01
            .Text = objOptions.Language.HUB_MOUNTING.ToString
            .PropertyName = "HUB_MOUNTING"
            ' Left edge is intFormWidthStandard(1) plus half the span from (0) to (2), plus 30.
            ' Example: with standards 0, 10 and 400 the label sits at 10 + 200 + 30 = 240.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(0)) / 2 + 30
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            ' This label is only visible and enabled while the panel is expanded. The other
            ' controls here leave that setting alone.
            .VisibleEnabledOnExpandedOnly = True
        End With

        Dim lSpacing02 As Short = 130
        Dim lBoxLeft As Short = intFormWidthStandard(1) + lSpacing02
        Dim lBoxRight As Short = lBoxLeft + columnSpacingX
        ' Resetting the cursor makes this panel's layout independent of wherever the annotate sub
        ' left columnY.
        columnY = 60

        Dim myTextBox01 As New TextBoxKC
        colBeltPulleysExpHub.Add(myTextBox01)
        With myTextBox01
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = lBoxLeft
            .Width = defaultWidth
            .Height = defaultHeight
            ' Each input is bound to objPulley01 through its PropertyName. The text is cleared
            ' here rather than filled with a value.
            .Components.Add(objPulley01)
            .PropertyName = "Bore"
        End With

        Dim mylabel02 As New LabelKC
        colBeltPulleysExpHub.Add(mylabel02)
        With mylabel02
            .Text = "Bore Diameter:"
            ' The 3-pixel drop lines up the label text with the text inside the box on the same
            ' row.
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With

        columnY = columnY + columnSpacingY
        Dim myTextBox02 As New TextBoxKC
        colBeltPulleysExpHub.Add(myTextBox02)
        With myTextBox02
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = lBoxLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objPulley01)
            .PropertyName = "Bore_Chamfer"
        End With

        Dim mylabel03 As New LabelKC
        colBeltPulleysExpHub.Add(mylabel03)
        With mylabel03
            .Text = "Bore Chamfer:"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With

        columnY = columnY + columnSpacingY
        ' The extra 10 pixels separate the bore pair from the first-hub group.
        columnY = columnY + 10
        Dim myTextBox03 As New TextBoxKC
        colBeltPulleysExpHub.Add(myTextBox03)
        With myTextBox03
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = lBoxLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objPulley01)
            .PropertyName = "Hub_1st_Side_Diameter"
        End With

        Dim mylabel04 As New LabelKC
        colBeltPulleysExpHub.Add(mylabel04)
        With mylabel04
            .Text = "1st Hub Diameter:"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With

        columnY = columnY + columnSpacingY
        Dim myTextBox04 As New TextBoxKC
        colBeltPulleysExpHub.Add(myTextBox04)
        With myTextBox04
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = lBoxLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objPulley01)
            .PropertyName = "Hub_1st_Side_Projection"
        End With

        Dim mylabel05 As New LabelKC
        colBeltPulleysExpHub.Add(mylabel05)
        With mylabel05
            .Text = "1st Hub Projection:"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With


        columnY = columnY + columnSpacingY
        Dim myTextBox05 As New TextBoxKC
        colBeltPulleysExpHub.Add(myTextBox05)
        With myTextBox05
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = lBoxLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objPulley01)
            .PropertyName = "Hub_1st_Side_Chamfer"
        End With

        Dim mylabel06 As New LabelKC
        colBeltPulleysExpHub.Add(mylabel06)
        With mylabel06
            .Text = "1st Hub Chamfer:"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With

        columnY = columnY + columnSpacingY
        ' The extra 10 pixels separate the first-hub group from the second-hub group.
        columnY = columnY + 10
        Dim myTextBox06 As New TextBoxKC
        colBeltPulleysExpHub.Add(myTextBox06)
        With myTextBox06
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = lBoxLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objPulley01)
            .PropertyName = "Hub_2nd_Side_Diameter"
        End With

        Dim mylabel07 As New LabelKC
        colBeltPulleysExpHub.Add(mylabel07)
        With mylabel07
            .Text = "2nd Hub Diameter:"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With

        columnY = columnY + columnSpacingY
        Dim myTextBox07 As New TextBoxKC
        colBeltPulleysExpHub.Add(myTextBox07)
        With myTextBox07
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = lBoxLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objPulley01)
            .PropertyName = "Hub_2nd_Side_Projection"
        End With

        Dim mylabel08 As New LabelKC
        colBeltPulleysExpHub.Add(mylabel08)
        With mylabel08
            .Text = "2nd Hub Projection:"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With


        columnY = columnY + columnSpacingY
        Dim myTextBox08 As New TextBoxKC
        colBeltPulleysExpHub.Add(myTextBox08)
        With myTextBox08
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = lBoxLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objPulley01)
            .PropertyName = "Hub_2nd_Side_Chamfer"
        End With

        Dim mylabel09 As New LabelKC
        colBeltPulleysExpHub.Add(mylabel09)
        With mylabel09
            .Text = "2nd Hub Chamfer:"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With

        columnY = columnY + columnSpacingY
        ' The extra 10 pixels separate the second-hub group from the keyway rows.
        columnY = columnY + 10

        lBoxRight = lBoxRight + defaultWidth * 0.5
        Dim myCombobox01 As New ComboBoxKC
        colBeltPulleysExpHub.Add(myCombobox01)
        With myCombobox01
            .Left = lBoxLeft
            .Top = columnY
            .Width = defaultWidth * 2.5
            .Height = (defaultHeight * 1.5)
            ' Clearing first means a repeated call does not duplicate entries. The items are the
            ' enum values themselves, in Enum.GetValues order (sorted by underlying value), not
            ' their names as strings.
            .Items.Clear()
            For Each myValue In [Enum].GetValues(GetType(HubBore.BoreKeyway))
                .Items.Add(myValue)
            Next
            .Components.Add(objPulley01)
            .PropertyName = "Keyway"
            .FontStyle = FontStyle.Regular
        End With

        Dim myLabel10 As New LabelKC
        colBeltPulleysExpHub.Add(myLabel10)
        With myLabel10
            .Text = objOptions.Language.Keyway.ToString & ":"
            .PropertyName = "Keyway"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With

        ' Skips the extra half row taken by the taller combo, then a normal row plus the 10-pixel
        ' group gap.
        columnY = columnY + defaultHeight * 0.5
        columnY += (columnSpacingY + 10)

        ' This is a shared module-level text box that is reused, not created, so it must exist
        ' before this sub runs. It is read-only, so the keyseat depth shown here cannot be typed
        ' in.
        colBeltPulleysExpHub.Add(txtBeltPulleyKeyseatDepth)
        With txtBeltPulleyKeyseatDepth
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = lBoxLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objPulley01)
            .PropertyName = "Keyseat_Depth"
        End With

        Dim myLabel11 As New LabelKC
        colBeltPulleysExpHub.Add(myLabel11)
        With myLabel11
            .Text = objOptions.Language.Keyway_Depth.ToString & ":"
            ' The label's PropertyName key is separate from the bound box's key "Keyseat_Depth".
            .PropertyName = "Keyway_Depth"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With


        columnY += columnSpacingY

        ' Same reuse and read-only setup as the depth box, bound to Keyseat_Width.
        colBeltPulleysExpHub.Add(txtBeltPulleyKeyseatWidth)
        With txtBeltPulleyKeyseatWidth
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = lBoxLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objPulley01)
            .PropertyName = "Keyseat_Width"
        End With

        Dim myLabel12 As New LabelKC
        colBeltPulleysExpHub.Add(myLabel12)
        With myLabel12
            .Text = objOptions.Language.Keyway_Width.ToString & ":"
            .PropertyName = "Keyway_Width"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With

        ' The extra 10 pixels separate the keyway rows from the bushing group.
        columnY = columnY + (columnSpacingY + 10)

        Dim myCombobox02 As New ComboBoxKC
        colBeltPulleysExpHub.Add(myCombobox02)
        With myCombobox02
            .Left = lBoxLeft
            .Top = columnY
            .Width = defaultWidth * 2.5
            ' This combo is one normal row high, so the next step needs only columnSpacingY.
            .Height = defaultHeight
            .Items.Clear()
            For Each myValue In [Enum].GetValues(GetType(HubBore.BushingSide))
                .Items.Add(myValue)
            Next
            .Components.Add(objPulley01)
            .PropertyName = "Mounting_Bushing_Side"
            .FontStyle = FontStyle.Regular
        End With

        Dim myLabel13 As New LabelKC
        colBeltPulleysExpHub.Add(myLabel13)
        With myLabel13
            .Text = objOptions.Language.Bushing_Side.ToString & ":"
            .PropertyName = "Bushing_Side"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With

        columnY = columnY + columnSpacingY

        ' In this row the label is added to the collection before its combo box, the reverse of
        ' every other row.
        Dim myLabel14 As New LabelKC
        colBeltPulleysExpHub.Add(myLabel14)
        With myLabel14
            .Text = objOptions.Language.Split_Taper_Bushing.ToString & ":"
            .PropertyName = "Split_Taper_Bushing"
            .Top = columnY + 3
            .Left = lBoxLeft - lSpacing02
        End With

        Dim myCombobox03 As New ComboBoxKC
        colBeltPulleysExpHub.Add(myCombobox03)
        With myCombobox03
            .Left = lBoxLeft
            .Top = columnY
            .Width = defaultWidth * 2.5
            .Height = defaultHeight
            .Items.Clear()
            For Each myValue In [Enum].GetValues(GetType(Bushing.MountingStyle))
                .Items.Add(myValue)
            Next
            .Components.Add(objPulley01)
            .PropertyName = "Mounting_Split_Taper_Bushing"
            .FontStyle = FontStyle.Regular
        End With

        ' Leaves the cursor one row below the last combo box.
        columnY = columnY + columnSpacingY

    End Sub

End Module
