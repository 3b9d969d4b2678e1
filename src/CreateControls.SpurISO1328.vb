' Builds the ISO 1328 tolerance panel by creating labels, combo boxes and text boxes and adding
' each one to colSpurExpISO1328. Each value row follows one pattern: a pinion field bound to
' objSpurGear1, a caption, and a gear field bound to objSpurGear2. Components, ForPinionGearBoth
' and a PropertyName shared by all three controls tie each field to its gear. Horizontal positions
' come from intFormWidthStandard and defaultWidth. The shared columnY is reset to 70 and advanced
' by columnSpacingY after each row, so rows stack in code order. Only the accuracy grade combos
' and the successive pitches boxes accept input; every other field is read-only.
Partial Module CreateControls

#Region "Spur ISO1328"
    ''' <summary>
    ''' Reads objSpurGear1, objSpurGear2 and objOptions.Language at creation time, so call it once
    ''' those are set up. Nothing is removed from colSpurExpISO1328 first, so a second call appends
    ''' a second full set of controls.
    ''' </summary>
    Public Sub CreateControlsSpurISO1328()

        'LABEL
        Dim lblControl As New LabelKC
        colSpurExpISO1328.Add(lblControl)
        With lblControl
            .Text = "Tolerances ISO 1328"
            ' Centers the title in the span between intFormWidthStandard(1) and
            ' intFormWidthStandard(2), then shifts it 10 left. For example, with 100 and 700 the
            ' Left is 100 + 300 - 10 = 390. The / operator yields a Double, which is converted
            ' when it is assigned.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With


        Dim widthLabel1 As Int16 = 180
        ' These locals are Int16, so a defaultWidth or computed position above 32767 raises an
        ' overflow when it is assigned.
        Dim widthCombo As Int16 = defaultWidth
        ' The pinion column starts 160 (180 - 20) right of intFormWidthStandard(1), which leaves
        ' room for the 180-wide caption at leftLabel1 - widthLabel1. For example, with a standard
        ' width of 100 and a defaultWidth of 120, captions start at 80, pinion fields at 260 and
        ' gear fields at 400.
        Dim leftLabel1 As Int16 = intFormWidthStandard(1) + widthLabel1 - 20
        ' Gear fields sit one field width plus a gap of 20 to the right of the pinion fields.
        Dim leftCombo1 As Int16 = leftLabel1 + widthCombo + 20


        ' columnY is shared state, so it is set to an absolute start here instead of continuing
        ' from any earlier layout; every row below is placed relative to this value.
        columnY = 70


        'PINION AND GEAR LABELS
        Dim lblPinion As New LabelKC
        colSpurExpISO1328.Add(lblPinion)
        With lblPinion
            ' The heading text is taken from the language table once, when the control is created.
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' Shifted half a field width into the pinion column; with a defaultWidth of 120 the
            ' heading Left is leftLabel1 + 60.
            .Left = leftLabel1 + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        Dim lblGear As New LabelKC
        colSpurExpISO1328.Add(lblGear)
        With lblGear
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            ' Same half-width shift, applied to the gear column.
            .Left = leftCombo1 + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' Advances one row below the headings; subtracting 0 leaves the spacing unchanged.
        columnY += columnSpacingY - 0

        'ACCURACY GRADE
        Dim cboControl0 As New ComboBoxKC
        colSpurExpISO1328.Add(cboControl0)
        With cboControl0
            .Left = leftLabel1
            .Top = columnY
            .Width = widthCombo
            .Height = defaultHeight
            .Items.Clear()
            ' GetValues returns the members of Spur.ISO1328 in ascending order of their underlying
            ' values, so the list is filled in that order.
            For Each kvp In [Enum].GetValues(GetType(Spur.ISO1328))
                ' Only members whose underlying value is below 200 are offered; larger members
                ' never appear in the list. kvp is an Object here, so this comparison relies on
                ' late-bound conversion.
                If kvp < 200 Then
                    .Items.Add(kvp)
                End If
            Next
            ' Components links the combo to the pinion object, and ForPinionGearBoth together with
            ' PropertyName identifies the side and the member the field stands for.
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Accuracy_Grade_ISO"
            .FontStyle = Drawing.FontStyle.Regular
        End With


        Dim lblControl0 As New LabelKC
        colSpurExpISO1328.Add(lblControl0)
        With lblControl0
            ' The caption goes in the left 180-wide column, 3 lower than the combo's top.
            .Text = objOptions.Language.Accuracy_Grade_ISO.ToString & ":"
            .PropertyName = "Accuracy_Grade_ISO"
            .Left = leftLabel1 - widthLabel1
            .Top = columnY + 3
        End With

        ' The gear combo repeats the same filtered list but binds to objSpurGear2 as the Gear
        ' side, so the two grades are chosen separately.
        Dim cboControl1 As New ComboBoxKC
        colSpurExpISO1328.Add(cboControl1)
        With cboControl1
            .Left = leftCombo1
            .Top = columnY
            .Width = widthCombo
            .Height = defaultHeight
            .Items.Clear()
            For Each kvp In [Enum].GetValues(GetType(Spur.ISO1328))
                If kvp < 200 Then
                    .Items.Add(kvp)
                End If
            Next
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Accuracy_Grade_ISO"
            .FontStyle = Drawing.FontStyle.Regular
        End With

        ' Two advances leave an empty row between the grade selection and the deviation rows below
        ' it.
        columnY += columnSpacingY - 0
        columnY += columnSpacingY - 0

        'REFERENCE DIAMETER
        Dim txtControl As New TextBoxKC
        colSpurExpISO1328.Add(txtControl)
        With txtControl
            ' The field is read-only and starts with empty text, so the user cannot type a
            ' reference diameter here.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftLabel1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Reference_Diameter_ISO"
        End With

        Dim lblControl01 As New LabelKC
        colSpurExpISO1328.Add(lblControl01)
        With lblControl01
            .Text = objOptions.Language.Reference_Diameter_ISO.ToString & ":"
            .PropertyName = "Reference_Diameter_ISO"
            ' Every caption from here down repeats the pattern: the same PropertyName as its pair
            ' of fields, the text from Language followed by a colon, and a top 3 below the row.
            .Top = columnY + 3
            .Left = leftLabel1 - widthLabel1
        End With

        Dim txtControl00 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl00)
        With txtControl00
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftCombo1
            .Width = widthCombo
            .Height = defaultHeight
            ' The gear-side twin of the pinion field above, differing only in its position, its
            ' gear object and its side flag.
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Reference_Diameter_ISO"
        End With

        columnY += columnSpacingY


        'SINGLE PITCH DEVIATION
        Dim txtControl1 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl1)
        ' This row is a read-only pair keyed by Single_Pitch_Deviation_ISO.
        With txtControl1
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftLabel1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Single_Pitch_Deviation_ISO"
        End With

        Dim lblControl4 As New LabelKC
        colSpurExpISO1328.Add(lblControl4)
        With lblControl4
            .Text = objOptions.Language.Single_Pitch_Deviation_ISO.ToString & ":"
            .PropertyName = "Single_Pitch_Deviation_ISO"
            .Top = columnY + 3
            .Left = leftLabel1 - widthLabel1
        End With

        Dim txtControl11 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl11)
        With txtControl11
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftCombo1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Single_Pitch_Deviation_ISO"
        End With

        columnY += columnSpacingY

        'NUMBER OF SUCCESSIVE PITCHES
        Dim txtControl2 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl2)
        With txtControl2
            ' IsReadOnly is False, which makes this the only text row the user can edit. Its text
            ' starts empty instead of holding a default count.
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = leftLabel1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Number_of_Successive_Pitches"
        End With

        Dim lblControl5 As New LabelKC
        colSpurExpISO1328.Add(lblControl5)
        With lblControl5
            .Text = objOptions.Language.Number_of_Successive_Pitches.ToString & ":"
            .PropertyName = "Number_of_Successive_Pitches"
            .Top = columnY + 3
            .Left = leftLabel1 - widthLabel1
        End With

        Dim txtControl12 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl12)
        With txtControl12
            ' The gear box is editable too, so the pinion and gear may hold different counts.
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = leftCombo1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Number_of_Successive_Pitches"
        End With

        columnY += columnSpacingY


        'CUMULATIVE PITCH DEVIATION
        Dim txtControl3 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl3)
        With txtControl3
            ' The cumulative pitch deviation pair returns to read-only.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftLabel1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Cumulative_Pitch_Deviation_ISO"
        End With

        Dim lblControl6 As New LabelKC
        colSpurExpISO1328.Add(lblControl6)
        With lblControl6
            .Text = objOptions.Language.Cumulative_Pitch_Deviation_ISO.ToString & ":"
            .PropertyName = "Cumulative_Pitch_Deviation_ISO"
            .Top = columnY + 3
            .Left = leftLabel1 - widthLabel1
        End With

        Dim txtControl13 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl13)
        With txtControl13
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftCombo1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Cumulative_Pitch_Deviation_ISO"
        End With

        columnY += columnSpacingY

        'TOTAL PROFILE DEVIATION
        Dim txtControl4 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl4)
        With txtControl4
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftLabel1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Total_Profile_Deviation_ISO"
        End With

        Dim lblControl7 As New LabelKC
        colSpurExpISO1328.Add(lblControl7)
        With lblControl7
            .Text = objOptions.Language.Total_Profile_Deviation_ISO.ToString & ":"
            .PropertyName = "Total_Profile_Deviation_ISO"
            .Top = columnY + 3
            .Left = leftLabel1 - widthLabel1
        End With

        Dim txtControl14 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl14)
        With txtControl14
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftCombo1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Total_Profile_Deviation_ISO"
        End With

        columnY += columnSpacingY

        'TOTAL HELIX DEVIATION
        Dim txtControl5 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl5)
        With txtControl5
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftLabel1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Total_Helix_Deviation_ISO"
        End With

        Dim lblControl8 As New LabelKC
        colSpurExpISO1328.Add(lblControl8)
        With lblControl8
            .Text = objOptions.Language.Total_Helix_Deviation_ISO.ToString & ":"
            .PropertyName = "Total_Helix_Deviation_ISO"
            .Top = columnY + 3
            .Left = leftLabel1 - widthLabel1
        End With

        Dim txtControl15 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl15)
        With txtControl15
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftCombo1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Total_Helix_Deviation_ISO"
        End With

        columnY += columnSpacingY

        'TOTAL RADIAL COMPOSITE DEVIATION
        Dim txtControl6 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl6)
        With txtControl6
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftLabel1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Total_Radial_Composite_Deviation_ISO"
        End With

        Dim lblControl9 As New LabelKC
        colSpurExpISO1328.Add(lblControl9)
        With lblControl9
            .Text = objOptions.Language.Total_Radial_Composite_Deviation_ISO.ToString & ":"
            .PropertyName = "Total_Radial_Composite_Deviation_ISO"
            .Top = columnY + 3
            .Left = leftLabel1 - widthLabel1
        End With

        Dim txtControl16 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl16)
        With txtControl16
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftCombo1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Total_Radial_Composite_Deviation_ISO"
        End With

        columnY += columnSpacingY

        'TOOTH TO TOOTH RADIAL COMPOSITE DEVIATION
        Dim txtControl7 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl7)
        With txtControl7
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftLabel1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Tooth_to_Tooth_Radial_Composite_Deviation_ISO"
        End With

        Dim lblControl10 As New LabelKC
        colSpurExpISO1328.Add(lblControl10)
        With lblControl10
            .Text = objOptions.Language.Tooth_to_Tooth_Radial_Composite_Deviation_ISO.ToString & ":"
            .PropertyName = "Tooth_to_Tooth_Radial_Composite_Deviation_ISO"
            .Top = columnY + 3
            .Left = leftLabel1 - widthLabel1
        End With

        Dim txtControl17 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl17)
        With txtControl17
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftCombo1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tooth_to_Tooth_Radial_Composite_Deviation_ISO"
        End With

        columnY += columnSpacingY

        'RUNOUT TOLERANCE
        Dim txtControl8 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl8)
        With txtControl8
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftLabel1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Runout_Tolerance_ISO"
        End With

        Dim lblControl11 As New LabelKC
        colSpurExpISO1328.Add(lblControl11)
        With lblControl11
            .Text = objOptions.Language.Runout_Tolerance_ISO.ToString & ":"
            .PropertyName = "Runout_Tolerance_ISO"
            .Top = columnY + 3
            .Left = leftLabel1 - widthLabel1
        End With

        Dim txtControl18 As New TextBoxKC
        colSpurExpISO1328.Add(txtControl18)
        With txtControl18
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftCombo1
            .Width = widthCombo
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Runout_Tolerance_ISO"
        End With

        ' Leaves columnY one row below the runout row, at 70 + 12 × columnSpacingY in total (430
        ' with a spacing of 30).
        columnY += columnSpacingY

    End Sub

#End Region

End Module
