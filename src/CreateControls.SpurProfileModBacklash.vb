' Builds the control lists for three expandable spur-gear panels: profile modification, tooth tip
' radius and fine-pitch backlash. Each Sub fills its own collection (colSpurExpProfileMod,
' colSpurExpTipRadius, colSpurExpBacklash) with labels, combo boxes and text boxes, setting
' position, size and text on each one. Input controls are tied to a gear object through
' Components, ForPinionGearBoth and PropertyName, so a pinion and a gear control can share one
' PropertyName and differ only in which object they target. Labels take their text from
' objOptions.Language and keep a PropertyName of their own. The layout uses the shared module
' variable columnY as a running vertical cursor, which each Sub resets and then advances row by
' row, so the Subs must not run interleaved.
Partial Module CreateControls

    ''' <summary>
    ''' Builds the profile-modification panel as two sections with the same shape, one for the
    ''' "_APL_" properties and one for the "_BPL_" properties. Each section has a header,
    ''' Pinion/Gear column titles, and rows for type, amount, length and diameter, with one pinion
    ''' control, one caption and one gear control per row.
    ''' </summary>
    Sub CreateControlsSpurProfileMod()
        ' Declared without a type, so these are Object. Option Strict Off must be in effect, and
        ' the later .ToString calls are late-bound at run time. A language entry that returns
        ' Nothing would throw there.
        Dim myText
        Dim text
        ' Int16 holds these positions. Assigning an Integer expression larger than 32767 raises an
        ' OverflowException, because Visual Basic checks narrowing conversions by default.
        Dim myLeftStart As Int16
        Dim myLeftGear As Int16
        Dim mycmbLabel As New LabelKC
        ' Each control is added to the panel collection right after it is created, so the
        ' collection order follows creation order and not the visual row order.
        colSpurExpProfileMod.Add(mycmbLabel)
        With mycmbLabel
            myText = objOptions.Language.Profile_Modification
            .Text = myText.ToString
            .PropertyName = "Profile_Modification"
            ' Centres the title between the two standard form widths and moves it 10 left. For
            ' example, with intFormWidthStandard(1)=100 and (2)=500 this gives 100 + 200 - 10 =
            ' 290.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            ' Only the panel title sets this flag. No other control in this file uses it.
            .VisibleEnabledOnExpandedOnly = True
        End With
        ' Pinion inputs begin 150 to the right of the first standard width, and captions later sit
        ' at myLeftStart - 150. That puts the caption column exactly on intFormWidthStandard(1),
        ' with the pinion and gear input columns columnSpacingX apart.
        myLeftStart = intFormWidthStandard(1) + 150
        myLeftGear = myLeftStart + columnSpacingX


        ' columnY is shared module state, so it is reset to 80 here. Without the reset, this panel
        ' would be laid out below wherever another builder left the cursor.
        columnY = 80
        Dim labelPINION1 As New LabelKC
        colSpurExpProfileMod.Add(labelPINION1)
        With labelPINION1
            myText = objOptions.Language.Modification_Above_Pitch_Line
            .Text = myText.ToString
            .PropertyName = "Modification_Above_Pitch_Line"
            ' The section header sits 10 left of the caption column (intFormWidthStandard(1) -
            ' 10), so it stands out from the row captions below it.
            .Left = myLeftStart - 150 - 10
            .Top = columnY
            .FontSize = 14
        End With

        ' Every row moves the cursor down by columnSpacingY. Rows that hold text boxes add a
        ' further 10 after that.
        columnY = columnY + columnSpacingY
        Dim labelPINION As New LabelKC
        colSpurExpProfileMod.Add(labelPINION)
        With labelPINION
            myText = objOptions.Language.PINION
            .Text = myText.ToString
            .PropertyName = "PINION"
            ' Placing the Left at half an input width puts the centre-aligned title over the
            ' pinion column. In Visual Basic, "/" is floating-point division, so an odd
            ' defaultWidth gives a fractional value that is converted on assignment.
            .Left = myLeftStart + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        Dim labelGEAR As New LabelKC
        colSpurExpProfileMod.Add(labelGEAR)
        With labelGEAR
            myText = objOptions.Language.GEAR
            .Text = myText.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            ' Same centring as the pinion title, but measured from the gear column.
            .Left = myLeftGear + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        'reg'
        columnY = columnY + columnSpacingY
        ' Type selector for the pinion. It lists every ToothProfileModification value and writes
        ' its choice to the pinion's "Modification_Profile_APL_Type" property through
        ' objSpurGear1.
        Dim cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION1 As New ComboBoxKC
        colSpurExpProfileMod.Add(cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION1)
        With cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION1
            .Left = myLeftStart
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            ' The new control has no items yet. Clearing first still guarantees that the list
            ' holds exactly the enum values, with no duplicates.
            .Items.Clear()
            ' Enum.GetValues returns the values sorted by their numeric value, so the dropdown
            ' order follows the enum's numbers and not its declaration order.
            For Each myMode As ToothProfileModification In [Enum].GetValues(GetType(ToothProfileModification))
                .Items.Add(myMode)
            Next
            ' These three settings together decide which object and which property the control
            ' edits. The matching gear control differs only in the object (objSpurGear2) and in
            ' PinionGearBoth.Gear.
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Modification_Profile_APL_Type"
            .FontStyle = FontStyle.Regular
            .IsPROFeature = True
        End With
        Dim lblApplyChamfer As New LabelKC
        colSpurExpProfileMod.Add(lblApplyChamfer)
        With lblApplyChamfer
            ' The caption reuses the local "text" variable. Its language entry goes through
            ' ToString and gets a trailing colon, unlike the column titles.
            text = objOptions.Language.TYPE_OF_MODIFICATION
            .Text = text.ToString & ":"
            .PropertyName = "Type_of_Modification"
            ' Captions sit 3 below the row top so their text lines up with the taller input boxes
            ' beside them.
            .Top = columnY + 3
            .Left = myLeftStart - 150
        End With
        ' Gear-column twin of the pinion selector. It has the same list and the same PropertyName,
        ' and is bound to objSpurGear2.
        Dim cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION2 As New ComboBoxKC
        colSpurExpProfileMod.Add(cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION2)
        With cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION2
            .Left = myLeftGear
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            For Each myMode As ToothProfileModification In [Enum].GetValues(GetType(ToothProfileModification))
                .Items.Add(myMode)
            Next
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Modification_Profile_APL_Type"
            .FontStyle = FontStyle.Regular
            .IsPROFeature = True
        End With

        'reg'
        columnY = columnY + columnSpacingY
        ' Text-box rows get 10 more spacing than the type row. With columnSpacingY = 30, the type
        ' row at 140 is followed by the amount row at 180.
        columnY = columnY + 10
        ' Editable amount for the pinion, bound to "Modification_Profile_APL_Amount" on
        ' objSpurGear1. It starts empty, and its content is left to whatever reads and writes the
        ' bound property.
        Dim txtAmount1 As New TextBoxKC
        colSpurExpProfileMod.Add(txtAmount1)
        With txtAmount1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftStart
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Modification_Profile_APL_Amount"
            .IsPROFeature = True
        End With
        Dim lblMin As New LabelKC
        colSpurExpProfileMod.Add(lblMin)
        With lblMin
            text = objOptions.Language.AMOUNT_OF_MODIFICATION
            .Text = text.ToString & ":"
            .PropertyName = "Amount_of_Modification"
            .Top = columnY + 3
            .Left = myLeftStart - 150
        End With
        ' Gear-side amount box: same property name, but objSpurGear2 and PinionGearBoth.Gear.
        Dim txtAmount2 As New TextBoxKC
        colSpurExpProfileMod.Add(txtAmount2)
        With txtAmount2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftGear
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Modification_Profile_APL_Amount"
            .IsPROFeature = True
        End With

        'cont'
        columnY = columnY + columnSpacingY
        ' Length row. It advances by columnSpacingY + 10, like the amount row.
        columnY = columnY + 10
        ' Pinion length input, bound to "Modification_Profile_APL_Length".
        Dim txtLength1 As New TextBoxKC
        colSpurExpProfileMod.Add(txtLength1)
        With txtLength1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftStart
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Modification_Profile_APL_Length"
            .IsPROFeature = True
        End With
        Dim lblLength As New LabelKC
        colSpurExpProfileMod.Add(lblLength)
        With lblLength
            text = objOptions.Language.LENGTH_OF_MODIFICATION
            .Text = text.ToString & ":"
            .PropertyName = "Length_of_Modification"
            .Top = columnY + 3
            .Left = myLeftStart - 150
        End With

        ' Gear length input, mirroring the pinion one in the gear column.
        Dim txtLength2 As New TextBoxKC
        colSpurExpProfileMod.Add(txtLength2)
        With txtLength2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftGear
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Modification_Profile_APL_Length"
            .IsPROFeature = True
        End With


        'diameter'
        columnY = columnY + columnSpacingY
        ' Diameter row, the last row of the first section, again spaced columnSpacingY + 10.
        columnY = columnY + 10
        ' Pinion diameter input, bound to "Modification_Profile_APL_Diameter".
        Dim txtDIameter1 As New TextBoxKC
        colSpurExpProfileMod.Add(txtDIameter1)
        With txtDIameter1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftStart
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Modification_Profile_APL_Diameter"
            .IsPROFeature = True
        End With
        Dim lblDiameter As New LabelKC
        colSpurExpProfileMod.Add(lblDiameter)
        With lblDiameter
            text = objOptions.Language.DIAMETER_OF_MODIFICATION
            .Text = text.ToString & ":"
            .PropertyName = "Diameter_of_Modification"
            .Top = columnY + 3
            .Left = myLeftStart - 150
        End With

        ' Gear diameter input, bound to the same property on objSpurGear2.
        Dim txtdiameter2 As New TextBoxKC
        colSpurExpProfileMod.Add(txtdiameter2)
        With txtdiameter2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftGear
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Modification_Profile_APL_Diameter"
            .IsPROFeature = True
        End With

        ' Two row spacings plus 10 leave an empty band between the sections. With columnSpacingY =
        ' 30, the diameter row at 260 is followed by the second section header at 330.
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        columnY = columnY + 10
        Dim labelPINION2 As New LabelKC
        colSpurExpProfileMod.Add(labelPINION2)
        With labelPINION2
            ' This header appends a colon, which the first section's header does not.
            myText = objOptions.Language.Modification_Below_Pitch_Line
            .Text = myText.ToString & ":"
            .PropertyName = "Modification_Below_Pitch_Line"
            .Left = myLeftStart - 150 - 10
            .Top = columnY
            .FontSize = 14
        End With

        ' Column titles for the second section, placed exactly like the first section's.
        columnY = columnY + columnSpacingY
        Dim labelPINION3 As New LabelKC
        colSpurExpProfileMod.Add(labelPINION3)
        With labelPINION3
            myText = objOptions.Language.PINION
            .Text = myText.ToString
            .PropertyName = "PINION"
            .Left = myLeftStart + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With
        Dim labelGEAR2 As New LabelKC
        colSpurExpProfileMod.Add(labelGEAR2)
        With labelGEAR2
            myText = objOptions.Language.GEAR
            .Text = myText.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = myLeftGear + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        'reg'
        columnY = columnY + (columnSpacingY - 0)
        ' The "_BPL_" PropertyName, not the variable name, decides which property this selector
        ' edits. Only the property names set the two sections apart.
        Dim cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION21 As New ComboBoxKC
        colSpurExpProfileMod.Add(cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION21)
        With cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION21
            .Left = myLeftStart
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            For Each myMode As ToothProfileModification In [Enum].GetValues(GetType(ToothProfileModification))
                .Items.Add(myMode)
            Next
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Modification_Profile_BPL_Type"
            .FontStyle = FontStyle.Regular
            .IsPROFeature = True
        End With
        Dim lblApplyChamfer2 As New LabelKC
        colSpurExpProfileMod.Add(lblApplyChamfer2)
        With lblApplyChamfer2
            text = objOptions.Language.TYPE_OF_MODIFICATION
            .Text = text.ToString & ":"
            .PropertyName = "Type_of_Modification"
            .Top = columnY + 3
            .Left = myLeftStart - 150
        End With
        ' Gear-side "_BPL_" type selector.
        Dim cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION22 As New ComboBoxKC
        colSpurExpProfileMod.Add(cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION22)
        With cmbPROFILE_MOD_ABOVE_PITCH_LINE_TYPE_OF_MODIFICATION22
            .Left = myLeftGear
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            For Each myMode As ToothProfileModification In [Enum].GetValues(GetType(ToothProfileModification))
                .Items.Add(myMode)
            Next
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Modification_Profile_BPL_Type"
            .FontStyle = FontStyle.Regular
            .IsPROFeature = True
        End With

        'reg'
        columnY = columnY + columnSpacingY
        ' Second-section amount row, with the same extra 10 as in the first section.
        columnY = columnY + 10
        ' Pinion "_BPL_" amount input.
        Dim txtAmount11 As New TextBoxKC
        colSpurExpProfileMod.Add(txtAmount11)
        With txtAmount11
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftStart
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Modification_Profile_BPL_Amount"
            .IsPROFeature = True
        End With
        Dim lblMin3 As New LabelKC
        colSpurExpProfileMod.Add(lblMin3)
        With lblMin3
            text = objOptions.Language.AMOUNT_OF_MODIFICATION
            .Text = text.ToString & ":"
            .PropertyName = "Amount_of_Modification"
            .Top = columnY + 3
            .Left = myLeftStart - 150
        End With
        ' Gear "_BPL_" amount input.
        Dim txtAmount13 As New TextBoxKC
        colSpurExpProfileMod.Add(txtAmount13)
        With txtAmount13
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftGear
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Modification_Profile_BPL_Amount"
            .IsPROFeature = True
        End With

        'cont'
        columnY = columnY + columnSpacingY
        ' Second-section length row.
        columnY = columnY + 10
        ' Pinion "_BPL_" length input.
        Dim txtLength12 As New TextBoxKC
        colSpurExpProfileMod.Add(txtLength12)
        With txtLength12
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftStart
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Modification_Profile_BPL_Length"
            .IsPROFeature = True
        End With
        Dim lblLength2 As New LabelKC
        colSpurExpProfileMod.Add(lblLength2)
        With lblLength2
            text = objOptions.Language.LENGTH_OF_MODIFICATION
            .Text = text.ToString & ":"
            .PropertyName = "Length_of_Modification"
            .Top = columnY + 3
            .Left = myLeftStart - 150
        End With
        ' Gear "_BPL_" length input.
        Dim txtLength13 As New TextBoxKC
        colSpurExpProfileMod.Add(txtLength13)
        With txtLength13
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftGear
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Modification_Profile_BPL_Length"
            .IsPROFeature = True
        End With

        'diameter' 
        columnY = columnY + columnSpacingY
        ' Second-section diameter row.
        columnY = columnY + 10
        ' Pinion "_BPL_" diameter input.
        Dim txtDIameter22 As New TextBoxKC
        colSpurExpProfileMod.Add(txtDIameter22)
        With txtDIameter22
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftStart
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Modification_Profile_BPL_Diameter"
            .IsPROFeature = True
        End With
        Dim lblDiameter2 As New LabelKC
        colSpurExpProfileMod.Add(lblDiameter2)
        With lblDiameter2
            text = objOptions.Language.DIAMETER_OF_MODIFICATION
            .Text = text.ToString & ":"
            .PropertyName = "Diameter_of_Modification"
            .Top = columnY + 3
            .Left = myLeftStart - 150
        End With

        ' Gear "_BPL_" diameter input.
        Dim txtdiameter23 As New TextBoxKC
        colSpurExpProfileMod.Add(txtdiameter23)
        With txtdiameter23
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = myLeftGear
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Modification_Profile_BPL_Diameter"
            .IsPROFeature = True
        End With

        ' Leaves columnY one spaced row below the last inputs. With columnSpacingY = 30 the rows
        ' fall at 80, 110, 140, 180, 220, 260, 330, 360, 390, 430, 470 and 510, and columnY ends
        ' at 550.
        columnY = columnY + columnSpacingY
        columnY = columnY + 10
    End Sub

    ''' <summary>
    ''' Builds the tooth-tip-radius panel: a title, Pinion/Gear column titles, and one row holding a
    ''' pinion input, a caption and a gear input, all tied to "Tooth_Tip_Radius".
    ''' </summary>
    Sub CreateControlsSpurTipRadius()
        Dim text

        ' The title uses the same centring formula as the profile-modification title, so both
        ' panels place their headings identically.
        Dim mycmbLabel As New LabelKC
        colSpurExpTipRadius.Add(mycmbLabel)
        With mycmbLabel
            text = objOptions.Language.TOOTH_TIP_RADIUS
            .Text = text.ToString
            .PropertyName = "Tooth_Tip_Radius"
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' Same column geometry as the profile panel, declared and initialised in one step. The
        ' Int16 overflow rule applies here too.
        Dim myLeftStart As Int16 = intFormWidthStandard(1) + 150
        Dim myLeftGear As Int16 = myLeftStart + columnSpacingX


        ' This panel has no section header, so the column titles take the first row at 80.
        columnY = 80
        Dim labelPINION As New LabelKC
        colSpurExpTipRadius.Add(labelPINION)
        With labelPINION
            text = objOptions.Language.PINION
            .Text = text.ToString
            .PropertyName = "PINION"
            .Left = myLeftStart + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        Dim labelGEAR As New LabelKC
        colSpurExpTipRadius.Add(labelGEAR)
        With labelGEAR
            text = objOptions.Language.GEAR
            .Text = text.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = myLeftGear + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' A single step moves to the input row. With columnSpacingY = 30 that row sits at 110.
        columnY = columnY + (columnSpacingY - 0)

        ' Pinion tip-radius input, bound through objSpurGear1.
        Dim txtTipHeight As New TextBoxKC
        colSpurExpTipRadius.Add(txtTipHeight)
        With txtTipHeight
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = myLeftStart
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Tooth_Tip_Radius"
        End With
        ' The caption, the title and both inputs all carry the PropertyName "Tooth_Tip_Radius".
        ' The caption and title differ from the inputs only in having no gear binding.
        Dim lblMinPressAngle As New LabelKC
        colSpurExpTipRadius.Add(lblMinPressAngle)
        With lblMinPressAngle
            text = objOptions.Language.TOOTH_TIP_RADIUS
            .Text = text.ToString & ":"
            .PropertyName = "Tooth_Tip_Radius"
            .Top = columnY + 3
            .Left = myLeftStart - 150
        End With
        ' Gear tip-radius input in the second column, bound through objSpurGear2.
        Dim txtTipHeight22 As New TextBoxKC
        colSpurExpTipRadius.Add(txtTipHeight22)
        With txtTipHeight22
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = myLeftGear
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tooth_Tip_Radius"
        End With

    End Sub

    ''' <summary>
    ''' Builds the backlash panel. It has one designation selector shared by both gears and a
    ''' read-only range display, each with its own caption and group label.
    ''' </summary>
    Sub CreateControlsSpurBacklash()
        Dim text

        Dim mycmbLabel As New LabelKC
        colSpurExpBacklash.Add(mycmbLabel)
        With mycmbLabel
            text = objOptions.Language.AGMA_FINE_PITCH_BACKLASH
            .Text = text.ToString
            .PropertyName = "AGMA_Fine_Pitch_Backlash"
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' Same column geometry as the other panels. No gear-column control is placed here, so
        ' myLeftGear is computed but not used by any placement in this Sub.
        Dim myLeftStart As Int16 = intFormWidthStandard(1) + 150
        Dim myLeftGear As Int16 = myLeftStart + columnSpacingX
        ' With columnSpacingY = 30, the rows fall at 80 (group label at 93), 110 (designation),
        ' 170 (second group label at 183) and 200 (range).
        columnY = 80
        Dim lblLineDelim As New LabelKC
        colSpurExpBacklash.Add(lblLineDelim)
        With lblLineDelim
            text = objOptions.Language.Fine_Pitch
            .Text = text.ToString
            .PropertyName = "Fine_Pitch"
            ' Group labels sit 13 below their row top, and the captions on input rows sit 6 below.
            ' The offsets here are larger than the 3 used in the other panels.
            .Top = columnY + 13
            .Left = myLeftStart - 150
        End With
        columnY = columnY + columnSpacingY
        Dim lblBacklash_Designation As New LabelKC
        colSpurExpBacklash.Add(lblBacklash_Designation)
        With lblBacklash_Designation
            text = objOptions.Language.BACKLASH_DESIGNATION
            .Text = text.ToString & ":"
            .PropertyName = "Backlash_Designation"
            .Top = columnY + 6
            .Left = myLeftStart - 150
        End With


        ' A single selector edits "Code_Tooth_Thickness" on both objSpurGear1 and objSpurGear2,
        ' marked with PinionGearBoth.Both. This is the only control in the file bound to two
        ' components.
        Dim cmbPROFILE_MOD_3 As New ComboBoxKC
        colSpurExpBacklash.Add(cmbPROFILE_MOD_3)
        With cmbPROFILE_MOD_3
            .Left = myLeftStart
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            ' The items come from Spur.ToothThicknessCode in numeric value order. As in the other
            ' combos, Clear first ensures the list holds only those values.
            For Each myMode As Spur.ToothThicknessCode In [Enum].GetValues(GetType(Spur.ToothThicknessCode))
                .Items.Add(myMode)
            Next
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Code_Tooth_Thickness"
        End With
        ' Two row steps leave a gap before the "Recommended" group.
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        Dim lblLineDelim2 As New LabelKC
        colSpurExpBacklash.Add(lblLineDelim2)
        With lblLineDelim2
            text = objOptions.Language.RECOMMENDED
            .Text = text.ToString
            .PropertyName = "Recommended"
            .Top = columnY + 13
            .Left = myLeftStart - 150
        End With
        columnY = columnY + columnSpacingY
        Dim lblBacklash_Designation2 As New LabelKC
        colSpurExpBacklash.Add(lblBacklash_Designation2)
        With lblBacklash_Designation2
            ' Calls ToString straight on the language entry instead of going through the local
            ' variable. The result is the same, including the trailing colon.
            .Text = objOptions.Language.BACKLASH_RANGE.ToString & ":"
            .PropertyName = "Backlash_Range"
            .Top = columnY + 6
            .Left = myLeftStart - 150
        End With

        'add another textbox that's read-only
        Dim txtBacklashMesh2 As New TextBoxKC
        colSpurExpBacklash.Add(txtBacklashMesh2)
        With txtBacklashMesh2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = myLeftStart
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "BacklashMesh"
        End With

    End Sub

End Module
