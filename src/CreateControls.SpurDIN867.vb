' Builds the DIN 867 tolerance section for a spur gear pair as a grid of rows, each with a caption
' label and a pinion control in one column and a gear control in the next. Every label, combo box
' and text box is appended to colSpurExpDIN in creation order. Each input is bound to objSpurGear1
' (pinion) or objSpurGear2 (gear) through Components, ForPinionGearBoth and a Propertyname shared
' by both controls of a row. Positions come from intFormWidthStandard and the shared columnY,
' which advances by columnSpacingY per row and is left one row below the last row when the method
' ends.
Partial Module CreateControls


    Public Sub CreateControlsSpurDIN867()

        Dim headerSpurDIN867 As New LabelKC
        ' The control is added to the collection before its properties are set, so the collection
        ' holds the same object that the With block then configures.
        colSpurExpDIN.Add(headerSpurDIN867)
        With headerSpurDIN867
            .text = "Tolerances DIN 867, " & um
            ' Puts the title between the first and second standard form widths, 10 units left of
            ' their midpoint; with widths of 400 and 800 this gives 400 + 200 - 10 = 590.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            ' The title is the only control here flagged VisibleEnabledOnExpandedOnly.
            .Top = 40
            .fontSize = 16
            .text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' width reserved for the labels
        Dim labelWidth As Short = 200
        ' width of a data column
        Dim columnWidth As Short = defaultWidth
        ' place 1st data column in column x1. 
        Dim x1 As Short = intFormWidthStandard(1) + labelWidth - 25
        ' place 2nd data column in column x2. 
        Dim x2 As Short = x1 + columnWidth + 5
        ' columnY is shared state, not a local, and is reset here so the section always starts at
        ' 70 whatever earlier code left in it.
        columnY = 70


        Dim headerSpur1 As New LabelKC
        colSpurExpDIN.Add(headerSpur1)
        With headerSpur1
            .text = objOptions.Language.PINION.ToString()
            .Propertyname = "PINION"
            ' The header's left edge is set half a column width inside the pinion column, using
            ' defaultWidth, which columnWidth was set from above.
            .Left = x1 + defaultWidth / 2
            .Top = columnY
            .fontSize = 14
            .text_Alignment = TextAlignment.Center
        End With

        Dim headerSpur2 As New LabelKC
        colSpurExpDIN.Add(headerSpur2)
        With headerSpur2
            .text = objOptions.Language.GEAR.ToString()
            .Propertyname = "GEAR"
            .fontSize = 14
            .Left = x2 + defaultWidth / 2
            .Top = columnY
            .text_Alignment = TextAlignment.Center
        End With

        columnY += (columnSpacingY - 0)

        'input data dinnumber

        Dim LabelGearToothQuality As New LabelKC
        colSpurExpDIN.Add(LabelGearToothQuality)
        With LabelGearToothQuality
            .text = objOptions.Language.Gear_Tooth_Quality.ToString() & ":"
            .Propertyname = "Gear_Tooth_Quality"
            .Left = x1 - labelWidth
            ' Labels sit 3 units lower than the controls on the same row, which are placed at
            ' columnY itself.
            .Top = columnY + 3
        End With

        Dim ComboBoxGearToothQualityP As New ComboBoxKC
        colSpurExpDIN.Add(ComboBoxGearToothQualityP)
        With ComboBoxGearToothQualityP
            .Left = x1
            .Top = columnY
            .Width = columnWidth
            .Height = defaultHeight
            .Items.Clear()

            ' Enum values come in as Object, so the comparison with 200 is late bound against the
            ' member's numeric value; members at 200 or above are not offered.
            For Each enumVar As Object In [Enum].GetValues(GetType(Spur.DIN))
                If enumVar < 200 Then .Items.Add(enumVar)
            Next
            ' The pinion box is tied to objSpurGear1 and the gear box to objSpurGear2 under the
            ' same Propertyname, so one row edits the same property on both gears.
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .Propertyname = "Gear_Tooth_Quality"
            .FontStyle = FontStyle.Regular

        End With

        Dim ComboBoxGearToothQualityG As New ComboBoxKC
        colSpurExpDIN.Add(ComboBoxGearToothQualityG)
        With ComboBoxGearToothQualityG
            .Left = x2
            .Top = columnY
            .Width = columnWidth
            .Height = defaultHeight
            .Items.Clear()

            For Each enumVar As Object In [Enum].GetValues(GetType(Spur.DIN))
                If enumVar < 200 Then .Items.Add(enumVar)
            Next
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .Propertyname = "Gear_Tooth_Quality"
            .FontStyle = FontStyle.Regular
        End With

        columnY += columnSpacingY
        'input data DINAlowanceSeries

        Dim LabelSeriesAllowance As New LabelKC
        colSpurExpDIN.Add(LabelSeriesAllowance)
        With LabelSeriesAllowance
            .Text = objOptions.Language.Series_Allowance.ToString() & ":"
            .Propertyname = "Series_Allowance"
            .Left = x1 - labelWidth
            .Top = columnY + 3
        End With

        Dim ComboBoxSeriesAllowanceP As New ComboBoxKC
        colSpurExpDIN.Add(ComboBoxSeriesAllowanceP)
        With ComboBoxSeriesAllowanceP
            .Left = x1
            .Top = columnY
            .Width = columnWidth
            .Height = defaultHeight
            .Items.Clear()

            ' Uses the same below-200 filter as the quality lists, applied to the allowance series
            ' enum.
            For Each enumVar As Object In [Enum].GetValues(GetType(Spur.DINAllowanceSeries))
                If enumVar < 200 Then .Items.Add(enumVar)
            Next
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .Propertyname = "Series_Allowance"
            .FontStyle = FontStyle.Regular

        End With


        Dim ComboBoxSeriesAllowanceG As New ComboBoxKC
        colSpurExpDIN.Add(ComboBoxSeriesAllowanceG)
        With ComboBoxSeriesAllowanceG
            .Left = x2
            .Top = columnY
            .Width = columnWidth
            .Height = defaultHeight
            .Items.Clear()

            For Each enumVar As Object In [Enum].GetValues(GetType(Spur.DINAllowanceSeries))
                If enumVar < 200 Then .Items.Add(enumVar)
            Next
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .Propertyname = "Series_Allowance"
            .FontStyle = FontStyle.Regular

        End With

        columnY += columnSpacingY

        'input data Uo

        Dim LabelUpperToothThicknessAllowance As New LabelKC
        colSpurExpDIN.Add(LabelUpperToothThicknessAllowance)
        With LabelUpperToothThicknessAllowance
            .Text = objOptions.Language.Upper_Tooth_Thickness_Allowance.ToString() & ":"
            .Propertyname = "Upper_Tooth_Thickness_Allowance"
            .Top = columnY + 3
            .Left = x1 - labelWidth
        End With

        Dim TextBoxUpperToothThicknessAllowanceP As New TextBoxKC
        colSpurExpDIN.Add(TextBoxUpperToothThicknessAllowanceP)
        With TextBoxUpperToothThicknessAllowanceP
            ' Read-only and starts empty, so the user cannot type into this field.
            .isReadOnly = True
            .text = ""
            .Top = columnY
            .Left = x1
            .Width = columnWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .Propertyname = "Upper_Tooth_Thickness_Allowance"

        End With

        Dim TextBoxUpperToothThicknessAllowanceG As New TextBoxKC
        colSpurExpDIN.Add(TextBoxUpperToothThicknessAllowanceG)
        With TextBoxUpperToothThicknessAllowanceG
            .isReadOnly = True
            .text = ""
            .Top = columnY
            .Left = x2
            .Width = columnWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .Propertyname = "Upper_Tooth_Thickness_Allowance"
        End With

        columnY += columnSpacingY
        ' Advancing twice leaves one empty row between the allowance rows and the tolerance rows.
        columnY += columnSpacingY

        'input data Iseries

        Dim LabelserieTolerance As New LabelKC
        colSpurExpDIN.Add(LabelserieTolerance)
        With LabelserieTolerance
            .Text = objOptions.Language.Series_Tolerance.ToString() & ":"
            .Propertyname = "Series_Tolerance"
            .Left = x1 - labelWidth
            .Top = columnY + 3
        End With

        Dim ComboBoxserieToleranceP As New ComboBoxKC
        colSpurExpDIN.Add(ComboBoxserieToleranceP)
        With ComboBoxserieToleranceP
            .Left = x1
            .Top = columnY
            .Width = columnWidth
            .Height = defaultHeight
            .Items.Clear()
            ' This list holds strings: "none" first, then "21" to "30", eleven items in all,
            ' unlike the enum-valued lists above.
            .Items.Add("none")

            ' The loop variable is Short and is turned into text, so the items are strings rather
            ' than numbers.
            For enumVar As Short = 21 To 30
                .Items.Add(enumVar.ToString)
            Next
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .Propertyname = "Series_Tolerance"
            .FontStyle = FontStyle.Regular

        End With


        Dim ComboBoxseriesToleranceG As New ComboBoxKC
        colSpurExpDIN.Add(ComboBoxseriesToleranceG)
        With ComboBoxseriesToleranceG
            .Left = x2
            .Top = columnY
            .Width = columnWidth
            .Height = defaultHeight
            .Items.Clear()
            .Items.Add("none")

            For enumVar As Short = 21 To 30
                .Items.Add(enumVar.ToString)
            Next

            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .Propertyname = "Series_Tolerance"
            .FontStyle = FontStyle.Regular
        End With

        columnY += columnSpacingY

        'input data Istar

        Dim LabelToothThicknessTolerance As New LabelKC
        colSpurExpDIN.Add(LabelToothThicknessTolerance)
        With LabelToothThicknessTolerance
            .Text = objOptions.Language.Tooth_Thickness_Tolerance.ToString() & ":"
            .Propertyname = "Tooth_Thickness_Tolerance"
            .Top = columnY + 3
            .Left = x1 - labelWidth
        End With

        Dim textBoxToothThicknessToleranceP As New TextBoxKC
        colSpurExpDIN.Add(textBoxToothThicknessToleranceP)
        With textBoxToothThicknessToleranceP
            ' Like the upper allowance boxes, this field is read-only and starts empty.
            .isReadOnly = True
            .text = ""
            .Top = columnY
            .Left = x1
            .Width = columnWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .Propertyname = "Tooth_Thickness_Tolerance"
        End With


        Dim textBoxToothThicknessToleranceG As New TextBoxKC
        colSpurExpDIN.Add(textBoxToothThicknessToleranceG)
        With textBoxToothThicknessToleranceG
            .isReadOnly = True
            .text = ""
            .Top = columnY
            .Left = x2
            .Width = columnWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .Propertyname = "Tooth_Thickness_Tolerance"
        End With

        ' Leaves columnY one row below the last row, where the next content would go.
        columnY += columnSpacingY

    End Sub

End Module
