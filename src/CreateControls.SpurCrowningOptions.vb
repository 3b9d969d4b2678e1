' Builds the controls for three panels of a gear form: the spur crowning panel, the spur options
' panel, and the window frame with its title bar. Each Sub creates or takes a KC control, adds it
' to its panel's collection (colSpurExpCrowning, colSpurExpOptions or colControlsForm), then sets
' its position, size and caption, and links it to objects through Components and to a name through
' PropertyName. Rows are stacked top-down through the shared module variable columnY, which each
' panel Sub resets to 80 and then advances, so its value after one call is overwritten by the
' next. All captions read Default1.objOptions.Language, so that object must be ready before any of
' these Subs run. Option Strict Off lets Double results such as columnSpacingY * 1.5 and the "/"
' divisions be assigned to integral properties without explicit conversion.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing.Imaging


Partial Module CreateControls

#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Lays out the crowning panel as a grid of rows, each with a caption on the left, a pinion
    ''' input and a gear input. Every pinion control gets DefaultGTX.objSpurGear1 with
    ''' PinionGearBoth.Pinion, and every gear control gets objSpurGear2 with PinionGearBoth.Gear.
    ''' The pinion and gear controls in a row share one PropertyName, so only Components and
    ''' ForPinionGearBoth tell them apart.
    ''' </summary>
    Sub CreateControlsSpurCrowning()
        Dim lblCrowning As New LabelKC()
        colSpurExpCrowning.Add(lblCrowning)
        With lblCrowning
            .Text = Default1.objOptions.Language.Spur_Crowning.ToString
            .PropertyName = "Spur_Crowning"
            ' Places the heading at the midpoint between intFormWidthStandard(1) and
            ' intFormWidthStandard(2), less 10; with 200 and 800 that is 200 + 300 - 10 = 490. The
            ' "/" gives a Double, and CType to Short rounds it.
            .Left = CType(intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10, Short)
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' The pinion column starts 150 right of intFormWidthStandard(1), leaving that width for
        ' the row captions, which are placed at PinionLeft - 150. The gear column follows one
        ' columnSpacingX further right.
        Dim PinionLeft As Short = intFormWidthStandard(1) + 150
        Dim GearLeft As Short = PinionLeft + columnSpacingX

        ' Vertical cursor for this panel; column headings sit at 80, and each later row moves it
        ' down.
        columnY = 80

        Dim lblPinion As New LabelKC()
        colSpurExpCrowning.Add(lblPinion)
        With lblPinion
            .Text = Default1.objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' Half an input width is added so the heading lines up with the middle of the pinion
            ' column rather than its left edge.
            .Left = CType(PinionLeft + defaultWidth / 2, Short)
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With
        Dim lblGear As New LabelKC()
        colSpurExpCrowning.Add(lblGear)
        With lblGear
            .Text = Default1.objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            ' The same half-width offset, applied from GearLeft, lines the heading up over the
            ' gear column.
            .Left = CType(GearLeft + defaultWidth / 2, Short)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' Moves down one row spacing for the first input row.
        columnY = columnY + (columnSpacingY - 0)

        Dim cboCrowningTypePinion As New ComboBoxKC()
        colSpurExpCrowning.Add(cboCrowningTypePinion)
        With cboCrowningTypePinion
            .IsPROFeature = True
            .Left = PinionLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            ' The choices are the Spur.Crowning enum values themselves, added in declaration
            ' order, not their text.
            For Each CrownMeth In System.Enum.GetValues(GetType(Spur.Crowning))
                .Items.Add(CrownMeth)
            Next
            ' Ties this combo to the pinion object; the gear combo below uses the same
            ' PropertyName with objSpurGear2.
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion

            .PropertyName = "Crowning_Type"
            .FontStyle = System.Drawing.FontStyle.Regular
        End With

        Dim lblTypeCrowning As New LabelKC()
        colSpurExpCrowning.Add(lblTypeCrowning)
        With lblTypeCrowning
            .Text = Default1.objOptions.Language.Type_of_Crowning.ToString + ":"
            .PropertyName = "Type_of_Crowning"
            ' Captions sit 3 lower than their row's inputs. PinionLeft - 150 works out to
            ' intFormWidthStandard(1), so every caption is aligned with the panel's left edge.
            .Top = columnY + 3
            .Left = PinionLeft - 150
        End With

        Dim cboCrowningTypeGear As New ComboBoxKC()
        colSpurExpCrowning.Add(cboCrowningTypeGear)
        With cboCrowningTypeGear
            .IsPROFeature = True
            .Left = GearLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            For Each CrownMeth In System.Enum.GetValues(GetType(Spur.Crowning))
                .Items.Add(CrownMeth)
            Next
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Crowning_Type"
            .FontStyle = System.Drawing.FontStyle.Regular
        End With

        ' Text-box rows get the normal row spacing plus an extra 10.
        columnY = columnY + columnSpacingY
        columnY = columnY + 10

        Dim txtCrowningDropPinion As New TextBoxKC()
        colSpurExpCrowning.Add(txtCrowningDropPinion)
        With txtCrowningDropPinion
            .IsReadOnly = False
            ' Drop starts empty, with no default value.
            .Text = ""
            .Top = columnY
            .Left = PinionLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Crowning_Drop"
        End With

        Dim lblCrowningdrop As New LabelKC()
        colSpurExpCrowning.Add(lblCrowningdrop)
        With lblCrowningdrop
            .Text = Default1.objOptions.Language.Crowning_Drop.ToString + ":"
            .PropertyName = "Crowning_Drop"
            .Top = columnY + 3
            .Left = PinionLeft - 150
        End With

        Dim txtCrowningDropGear As New TextBoxKC()
        colSpurExpCrowning.Add(txtCrowningDropGear)
        With txtCrowningDropGear
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = GearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Crowning_Drop"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 10

        ' Radius row follows the same pattern as the drop row: an empty editable box for each of
        ' pinion and gear.
        Dim txtCrowningRadiusPinion As New TextBoxKC()
        colSpurExpCrowning.Add(txtCrowningRadiusPinion)
        With txtCrowningRadiusPinion
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = PinionLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Crowning_Radius"
        End With

        Dim lblCrowningRadius As New LabelKC()
        colSpurExpCrowning.Add(lblCrowningRadius)
        With lblCrowningRadius
            .Text = Default1.objOptions.Language.Crowning_Radius.ToString + ":"
            .PropertyName = "Crowning_Radius"
            .Top = columnY + 3
            .Left = PinionLeft - 150
        End With

        Dim txtCrowningRadiusGear As New TextBoxKC()
        colSpurExpCrowning.Add(txtCrowningRadiusGear)
        With txtCrowningRadiusGear
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = GearLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Crowning_Radius"
        End With

        ' Same spacing as the previous rows: one row spacing plus 10.
        columnY = columnY + columnSpacingY
        columnY = columnY + 10

        Dim intCrowningSketchesPinion As New NumericUpDownBoxKC()
        colSpurExpCrowning.Add(intCrowningSketchesPinion)
        With intCrowningSketchesPinion
            .IsReadOnly = False
            ' Both sketch counters start at 20.
            .intValue = 20
            .Left = PinionLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Crowning_Sketches"
            .TabIndex = 3
        End With
        Dim lblCrowningSketches As New LabelKC()
        colSpurExpCrowning.Add(lblCrowningSketches)
        With lblCrowningSketches
            .Text = Default1.objOptions.Language.Crowning_Sketches.ToString + ":"
            .PropertyName = "Crowning_Sketches"
            .Left = PinionLeft - 150
            .Top = columnY + 3
        End With
        Dim intCrowningSketchesGear As New NumericUpDownBoxKC()
        colSpurExpCrowning.Add(intCrowningSketchesGear)
        With intCrowningSketchesGear
            .IsReadOnly = False
            .intValue = 20
            .Left = GearLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Crowning_Sketches"
            .TabIndex = 3
        End With

        ' Leaves columnY below the last row, with a smaller extra gap of 5.
        columnY = columnY + columnSpacingY
        columnY = columnY + 5
    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Builds the options panel as one column of check boxes, then a caption and a combo for
    ''' material condition. Controls that use New are created here; chkFullFilletRadiusCompensate,
    ''' chkSpurJoinedParts, the two spline check boxes and the three display check boxes are
    ''' existing module-level objects that are only configured and added.
    ''' </summary>
    Sub CreateControlsSpurOptions()

        Dim lblSpurOptions As New LabelKC()
        colSpurExpOptions.Add(lblSpurOptions)
        With lblSpurOptions
            .Text = Default1.objOptions.Language.Options.ToString
            .PropertyName = "Options"
            .Left = CType(intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10, Short)
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' This local named Left shadows the Left property inside the With blocks below. Every
        ' option uses it as its x position, except the compensate box, which is indented by 15.
        Dim Left As Short = intFormWidthStandard(1)
        columnY = 80
        Dim chkFullFilletRadiusHobbed As New CheckBoxKC()
        colSpurExpOptions.Add(chkFullFilletRadiusHobbed)
        With chkFullFilletRadiusHobbed
            .Left = Left
            .Top = columnY
            .Text = Default1.objOptions.Language.Full_Fillet_Radius_Hobbed.ToString
            ' One check box drives "Manufacturing_Method" for both gears, because both gear
            ' objects are added to Components.
            .PropertyName = "Manufacturing_Method"
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(DefaultGTX.objSpurGear1)
            .Components.Add(DefaultGTX.objSpurGear2)
            .VisibleEnabledOnExpandedOnly = True
        End With
        columnY = columnY + columnSpacingY

        colSpurExpOptions.Add(chkFullFilletRadiusCompensate)
        ' Dependent option: it is indented under the hobbed check box and starts disabled.
        With chkFullFilletRadiusCompensate
            .Left = CType(Left + 15, Short)
            .Top = columnY
            .Text = Default1.objOptions.Language.chkFullFilletRadiusCompensate.ToString
            .PropertyName = "Full_Fillet_Radius_Compensate"
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(DefaultGTX.objSpurGear1)
            .Components.Add(DefaultGTX.objSpurGear2)
            .VisibleEnabledOnExpandedOnly = True
            .Enabled = False
        End With
        ' Adds one and a half row spacings between option groups; with a spacing of 30 that is 45.
        columnY = columnY + columnSpacingY * 1.5

        colSpurExpOptions.Add(chkSpurJoinedParts)
        With chkSpurJoinedParts
            .IsPROFeature = True
            .Left = Left
            .Top = columnY
            .Text = Default1.objOptions.Language.Joined_Parts.ToString
            .PropertyName = "Mate_Type"
            .Width = defaultWidth * 2
            .Height = 12
            ' Only objAPSpurGear2 is linked here, unlike the other options, which use objSpurGear1
            ' or objSpurGear2.
            .Components.Add(DefaultGTX.objAPSpurGear2)
            .VisibleEnabledOnExpandedOnly = True
        End With

        columnY = columnY + columnSpacingY * 1.5

        colSpurExpOptions.Add(chkInternalSplineBorePinion)
        With chkInternalSplineBorePinion
            .IsPROFeature = True
            .Left = Left
            .Top = columnY
            .Text = Default1.objOptions.Language.Internal_Spline_as_Bore_for_Pinion.ToString
            ' Both spline check boxes share PropertyName "blnSplineAsBore". Each is linked to its
            ' own gear object and PinionGearBoth value.
            .PropertyName = "blnSplineAsBore"
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(DefaultGTX.objSpurGear1)
            .VisibleEnabledOnExpandedOnly = True
        End With

        columnY = columnY + columnSpacingY * 1.5

        colSpurExpOptions.Add(chkInternalSplineBoreGear)
        With chkInternalSplineBoreGear
            .IsPROFeature = True
            .Left = Left
            .Top = columnY
            .Text = Default1.objOptions.Language.Internal_Spline_as_Bore_for_Gear.ToString
            .PropertyName = "blnSplineAsBore"
            .ForPinionGearBoth = PinionGearBoth.Gear
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(DefaultGTX.objSpurGear2)
            .VisibleEnabledOnExpandedOnly = True
        End With

        columnY = columnY + columnSpacingY * 1.5

        Dim chkMinimumToothThickness As New CheckBoxKC()
        colSpurExpOptions.Add(chkMinimumToothThickness)
        With chkMinimumToothThickness
            .IsPROFeature = True
            .Left = Left
            .Top = columnY
            .Text = Default1.objOptions.Language.Show_Minimum_Tooth_Thickness.ToString
            .PropertyName = "Show_Minimum_Tooth_Thickness"
            .Width = defaultWidth * 2
            .Height = 12
            ' The three display options are linked to objFormControls rather than to a gear
            ' object.
            .Components.Add(objFormControls)
            .VisibleEnabledOnExpandedOnly = True
        End With

        columnY = columnY + columnSpacingY * 1.5
        colSpurExpOptions.Add(chkShowLineofAction)
        With chkShowLineofAction
            .IsPROFeature = True
            .Left = Left
            .Top = columnY
            .Text = Default1.objOptions.Language.Show_Line_of_Action.ToString
            .PropertyName = "Show_Line_of_Action"
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(objFormControls)
            .VisibleEnabledOnExpandedOnly = True
        End With
        columnY = columnY + columnSpacingY * 1.5
        colSpurExpOptions.Add(chkShowOverUnderPins)
        With chkShowOverUnderPins
            .IsPROFeature = True
            .Left = Left
            .Top = columnY
            .Text = Default1.objOptions.Language.Show_Over_Under_Pins.ToString
            .PropertyName = "Show_Over_Under_Pins"
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(objFormControls)
            .VisibleEnabledOnExpandedOnly = True
        End With
        columnY = columnY + columnSpacingY * 1.5

        Dim lblMaterialCondition As New LabelKC()
        colSpurExpOptions.Add(lblMaterialCondition)
        With lblMaterialCondition
            ' This caption is a fixed string and is not taken from Language like the other
            ' captions.
            .Text = "CAD_Tooth_Thickness_Material_Condition"
            .PropertyName = "lblMaterialCondition"
            .Top = columnY + 3
            .Left = Left
        End With

        columnY = columnY + columnSpacingY

        Dim cboMaterialCondition As New ComboBoxKC()
        colSpurExpOptions.Add(cboMaterialCondition)
        With cboMaterialCondition
            .Left = Left
            .Top = columnY
            ' Three input widths wide, since it sits under its caption instead of beside it.
            .Width = defaultWidth * 3
            .Height = defaultHeight
            cboMaterialCondition.Items.Clear()
            ' The choices are the MaterialCondition enum values, in declaration order.
            For Each MatCon In System.Enum.GetValues(GetType(MaterialCondition))
                cboMaterialCondition.Items.Add(MatCon)
            Next
            ' Preselects the second enum value through Text. Items(1) throws
            ' ArgumentOutOfRangeException if MaterialCondition has fewer than two values.
            .Text = cboMaterialCondition.Items(1).ToString

            .Components.Add(DefaultGTX.objSpurGear1)
            .Components.Add(DefaultGTX.objSpurGear2)
            .VisibleEnabledOnExpandedOnly = True
            .PropertyName = "Material_Condition"
            .FontStyle = System.Drawing.FontStyle.Regular

        End With
    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Sets up the window frame and the title bar. The frame fills the form; icon buttons are
    ''' placed from the right edge of Form1; the two combos, tether button and icon sit near the
    ''' left. All of these are added to colControlsForm.
    ''' </summary>
    Sub CreateControlsFormFrame()

        colControlsForm.Add(FormFrameMS)
        With FormFrameMS
            ' Only the last Width and Height assignments take effect, so the frame ends up
            ' covering all of Form1.
            .Left = 0
            .Top = 4
            .Width = 16
            .Height = 16
            .Width = Form1.Width
            .Height = Form1.Height
        End With

        colControlsForm.Add(btnExit)
        With btnExit
            ' Title-bar buttons are placed from the right edge in steps of 40. With Form1.Width
            ' 800, exit is at 760, minimize at 720, options at 680, redo at 640 and undo at 600.
            ' Notes is at 560 (Width - 240).
            .Left = Form1.Width - 40
            .Top = 4
            .Width = 16
            .Height = 16
            .MouseOverText = Default1.objOptions.Language.Exit_Text.ToString
        End With

        colControlsForm.Add(btnTether)
        With btnTether
            .Left = 15
            ' The tether button sits 20 above the bottom edge. Height is set before Width so that
            ' Width comes out as 3 × 8 = 24.
            .Top = Form1.Height - 20
            .Height = 8
            .Offset = 2
            .Width = .Height * 3
            .MouseOverText = Default1.objOptions.Language.Tether.ToString
        End With

        colControlsForm.Add(btnNotesButton)
        With btnNotesButton
            .Left = Form1.Width - 240
            .Top = 6
            .Height = 14
            .Width = 10
            .Offset = 2
            .MouseOverText = Default1.objOptions.Language.Notes.ToString
        End With
        colControlsForm.Add(btnMin)
        With btnMin
            .Left = CType(Form1.Width - 80 * 1, Short)
            .Top = 4
            .Width = 16
            .Height = 16
            .Visible = True
            .MouseOverText = Default1.objOptions.Language.Minimize.ToString
        End With

        colControlsForm.Add(btnOptions)
        With btnOptions
            .Left = CType(Form1.Width - 40 * 3, Short)
            .Top = 4
            ' Square sets the size here instead of separate Width and Height values.
            .Square = 16
            .Visible = True
            .MouseOverText = Default1.objOptions.Language.General_Options.ToString
        End With

        colControlsForm.Add(btnUndo)
        With btnUndo
            .Left = CType(Form1.Width - 40 * 5, Short)
            .Top = 4
            .Width = 14
            .Height = 14
            .Visible = True
            .MouseOverText = Default1.objOptions.Language.Undo.ToString
        End With

        colControlsForm.Add(btnRedo)
        With btnRedo
            .Left = CType(Form1.Width - 40 * 4, Short)
            .Top = 4
            .Width = 14
            .Height = 14
            .Visible = True
            .MouseOverText = Default1.objOptions.Language.Redo.ToString
        End With

        colControlsForm.Add(lblFormTitle)
        With lblFormTitle
            ' The title is positioned at the horizontal center of the form and uses centered
            ' alignment.
            .Left = CType(Form1.Width / 2, Short)
            .Top = 4
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
            .PropertyName = "lblFormTitle"
        End With

        colControlsForm.Add(cboGearTraxTabs)
        With cboGearTraxTabs
            .Left = 100
            .Top = 2
            .Width = 160
            .Height = defaultHeight
            ' Starts showing "Spur_Helical". The list holds every FormControls.enmGearTraxTabs
            ' value.
            .Text = "Spur_Helical"
            .BackColor = Color.Transparent
            cboGearTraxTabs.Items.Clear()
            For Each gearTraxTABS In System.Enum.GetValues(GetType(FormControls.enmGearTraxTabs))
                cboGearTraxTabs.Items.Add(gearTraxTABS)
            Next
            .Components.Add(objFormControls)
            .PropertyName = "cboGearTraxTabs"
            .FontStyle = System.Drawing.FontStyle.Regular
            .FontSize = 11
            .MouseOverText = Default1.objOptions.Language.Component_Selector.ToString
        End With

        ' No items are added to the menu combo here; only its caption "Menu" is set.
        Dim cboMenus As New ComboBoxKC()
        colControlsForm.Add(cboMenus)
        With cboMenus
            .Left = 45
            .Top = 2
            .Width = 55
            .Height = defaultHeight
            .Text = "Menu"
            .BackColor = Color.Transparent
            .Components.Add(objFormControls)
            .PropertyName = "Menu"
            .FontStyle = System.Drawing.FontStyle.Regular
        End With

        colControlsForm.Add(btnSideRetractor)
        With btnSideRetractor
            .Width = 7
            .Height = 20
            ' Unlike the other buttons, the horizontal position is a fixed 772 and not relative to
            ' Form1.Width. It is centered vertically: with a form height of 600, Top = (600 - 20)
            ' / 2 = 290.
            .Left = 772
            .Top = (Form1.Height - .Height) / 2
            .Components.Add(objFormControls)
            .PropertyName = "Menu"
            .VisibleEnabledOnExpandedOnly = True
        End With


        Dim btnIcon As New ButtonImgKC()
        colControlsForm.Add(btnIcon)
        With btnIcon
            ' Takes the first image in Form1.ImageList2, which throws if that list is empty. The
            ' control is identified by UniqueName rather than PropertyName.
            .Image = Form1.ImageList2.Images(0)
            .Width = 16
            .Height = 16
            .Left = 8
            .Top = 5
            .FontStyle = System.Drawing.FontStyle.Regular
            .UniqueName = "btnIcon"
            .WithBorder = False
        End With
    End Sub


End Module
