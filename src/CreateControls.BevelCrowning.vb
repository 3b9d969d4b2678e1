' Builds the crowning section of the expanded bevel form: a centred heading, pinion and gear
' column headings, then rows that pair a left-hand caption with a pinion input and a gear input.
' Every control is appended to Module1.colBevelExpCrowning. Pinion-side inputs are tied to
' objBevel01 and gear-side inputs to objBevel02 through Components and ForPinionGearBoth. Rows are
' placed by the shared columnY, which this routine resets to 80 and then advances after each row,
' so on return it sits below the last row.
Imports System.Windows.Forms

Partial Module CreateControls

    Public Sub CreateControlsBevelCrowning()
        Dim objLabel As New LabelKC
        Module1.colBevelExpCrowning.Add(objLabel)
        With objLabel
            .Text = objOptions.Language.Lead_Crowning.ToString
            .PropertyName = "Lead_Crowning"
            ' Centres the heading between intFormWidthStandard(1) and intFormWidthStandard(2),
            ' less 10; for example, 100 and 700 give 100 + 300 - 10 = 390.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With
        ' The pinion column starts 150 right of intFormWidthStandard(1), and the gear column
        ' starts one columnSpacingX further right; both results must fit in a Short or the
        ' conversion throws an OverflowException.
        Dim MainPinionLeft As Short = intFormWidthStandard(1) + 150
        Dim MainGearLeft As Short = MainPinionLeft + columnSpacingX

        ' Resetting columnY to an absolute value makes this layout independent of whatever earlier
        ' routines left in the shared variable.
        columnY = 80

        Dim objLabel01 As New LabelKC
        Module1.colBevelExpCrowning.Add(objLabel01)
        With objLabel01
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' Column headings start half a defaultWidth inside their column; with defaultWidth
            ' 100, the heading sits 50 right of MainPinionLeft.
            .Left = MainPinionLeft + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        Dim objLabel02 As New LabelKC
        Module1.colBevelExpCrowning.Add(objLabel02)
        With objLabel02
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = MainGearLeft + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' Moves down one row so the inputs sit below the column headings.
        columnY = columnY + (columnSpacingY - 0S)

        ' create combobox for pinion
        Dim objCombobox01 As New ComboBoxKC
        Module1.colBevelExpCrowning.Add(objCombobox01)
        With objCombobox01
            .IsPROFeature = True
            .Left = MainPinionLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            Dim index As Short = 0
            ' The counter starts at 1, so index < 4 keeps only the first three values, in the
            ' order GetValues returns them (sorted by underlying value).
            For Each objItem In [Enum].GetValues(GetType(Spur.Crowning))
                index += 1
                If index < 4 Then .Items.Add(objItem)
            Next
            ' Links this combo box to the pinion object; the gear combo box below is linked to
            ' objBevel02 instead.
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Pinion and gear inputs use the same PropertyName; ForPinionGearBoth is what tells
            ' the two sides apart.
            .PropertyName = "Lead_Crowning_Type"
            .FontStyle = Drawing.FontStyle.Regular
        End With

        ' create LabelKC for TypeOfCrowning
        Dim objLabelKC03 As New LabelKC
        Module1.colBevelExpCrowning.Add(objLabelKC03)
        With objLabelKC03
            .Text = objOptions.Language.Type_of_Crowning.ToString & ":"
            .PropertyName = "Type_of_Crowning"
            ' The caption is lowered by 3 to line up with the control's text. Its left edge of
            ' MainPinionLeft - 150 equals intFormWidthStandard(1), because MainPinionLeft was
            ' built by adding 150.
            .Top = columnY + 3
            .Left = MainPinionLeft - 150
        End With

        ' create combobox for gear
        Dim objCombobox02 As New ComboBoxKC
        Module1.colBevelExpCrowning.Add(objCombobox02)
        With objCombobox02
            .IsPROFeature = True
            .Left = MainGearLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            Dim index As Short = 0
            For Each objItem In [Enum].GetValues(GetType(Spur.Crowning))
                index += 1
                If index < 4 Then .Items.Add(objItem)
            Next
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Lead_Crowning_Type"
            .FontStyle = Drawing.FontStyle.Regular
        End With

        ' Each row steps down by columnSpacingY plus an extra 10 of gap, which the next line adds.
        columnY = columnY + columnSpacingY
        columnY = columnY + 10

        ' CREATE TEXTBOX CROWNING
        Dim objTextBox1 As New TextBoxKC
        Module1.colBevelExpCrowning.Add(objTextBox1)
        With objTextBox1
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = MainPinionLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' This pinion drop box pairs with objTextBox2 on the gear side, which shares the same
            ' PropertyName but is linked to objBevel02.
            .PropertyName = "Lead_Crowning_Drop"
        End With
        ' CREATE LABEL CROWNING
        Dim objLabel1 As New LabelKC
        Module1.colBevelExpCrowning.Add(objLabel1)
        With objLabel1
            .Text = objOptions.Language.Crowning_Drop.ToString & ":"
            .PropertyName = "Crowning_Drop"
            .Top = columnY + 3
            .Left = MainPinionLeft - 150
        End With
        ' CREATE TEXTBOX CROWNING
        Dim objTextBox2 As New TextBoxKC
        Module1.colBevelExpCrowning.Add(objTextBox2)
        With objTextBox2
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = MainGearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Lead_Crowning_Drop"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 10

        ' CREATE TEXTBOX CROWNING
        Dim objTextBox3 As New TextBoxKC
        Module1.colBevelExpCrowning.Add(objTextBox3)
        With objTextBox3
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = MainPinionLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' The radius row repeats the drop row's pattern: one pinion and one gear text box
            ' under the same property name, each linked to its own bevel object.
            .PropertyName = "Lead_Crowning_Radius"
        End With
        ' CREATE LABEL CROWNING
        Dim objLabel2 As New LabelKC
        Module1.colBevelExpCrowning.Add(objLabel2)
        With objLabel2
            .Text = objOptions.Language.Crowning_Radius.ToString & ":"
            .PropertyName = "Crowning_Radius"
            .Top = columnY + 3
            .Left = MainPinionLeft - 150
        End With
        ' CREATE TEXTBOX CROWNING
        Dim objTextBox4 As New TextBoxKC
        Module1.colBevelExpCrowning.Add(objTextBox4)
        With objTextBox4
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = MainGearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Lead_Crowning_Radius"
        End With

        ' The final advance leaves columnY one spaced row below the radius inputs for any code
        ' that continues the layout.
        columnY = columnY + columnSpacingY
        columnY = columnY + 10
    End Sub

End Module
