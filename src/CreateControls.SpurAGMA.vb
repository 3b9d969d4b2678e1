' Builds the expanded AGMA tolerance panel for a spur gear pair in one long pass, creating labels,
' combo boxes, text boxes and two buttons, and appending each to colSpurExpAGMA as soon as it is
' constructed. Fields are bound by pairing a component with a PropertyName: pinion-side fields use
' DefaultGTX.objSpurGear1, gear-side fields use DefaultGTX.objSpurGear2, and the three
' company-standard columns use objCS1, objCS2 and objCS3 from Default1.objOptions. Positions are
' derived from intFormWidthStandard, defaultWidth, defaultHeight and columnSpacingY, with columnY
' as a running vertical cursor that is not declared locally and is shared with the rest of the
' module. The panel has three bands: an AGMA class row followed by read-only rows that start
' hidden, a visible tolerance-code block that restarts at the same height as those hidden rows,
' and an editable company-standards grid with export and import buttons.
Partial Module CreateControls
    ''' <summary>
    ''' Takes no arguments and returns nothing; its whole result is the controls it appends to
    ''' colSpurExpAGMA, in creation order. Nothing here clears that collection, so a second call
    ''' appends a second full set of controls after the first.
    ''' </summary>
    Public Sub CreateControlsSpurAGMA()
        ' All layout positions and widths are Short, so any fractional result from a division or
        ' from the later "* 0.9" is rounded when stored, using round-half-to-even: for example 125
        ' * 0.9 = 112.5 is stored as 112, not 113.
        Dim lblPinion, lblGear As Short
        Dim lblWidth, txtWidth, txtSpace As Short
        Dim txtPinionX, txtGearX, cmbPinionX, cmbGearX As Short
        Dim cmbWidth As Short

        ' Each of these is reused for every control of its kind; every instance is added to the
        ' collection right after New, so reassigning the variable for the next control leaves the
        ' earlier one in place.
        Dim newLabel As LabelKC
        Dim newTextBox As TextBoxKC
        Dim newComboBox As ComboBoxKC
        Dim newButton As ButtonTxtKC

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = "Tolerances ANSI/AGMA"
            ' Centres the heading between the two standard form edges, shifted 10 to the left:
            ' with intFormWidthStandard(1) = 100 and intFormWidthStandard(2) = 700 this gives 100
            ' + 300 - 10 = 390.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            ' Only this heading and the company-standards heading further down set this flag;
            ' every other control in the panel leaves it at its default.
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' lblWidth is the room reserved for the caption column to the left of the pinion column;
        ' captions are placed at lblPinion - lblWidth, so this figure fixes how far left they
        ' start.
        lblWidth = 180
        ' In the first two bands combo boxes and text boxes share one width, so the pinion and
        ' gear fields on every row line up vertically.
        cmbWidth = defaultWidth
        txtWidth = defaultWidth
        txtSpace = 20

        ' Worked layout, with intFormWidthStandard(1) = 100 and defaultWidth = 120: lblPinion =
        ' 100 + 180 - 20 = 260, lblGear = 260 + 120 + 20 = 400, and every caption starts at 260 -
        ' 180 = 80. The pinion and gear columns are therefore one field width plus a 20-unit gap
        ' apart.
        lblPinion = intFormWidthStandard(1) + lblWidth - 20
        lblGear = lblPinion + cmbWidth + txtSpace
        ' In the first two bands the header, combo and text box on each side share one X; these
        ' same names are reassigned near the end to lay out a three-column grid.
        txtPinionX = lblPinion
        txtGearX = lblGear
        cmbPinionX = lblPinion
        cmbGearX = lblGear

        ' Vertical cursor for the first band; every later row in the first two bands is placed
        ' relative to this 70.
        columnY = 70
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            ' The caption comes from the language object; the label's PropertyName is the same
            ' member name, a pairing kept by every language-driven label in this routine.
            .Text = Default1.objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' Offset by half a field width into the pinion column and combined with centred
            ' alignment, so the header sits over the middle of the fields below it; with the
            ' numbers above that is 260 + 60 = 320.
            .Left = lblPinion + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            ' Same half-width offset applied to the gear column: 400 + 60 = 460 in the worked
            ' example.
            .Left = lblGear + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With



        ' One row below the column headers; the AGMA class combos sit here.
        columnY += (columnSpacingY - 0)
        newComboBox = New ComboBoxKC
        colSpurExpAGMA.Add(newComboBox)
        With newComboBox
            .Left = cmbPinionX
            .Top = columnY
            .Width = cmbWidth
            ' These two class selectors are 1.5 times the default height, while the
            ' tooth-thickness code combos further down use plain defaultHeight.
            .Height = defaultHeight * 1.5
            ' The list is cleared before filling, so the items are exactly those the loop below
            ' adds.
            .Items.Clear()
            ' The loop variable is Object, so the "< 200" test is a late-bound comparison on the
            ' enum's numeric value; only members below 200 are offered. Each item is the member
            ' name as a string with every "AGMA_" removed, so a member named AGMA_ plus a suffix
            ' is listed as the suffix alone.
            For Each value As Object In [Enum].GetValues(GetType(Spur.AGMA))
                If value < 200 Then .Items.Add(Replace(value.ToString, "AGMA_", ""))
            Next
            ' Binding is the pair of this component and the PropertyName below; the gear combo
            ' uses the same PropertyName and differs only in component and ForPinionGearBoth.
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "AGMA_Class"
            .FontStyle = FontStyle.Regular
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            ' Caption for the class row, reusing the heading text; like every row caption it is
            ' placed in the caption column at columnY + 3, 3 units below the top of the fields it
            ' labels.
            .Text = "Tolerances ANSI/AGMA"
            .Left = lblPinion - lblWidth
            .Top = columnY + 3
        End With

        ' Gear-side twin of the pinion combo: same item filter and PropertyName, placed at
        ' cmbGearX and bound to objSpurGear2.
        newComboBox = New ComboBoxKC
        colSpurExpAGMA.Add(newComboBox)
        With newComboBox
            .Left = cmbGearX
            .Top = columnY
            .Width = cmbWidth
            .Height = defaultHeight * 1.5
            .Items.Clear()
            For Each value As Object In [Enum].GetValues(GetType(Spur.AGMA))
                If value < 200 Then .Items.Add(Replace(value.ToString, "AGMA_", ""))
            Next
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "AGMA_Class"
            .FontStyle = FontStyle.Regular
        End With


        ' Two row steps leave an empty row between the class selectors and the first tolerance
        ' row, so that row lands at 70 + 3 * columnSpacingY; with columnSpacingY = 30 that is 160.
        columnY += columnSpacingY - 0
        columnY += columnSpacingY - 0

        ' Start of the hidden read-only rows. Each row follows one order: pinion text box,
        ' caption, gear text box, all at the same columnY. Every control in this block begins with
        ' Visible = False and an empty Text.
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' The text boxes carry the full property name, while the caption's PropertyName is the
            ' shorter language member; the two names deliberately differ on this row.
            .PropertyName = "Cumulative_Pitch_Deviation_Tolerance"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            ' The caption text is the language string with a colon appended; its PropertyName
            ' matches the language member, not the bound property of the text boxes.
            .Text = Default1.objOptions.Language.Cumu_Pitch_Deviation_Tol.ToString & ":"
            .PropertyName = "Cumu_Pitch_Deviation_Tol"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)

        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            ' Same PropertyName as the pinion box on this row; objSpurGear2 and the Gear flag are
            ' all that distinguish the two.
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Cumulative_Pitch_Deviation_Tolerance"
        End With

        ' Each tolerance row sits exactly one columnSpacingY below the one before, so the nth
        ' hidden row is at 70 + (2 + n) * columnSpacingY.
        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)

        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' On this row the caption's PropertyName and the text boxes' PropertyName are the same
            ' name.
            .PropertyName = "Diameter_Tolerance"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Diameter_Tolerance.ToString & ":"
            .PropertyName = "Diameter_Tolerance"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)

        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Diameter_Tolerance"
        End With

        ' Third hidden row; with columnSpacingY = 30 it is at 70 + 5 * 30 = 220.
        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)

        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Helix form row: caption and both text boxes share the PropertyName
            ' Helix_Form_Tolerance.
            .PropertyName = "Helix_Form_Tolerance"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Helix_Form_Tolerance.ToString & ":"
            .PropertyName = "Helix_Form_Tolerance"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)

        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Helix_Form_Tolerance"
        End With

        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Helix slope row, built in the same pinion, caption, gear order as the others.
            .PropertyName = "Helix_Slope_Tolerance"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Helix_Slope_Tolerance.ToString & ":"
            .PropertyName = "Helix_Slope_Tolerance"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Helix_Slope_Tolerance"
        End With

        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Helix total row; every field in this block is read-only, so this panel never takes
            ' user input for these values.
            .PropertyName = "Helix_Tolerance_Total"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Helix_Tolerance_Total.ToString & ":"
            .PropertyName = "Helix_Tolerance_Total"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Helix_Tolerance_Total"
        End With


        ' Sixth hidden row, the first of three profile rows.
        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Profile form row; the property name, language member and caption PropertyName all
            ' match.
            .PropertyName = "Profile_Form_Tolerance"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Profile_Form_Tolerance.ToString & ":"
            .PropertyName = "Profile_Form_Tolerance"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Profile_Form_Tolerance"
        End With


        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Profile slope row, positioned like the rows above with the same pinion and gear X
            ' values.
            .PropertyName = "Profile_Slope_Tolerance"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Profile_Slope_Tolerance.ToString & ":"
            .PropertyName = "Profile_Slope_Tolerance"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Profile_Slope_Tolerance"
        End With


        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Profile total row, the eighth in the hidden block.
            .PropertyName = "Profile_Tolerance_Total"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Profile_Tolerance_Total.ToString & ":"
            .PropertyName = "Profile_Tolerance_Total"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Profile_Tolerance_Total"
        End With


        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' The bound property spells out Composite_Tolerance, while the caption's PropertyName
            ' uses the abbreviated language member Single_Flank_Comp_Tol_T2T.
            .PropertyName = "Single_Flank_Composite_Tolerance_T2T"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Single_Flank_Comp_Tol_T2T.ToString & ":"
            .PropertyName = "Single_Flank_Comp_Tol_T2T"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Single_Flank_Composite_Tolerance_T2T"
        End With

        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Same abbreviation rule as the row above: text boxes bind
            ' Single_Flank_Composite_Tolerance_Total, the caption uses
            ' Single_Flank_Comp_Tol_Total.
            .PropertyName = "Single_Flank_Composite_Tolerance_Total"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Single_Flank_Comp_Tol_Total.ToString & ":"
            .PropertyName = "Single_Flank_Comp_Tol_Total"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Single_Flank_Composite_Tolerance_Total"
        End With

        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Last of the eleven hidden rows, at 70 + 13 * columnSpacingY; with columnSpacingY =
            ' 30 that is 460.
            .PropertyName = "Single_Pitch_Deviation_Tolerance"
        End With
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Single_Pitch_Deviation_Tol.ToString & ":"
            ' Caption PropertyName follows the language member Single_Pitch_Deviation_Tol rather
            ' than the bound property name.
            .PropertyName = "Single_Pitch_Deviation_Tol"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
            .Visible = False
        End With
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = False
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Single_Pitch_Deviation_Tolerance"
        End With

        ' This advance is superseded by the reset that follows, so the hidden block does not push
        ' the next band down.
        columnY += columnSpacingY


        ' Resets the cursor to 70 + 3 * columnSpacingY, exactly where the first hidden row was
        ' placed (160 when columnSpacingY = 30). The visible tolerance-code block therefore
        ' occupies the same positions as the hidden rows, which stay out of view as created.
        columnY = 70
        columnY += columnSpacingY
        columnY += columnSpacingY * 2

        newComboBox = New ComboBoxKC
        colSpurExpAGMA.Add(newComboBox)
        With newComboBox
            .Left = cmbPinionX
            .Top = columnY
            .Width = cmbWidth
            ' Plain defaultHeight here, unlike the 1.5 times height of the AGMA class combos.
            .Height = defaultHeight
            .Items.Clear()
            ' Same late-bound "< 200" filter as the class combos, but the enum value itself is
            ' added as the item, not a trimmed name string, so no prefix is removed.
            For Each value As Object In [Enum].GetValues(GetType(Spur.ToothThicknessCode))
                If value < 200 Then .Items.Add(value)
            Next
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Both tooth-thickness code combos bind Code_Tooth_Thickness; the pinion one goes to
            ' objSpurGear1 and the gear one to objSpurGear2.
            .PropertyName = "Code_Tooth_Thickness"
            .FontStyle = FontStyle.Regular
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            ' The caption's PropertyName is Tolerance_Code, matching its language member, while
            ' the combos bind Code_Tooth_Thickness.
            .Text = Default1.objOptions.Language.Tolerance_Code.ToString & ":"
            .PropertyName = "Tolerance_Code"
            .Left = lblPinion - lblWidth
            .Top = columnY + 3
        End With

        newComboBox = New ComboBoxKC
        colSpurExpAGMA.Add(newComboBox)
        With newComboBox
            .Left = cmbGearX
            .Top = columnY
            .Width = cmbWidth
            .Height = defaultHeight
            .Items.Clear()
            For Each value As Object In [Enum].GetValues(GetType(Spur.ToothThicknessCode))
                If value < 200 Then .Items.Add(value)
            Next
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Code_Tooth_Thickness"
            .FontStyle = FontStyle.Regular
        End With

        ' Start of the visible read-only rows, one row below the code selectors.
        columnY += columnSpacingY - 0

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            ' Unlike the first block, these rows are created visible; they are still read-only and
            ' start empty, and nothing in this routine writes their Text.
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Radial_Runout"
        End With

        ' Captions in this block set no Visible value, so they keep the label's default, unlike
        ' the captions of the hidden block.
        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Radial_Runout.ToString & ":"
            .PropertyName = "Radial_Runout"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Radial_Runout"
        End With

        ' Second visible row; from here each row is one columnSpacingY lower, as in the hidden
        ' block.
        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Pitch variation row: caption and both text boxes share one PropertyName.
            .PropertyName = "Pitch_Variation"
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Pitch_Variation.ToString & ":"
            .PropertyName = "Pitch_Variation"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With


        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Pitch_Variation"
        End With

        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Profile row, bound to the Profile property of each gear object.
            .PropertyName = "Profile"
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Profile.ToString & ":"
            .PropertyName = "Profile"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Profile"
        End With

        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Tooth alignment row, in the same pinion, caption, gear order as the rows above it.
            .PropertyName = "Tooth_Alignment"
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Tooth_Alignment.ToString & ":"
            .PropertyName = "Tooth_Alignment"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tooth_Alignment"
        End With

        columnY += columnSpacingY

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Total composite row; the gear-side box below differs only in component, side flag
            ' and X.
            .PropertyName = "Total_Composite"
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Total_Composite.ToString & ":"
            .PropertyName = "Total_Composite"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Total_Composite"
        End With

        columnY += columnSpacingY
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Tooth-to-tooth composite row; caption PropertyName equals the bound property here.
            .PropertyName = "Tooth_to_Tooth_Composite"
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Tooth_to_Tooth_Composite.ToString & ":"
            .PropertyName = "Tooth_to_Tooth_Composite"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tooth_to_Tooth_Composite"
        End With

        columnY += columnSpacingY
        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Last visible tolerance row, at 70 + 10 * columnSpacingY; with columnSpacingY = 30
            ' that is 370.
            .PropertyName = "Tolerance_Tooth_Thickness"
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Tolerance_Tooth_Thickness.ToString & ":"
            .PropertyName = "Tolerance_Tooth_Thickness"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtGearX
            .Width = txtWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tolerance_Tooth_Thickness"
        End With

        ' Two steps leave a blank row before the company-standards heading, which lands at 70 + 12
        ' * columnSpacingY (430 when columnSpacingY = 30).
        columnY += columnSpacingY
        columnY += columnSpacingY
        ' The grid uses narrower fields so that three columns fit where two stood before; with
        ' defaultWidth = 120 this gives 108.
        cmbWidth = defaultWidth * 0.9

        ' Re-layout for three equal columns, continuing the worked numbers: lblPinion = 260 - 56 =
        ' 204, cmbPinionX = 204, txtPinionX = 204 + 108 + 10 = 322, cmbGearX = 322 + 108 + 10 =
        ' 440. From here the names only mean first, second and third column, not pinion and gear.
        lblPinion = lblPinion - 56
        cmbPinionX = lblPinion
        txtPinionX = cmbPinionX + cmbWidth + 10
        cmbGearX = txtPinionX + cmbWidth + 10
        ' Narrows the caption column to 125 so captions start at 204 - 125 = 79, close to the 80
        ' used in the upper bands.
        lblWidth = lblWidth - 55

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = "Define Company Standards"
            ' Same centring formula as the top heading, so both section titles share one X.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = columnY
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' One row below the heading are the column number headers.
        columnY += columnSpacingY


        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Number_1.ToString
            .PropertyName = "Number_1"
            ' Centred over the first grid column: 204 + 108 / 2 = 258 in the worked example.
            .Left = cmbPinionX + cmbWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Number_2.ToString
            .PropertyName = "Number_2"
            ' The second header is offset by cmbWidth / 2 from txtPinionX, which works because all
            ' three grid columns share cmbWidth.
            .Left = txtPinionX + cmbWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Number_3.ToString
            .PropertyName = "Number_3"
            ' Third header, centred at 440 + 54 = 494 with the same numbers.
            .Left = cmbGearX + cmbWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        ' First editable grid row.
        columnY += columnSpacingY

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Coefficient_Addendum.ToString & ":"
            .PropertyName = "Coefficient_Addendum"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        ' These fields are editable, unlike every text box above; each row has three boxes with
        ' the same PropertyName, bound to objCS1, objCS2 and objCS3 by column.
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = cmbPinionX
            .Width = cmbWidth
            .Height = defaultHeight
            .Components.Add(Default1.objOptions.objCS1)
            ' No ForPinionGearBoth is set on grid fields; the column's component alone selects
            ' which standard the value belongs to.
            .PropertyName = "Coefficient_Addendum"
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = cmbWidth
            .Height = defaultHeight
            ' Second column of the addendum row, bound to objCS2.
            .Components.Add(Default1.objOptions.objCS2)
            .PropertyName = "Coefficient_Addendum"
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = cmbGearX
            .Width = cmbWidth
            .Height = defaultHeight
            ' Third column of the addendum row, bound to objCS3.
            .Components.Add(Default1.objOptions.objCS3)
            .PropertyName = "Coefficient_Addendum"
        End With

        ' Each grid row is one columnSpacingY below the last, as in the upper bands.
        columnY += columnSpacingY

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Coefficient_Clearance.ToString & ":"
            .PropertyName = "Coefficient_Clearance"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        ' Clearance coefficient for standard 1; the two boxes below repeat it for standards 2 and
        ' 3.
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = cmbPinionX
            .Width = cmbWidth
            .Height = defaultHeight
            .Components.Add(Default1.objOptions.objCS1)
            .PropertyName = "Coefficient_Clearance"
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = cmbWidth
            .Height = defaultHeight
            .Components.Add(Default1.objOptions.objCS2)
            .PropertyName = "Coefficient_Clearance"
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = cmbGearX
            .Width = cmbWidth
            .Height = defaultHeight
            .Components.Add(Default1.objOptions.objCS3)
            .PropertyName = "Coefficient_Clearance"
        End With

        columnY += columnSpacingY

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Coefficient_Fillet.ToString & ":"
            .PropertyName = "Coefficient_Fillet"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        ' Fillet coefficient row, with the same column order: objCS1 at cmbPinionX, objCS2 at
        ' txtPinionX, objCS3 at cmbGearX.
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = cmbPinionX
            .Width = cmbWidth
            .Height = defaultHeight
            .Components.Add(Default1.objOptions.objCS1)
            .PropertyName = "Coefficient_Fillet"
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = cmbWidth
            .Height = defaultHeight
            .Components.Add(Default1.objOptions.objCS2)
            .PropertyName = "Coefficient_Fillet"
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = cmbGearX
            .Width = cmbWidth
            .Height = defaultHeight
            .Components.Add(Default1.objOptions.objCS3)
            .PropertyName = "Coefficient_Fillet"
        End With

        columnY += columnSpacingY

        newLabel = New LabelKC
        colSpurExpAGMA.Add(newLabel)
        With newLabel
            .Text = Default1.objOptions.Language.Pressure_Angle_Normal.ToString & ":"
            .PropertyName = "Pressure_Angle_Normal"
            .Top = columnY + 3
            .Left = lblPinion - lblWidth
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        ' Normal pressure angle row, the last of the four editable grid rows.
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = cmbPinionX
            .Width = cmbWidth
            .Height = defaultHeight
            .Components.Add(Default1.objOptions.objCS1)
            .PropertyName = "Pressure_Angle_Normal"
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = txtPinionX
            .Width = cmbWidth
            .Height = defaultHeight
            .Components.Add(Default1.objOptions.objCS2)
            .PropertyName = "Pressure_Angle_Normal"
        End With

        newTextBox = New TextBoxKC
        colSpurExpAGMA.Add(newTextBox)
        With newTextBox
            .Visible = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = cmbGearX
            .Width = cmbWidth
            .Height = defaultHeight
            .Components.Add(Default1.objOptions.objCS3)
            .PropertyName = "Pressure_Angle_Normal"
        End With



        ' The extra 10 adds space between the last grid row and the buttons.
        columnY += columnSpacingY + 10
        newButton = New ButtonTxtKC
        colSpurExpAGMA.Add(newButton)
        With newButton
            ' Text1 holds the visible button caption; Text2 is set to an empty string for both
            ' buttons.
            .Text1 = "Export"
            .PropertyName = "Export_Company_Standards"
            .Text2 = "" 'Intentionally Left Blank
            .Width = cmbWidth
            .Height = 25
            ' The buttons are tied to objFormControls instead of a gear or standards object, and
            ' each gets a UniqueName equal to its final PropertyName.
            .Components.Add(objFormControls)
            .PropertyName = "btnExportCompanyStandards"
            .UniqueName = "btnExportCompanyStandards"
            ' Places the button half a default width into the first column: with the worked
            ' numbers 204 + 60 = 264, spanning 264 to 372.
            .Left = cmbPinionX + defaultWidth * 0.5
            .Top = columnY
        End With

        newButton = New ButtonTxtKC
        colSpurExpAGMA.Add(newButton)
        With newButton
            .Text1 = "Import"
            .PropertyName = "Import_Company_Standards"
            .Text2 = "" 'Intentionally Left Blank
            .Width = cmbWidth
            .Height = 25
            .Components.Add(objFormControls)
            .PropertyName = "btnImportCompanyStandards"
            .UniqueName = "btnImportCompanyStandards"
            ' Import sits half a default width plus 10 into the second column, 322 + 60 + 10 =
            ' 392, leaving a 20-unit gap after the export button.
            .Left = txtPinionX + defaultWidth * 0.5 + 10
            .Top = columnY
        End With

        ' Leaves columnY two rows below the buttons; since columnY is not local, that value
        ' remains after this routine returns.
        columnY += columnSpacingY
        columnY += columnSpacingY
    End Sub
End Module
