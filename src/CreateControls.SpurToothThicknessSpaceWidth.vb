' Builds, in code, the labels and text boxes for two pages of expanded spur-gear properties: one
' for tooth thickness with hob protuberance, and one for space width. Each routine lays its rows
' out in a pinion column and a gear column. Every text box is tied to objSpurGear1 or objSpurGear2
' through Components, ForPinionGearBoth and a PropertyName. Every control is added to its page's
' collection, colSpurExpToothThickness or colSpurExpSpaceWidth, which is the only handle left on
' boxes created as locals. Vertical position is carried in the module-level columnY, which each
' routine resets to 80 and then advances row by row, so each row's Top depends on every advance
' before it.
Partial Module CreateControls


#Region "Spur Expanded Engineering Properties - Tooth Thickness"
    ''' <summary>
    ''' Lays out the tooth thickness page from top to bottom. It places a centered title, a Tooth
    ''' Thickness heading and pinion/gear column headers, then four rows of read-only values
    ''' (transverse, normal, normal minimum and tolerance). After a gap come a Hob Protuberance
    ''' heading, its own column headers and one editable row. If columnSpacingY were 30, those rows
    ''' would land at Top 80, 110, 140, 180, 220, 260, then 350, 380 and 410.
    ''' </summary>
    Public Sub CreateControlsSpurToothThickness()
        Dim MyLabel As LabelKC
        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Tooth_Thickness_and_Hob_Protuberance.ToString
            .PropertyName = "Tooth_Thickness_and_Hob_Protuberance"
            ' Centers the title between intFormWidthStandard(1) and intFormWidthStandard(2), then
            ' shifts it 10 to the left; for example, 600 and 1000 give 600 + 200 - 10 = 790. The
            ' "/" produces a Double, so an odd span gives a half that is converted when it is
            ' assigned to Left.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            ' Only the title is flagged VisibleEnabledOnExpandedOnly; no other control in this
            ' routine sets that property.
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' These are declared Short, so a sum above 32767 throws an OverflowException on
        ' assignment. column1Left sits 150 to the right of intFormWidthStandard(1), which leaves
        ' room for the row labels placed back at column1Left - 150; column2Left is one
        ' columnSpacingX further right.
        Dim column1Left, column2Left As Short
        column1Left = intFormWidthStandard(1) + 150
        column2Left = column1Left + columnSpacingX

        ' columnY is shared module state, so it is reset here instead of continuing from wherever
        ' the last layout routine left it.
        columnY = 80

        ' Left column labels
        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Tooth_Thickness.ToString
            .PropertyName = "Tooth_Thickness"
            ' Section headings sit 10 further left than the row labels, which start exactly at
            ' intFormWidthStandard(1).
            .Left = column1Left - 150 - 10
            .Top = columnY
            .FontSize = 14
        End With

        ' Each advance of columnY moves every control placed after it down by one row height.
        columnY = columnY + columnSpacingY

        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' The header's Left is the box's left edge plus half of defaultWidth, with the text
            ' centered, which lines it up over the pinion box below; the gear header does the same
            ' against column2Left.
            .Left = column1Left + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = column2Left + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        columnY = columnY + columnSpacingY

        ' txtSpurTransversep is a module field, not a new instance, so calling this routine again
        ' adds it to the collection a second time and repeats the Components.Add below.
        colSpurExpToothThickness.Add(txtSpurTransversep)
        With txtSpurTransversep
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column1Left
            .Width = defaultWidth
            .Height = defaultHeight
            ' The pinion column is bound to objSpurGear1 and the gear column to objSpurGear2. Both
            ' boxes in a row share one PropertyName, and ForPinionGearBoth is what tells them
            ' apart.
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Tooth_Thickness"
        End With

        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Transverse.ToString & ":"
            .PropertyName = "Transverse"
            ' Row labels sit 3 below their boxes' Top. Each label is added between the pinion box
            ' and the gear box, and the collection keeps that order.
            .Top = columnY + 3
            .Left = column1Left - 150
        End With

        colSpurExpToothThickness.Add(txtSpurTransverseg)
        With txtSpurTransverseg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column2Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tooth_Thickness"
        End With

        ' Subtracting 0 leaves the step at columnSpacingY; the next line adds 10, so value rows
        ' are spaced 10 wider than header rows.
        columnY = columnY + columnSpacingY - 0

        columnY = columnY + 10

        colSpurExpToothThickness.Add(txtSpurNormalp)
        With txtSpurNormalp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column1Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Tooth_Thickness_Normal"
        End With

        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Normal.ToString & ":"
            .PropertyName = "Normal"
            .Top = columnY + 3
            .Left = column1Left - 150
        End With

        colSpurExpToothThickness.Add(txtSpurNormalg)
        With txtSpurNormalg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column2Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tooth_Thickness_Normal"
        End With

        columnY = columnY + columnSpacingY - 0

        columnY = columnY + 10

        ' The minimum row repeats the pinion-label-gear pattern, bound to the
        ' Tooth_Thickness_Minimum property.
        colSpurExpToothThickness.Add(txtSpurNormalMinp)
        With txtSpurNormalMinp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column1Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Tooth_Thickness_Minimum"
        End With

        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Normal_Minimum.ToString & ":"
            .PropertyName = "Normal_Minimum"
            .Top = columnY + 3
            .Left = column1Left - 150
        End With

        colSpurExpToothThickness.Add(txtSpurNormalMing)
        With txtSpurNormalMing
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column2Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tooth_Thickness_Minimum"
        End With

        columnY = columnY + columnSpacingY - 0

        columnY = columnY + 10

        ' Tolerance
        Dim toleranceTextBox, toleranceTextBox2 As TextBoxKC
        ' The tolerance boxes are locals, so once this routine returns they can be reached only
        ' through colSpurExpToothThickness.
        toleranceTextBox = New TextBoxKC
        colSpurExpToothThickness.Add(toleranceTextBox)
        With toleranceTextBox
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column1Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Tolerance_Tooth_Thickness"
        End With

        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Tolerance.ToString & ":"
            .PropertyName = "Tolerance"
            .Top = columnY + 3
            .Left = column1Left - 150
        End With

        toleranceTextBox2 = New TextBoxKC
        colSpurExpToothThickness.Add(toleranceTextBox2)
        With toleranceTextBox2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column2Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tolerance_Tooth_Thickness"
        End With
        ' End Tolerance

        columnY = columnY + columnSpacingY
        ' Counting the advance just above, three row heights are added here, which leaves two
        ' empty rows before the hob section; with columnSpacingY at 30, the heading moves from 260
        ' to 350.
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        ' Left column labels
        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Hob_Protuberance__PRO_Version_Only.ToString
            .PropertyName = "Hob_Protuberance__PRO_Version_Only"
            .Left = column1Left - 150 - 10
            .Top = columnY
            .FontSize = 14

        End With

        ' The hob section repeats the header layout of the first section, so its pinion and gear
        ' headers line up over the same two columns.
        columnY = columnY + columnSpacingY

        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            .Left = column1Left + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = column2Left + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        columnY = columnY + columnSpacingY

        ' Both hob boxes are new locals, like the tolerance boxes, and reachable afterwards only
        ' through the collection.
        Dim textBoxHobTooth, textBoxHobPitch As TextBoxKC

        textBoxHobTooth = New TextBoxKC
        colSpurExpToothThickness.Add(textBoxHobTooth)
        With textBoxHobTooth
            ' These two boxes are the only ones on either page with IsReadOnly set to False, and
            ' they are also marked IsPROFeature.
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = column1Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Hob_Protuberance"
        End With

        MyLabel = New LabelKC
        colSpurExpToothThickness.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Hob_Protuberance.ToString & ":"
            .PropertyName = "Hob_Protuberance"
            .Top = columnY + 3
            .Left = column1Left - 150
        End With

        textBoxHobPitch = New TextBoxKC
        colSpurExpToothThickness.Add(textBoxHobPitch)
        With textBoxHobPitch
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = column2Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Hob_Protuberance"
        End With


    End Sub

#End Region
#Region "Spur Expanded Engineering Properties - Space Width"
    ''' <summary>
    ''' Lays out the space width page the same way as the tooth thickness page, but with no section
    ''' heading and no hob section: a title, pinion/gear headers, then transverse, normal, normal
    ''' maximum and tolerance rows. With matching spacing values, each row lands at the same Top as
    ''' the corresponding row on the tooth thickness page.
    ''' </summary>
    Public Sub CreateControlsSpurSpaceWidth()
        Dim MyLabel As LabelKC
        MyLabel = New LabelKC
        colSpurExpSpaceWidth.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Space_Width.ToString
            .PropertyName = "Space_Width"
            ' Uses the same midpoint formula as the tooth thickness title, so both page titles sit
            ' at the same Left.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        Dim column1Left, column2Left As Short
        column1Left = intFormWidthStandard(1) + 150
        column2Left = column1Left + columnSpacingX

        columnY = 80

        ' This advance takes the place of the heading row this page lacks, which keeps the
        ' pinion/gear headers at the same Top as on the tooth thickness page.
        columnY = columnY + columnSpacingY

        MyLabel = New LabelKC
        colSpurExpSpaceWidth.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            .Left = column1Left + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        MyLabel = New LabelKC
        colSpurExpSpaceWidth.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = column2Left + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        columnY = columnY + columnSpacingY

        ' The transverse and normal space width boxes are module fields, so a second call re-adds
        ' them and repeats their Components.Add, as on the other page.
        colSpurExpSpaceWidth.Add(txtTransverseSpaceWidthp)
        With txtTransverseSpaceWidthp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column1Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Space_Width"
        End With

        MyLabel = New LabelKC
        colSpurExpSpaceWidth.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Transverse.ToString & ":"
            .PropertyName = "Transverse"
            .Top = columnY + 3
            .Left = column1Left - 150
        End With

        colSpurExpSpaceWidth.Add(txtTransverseSpaceWidthg)
        With txtTransverseSpaceWidthg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column2Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Space_Width"
        End With

        columnY = columnY + columnSpacingY - 0

        ' The same extra 10 as on the tooth thickness page keeps the value rows of the two pages
        ' at matching heights.
        columnY = columnY + 10

        colSpurExpSpaceWidth.Add(txtNormalSpaceWidthp)
        With txtNormalSpaceWidthp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column1Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Space_Width_Normal"
        End With

        MyLabel = New LabelKC
        colSpurExpSpaceWidth.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Normal.ToString & ":"
            .PropertyName = "Normal"
            .Top = columnY + 3
            .Left = column1Left - 150
        End With

        colSpurExpSpaceWidth.Add(txtNormalSpaceWidthg)
        With txtNormalSpaceWidthg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column2Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Space_Width_Normal"
        End With

        columnY = columnY + columnSpacingY - 0

        columnY = columnY + 10

        ' This row holds a maximum rather than a minimum, bound to Space_Width_Maximum, although
        ' it occupies the same position as the minimum row on the other page.
        colSpurExpSpaceWidth.Add(txtNormalSpaceWidthMaxp)
        With txtNormalSpaceWidthMaxp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column1Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Space_Width_Maximum"
        End With

        MyLabel = New LabelKC
        colSpurExpSpaceWidth.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Normal_Maximum.ToString & ":"
            .PropertyName = "Normal_Maximum"
            .Top = columnY + 3
            .Left = column1Left - 150
        End With

        colSpurExpSpaceWidth.Add(txtNormalSpaceWidthMaxg)
        With txtNormalSpaceWidthMaxg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column2Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Space_Width_Maximum"
        End With

        columnY = columnY + columnSpacingY - 0

        columnY = columnY + 10

        ' Tolerance
        Dim toleranceTextBox, toleranceTextBox2 As TextBoxKC
        ' New local tolerance boxes are created here rather than reusing the ones from the tooth
        ' thickness page, so each collection owns its own pair.
        toleranceTextBox = New TextBoxKC
        colSpurExpSpaceWidth.Add(toleranceTextBox)
        With toleranceTextBox
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column1Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' These boxes carry the same Tolerance_Tooth_Thickness property name as the tolerance
            ' row on the tooth thickness page, so both pages name one property for tolerance.
            .PropertyName = "Tolerance_Tooth_Thickness"
        End With

        MyLabel = New LabelKC
        colSpurExpSpaceWidth.Add(MyLabel)
        With MyLabel
            .Text = objOptions.Language.Tolerance.ToString & ":"
            .PropertyName = "Tolerance"
            .Top = columnY + 3
            .Left = column1Left - 150
        End With

        toleranceTextBox2 = New TextBoxKC
        colSpurExpSpaceWidth.Add(toleranceTextBox2)
        With toleranceTextBox2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = column2Left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tolerance_Tooth_Thickness"
        End With
        ' End Tolerance


    End Sub

#End Region


End Module
