' Builds the expanded-view panels for a spur gear pair: the working pressure angle and roll angle
' table, the hunting mesh figures, and the center distance settings. Each of the three Subs
' creates LabelKC, TextBoxKC or CheckBoxKC controls and adds them in creation order to its own
' collection (colSpurExpPA, colSpurExpHunting, colSpurExpCenterDist), so those collections and
' objOptions.Language must exist before a Sub runs. Captions come from objOptions.Language, and
' each control is also given a PropertyName string. Value boxes get a gear object through
' Components.Add, and pinion and gear boxes are told apart with ForPinionGearBoth. Layout runs on
' the shared columnY cursor, which each Sub resets to its own starting value and then advances row
' by row, so the Subs can run in any order.
Partial Module CreateControls

    Public Sub CreateControlsSpurPA()
        ' Panel heading. It is the only control in this Sub flagged VisibleEnabledOnExpandedOnly;
        ' the rows below are not flagged.
        Dim labelPushButtonExpandSpurPA As New LabelKC
        colSpurExpPA.Add(labelPushButtonExpandSpurPA)
        With labelPushButtonExpandSpurPA
            .Text = objOptions.Language.Working_Pressure_Angle_and_Roll_Angles.ToString
            .PropertyName = "Working_Pressure_Angle_and_Roll_Angles"
            ' Centers the heading between the two standard form widths, offset 10 to the left. For
            ' example, widths 100 and 500 give 100 + 400 / 2 - 10 = 290. The Double result is
            ' rounded when it is stored in the Short-typed Left.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With
        ' Horizontal distance from a row label to the pinion column. It drops to 120 further down,
        ' which moves the later labels 10 to the right.
        Dim labelSpacing As Short = 130
        ' Both value columns are 1.3 times the default width. A defaultWidth of 100 gives 130, and
        ' a fractional product is rounded on conversion to Short.
        Dim textWidth As Short = defaultWidth * 1.3
        ' Pinion column x-position, 110 to the right of the first standard width when labelSpacing
        ' is 130.
        Dim leftPinion As Short = intFormWidthStandard(1) + labelSpacing - 20
        ' The gear column starts 20 past the end of the pinion column. With textWidth 130 it is
        ' 150 to the right of leftPinion.
        Dim leftGear As Short = leftPinion + textWidth + 20

        ' Starting row for the column headers. It resets the shared cursor, so any value left by
        ' another Sub is ignored.
        columnY = 70

        Dim labelSpurPinion As New LabelKC
        colSpurExpPA.Add(labelSpurPinion)
        With labelSpurPinion
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' Each header is placed at its column's horizontal midpoint with centered text. This
            ' is leftPinion + 65 when textWidth is 130, and the gear header below mirrors it.
            .Left = leftPinion + textWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With
        Dim labelSpurGear As New LabelKC
        colSpurExpPA.Add(labelSpurGear)
        With labelSpurGear
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = leftGear + textWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        'Mount the Controls associated with the spur gear's pressure angles
        columnY = columnY + columnSpacingY
        ' Together with the advance just above, this skips a full empty row between the headers
        ' and the first data row.
        columnY = columnY + columnSpacingY
        Dim labelSpurGearOperPresWorking As New LabelKC
        colSpurExpPA.Add(labelSpurGearOperPresWorking)
        With labelSpurGearOperPresWorking
            .Text = objOptions.Language.Working_Pressure_Angle.ToString
            .PropertyName = "Working_Pressure_Angle"
            ' Labels sit 3 below their row's box top so their text lines up with the box text.
            ' Every row label in this file repeats this offset.
            .Top = columnY + 3
            .Left = leftPinion - labelSpacing
        End With

        ' One read-only box for the working pressure angle. It takes objAPSpurGear2 and sets no
        ' ForPinionGearBoth, unlike the paired boxes below, so it shows a single value rather than
        ' a pinion/gear pair.
        Dim textBoxOperPresWorkingSpur As New TextBoxKC
        colSpurExpPA.Add(textBoxOperPresWorkingSpur)
        With textBoxOperPresWorkingSpur
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftPinion
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "Pressure_Angle_Working"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        ' Caption-only row with no box beside it. The custom-diameter pair that follows sits on
        ' the next row.
        Dim labelSpurGearCustDia As New LabelKC
        colSpurExpPA.Add(labelSpurGearCustDia)
        With labelSpurGearCustDia
            .Text = objOptions.Language.Roll_Angles_at.ToString & ":"
            .PropertyName = "Roll_Angles_at"
            .Top = columnY + 3
            .Left = leftPinion - labelSpacing
        End With

        'Mount Pinion/Gear Common Controls
        columnY = columnY + columnSpacingY
        ' Editable pinion custom-diameter box, one of the few inputs in this panel. Its twin for
        ' the gear uses the same PropertyName and is told apart only by objSpurGear2 and
        ' PinionGearBoth.Gear.
        Dim textBoxCustDiaP As New TextBoxKC
        colSpurExpPA.Add(textBoxCustDiaP)
        With textBoxCustDiaP
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = leftPinion
            .Width = textWidth
            ' Both custom-diameter boxes are 1.5 times the default height, taller than the
            ' read-only rows.
            .Height = defaultHeight * 1.5
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Roll_Angle_at_Custom_Diameter"
        End With

        ' From here on, labels start at leftPinion - 120 instead of leftPinion - 130. The
        ' Roll_Angles_at and Working_Pressure_Angle captions above keep the wider offset.
        labelSpacing = labelSpacing - 10
        Dim labelSpurGearPitchP As New LabelKC
        colSpurExpPA.Add(labelSpurGearPitchP)
        With labelSpurGearPitchP
            .Text = objOptions.Language.Custom_Diameter.ToString & ":"
            .PropertyName = "Custom_Diameter"
            .Top = columnY + 3
            .Left = leftPinion - labelSpacing
        End With

        ' Gear copy of the custom-diameter input, placed at leftGear on the same row.
        Dim textBoxCustDiaG As New TextBoxKC
        colSpurExpPA.Add(textBoxCustDiaG)
        With textBoxCustDiaG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = leftGear
            .Width = textWidth
            .Height = defaultHeight * 1.5
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Roll_Angle_at_Custom_Diameter"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        Dim labelSpurPitchOpervGearAngle As New LabelKC
        colSpurExpPA.Add(labelSpurPitchOpervGearAngle)
        With labelSpurPitchOpervGearAngle
            .Text = objOptions.Language.Operating_Diameter.ToString & ":"
            .PropertyName = "Operating_Diameter"
            .Top = columnY + 3
            .Left = leftPinion - labelSpacing
        End With

        ' A single read-only operating-diameter box that takes only objSpurGear1 with
        ' PinionGearBoth.Pinion, even though it spans both columns.
        Dim textBoxPitchOpervGearAngle As New TextBoxKC
        colSpurExpPA.Add(textBoxPitchOpervGearAngle)
        With textBoxPitchOpervGearAngle
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftPinion
            ' Width 2 * textWidth + 20 makes the box end exactly at leftGear + textWidth, the
            ' right edge of the gear column. With textWidth 130 that is 280.
            .Width = textWidth * 2 + 20
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Roll_Angle_at_Operating_Diameter"
            .Alignment = StringAlignment.Center
        End With

        ' One row plus an extra 5 pixels separates the operating-diameter row from the diameter
        ' group. The same +5 marks the start of the HPSTC and profile-modification groups.
        columnY = columnY + columnSpacingY
        columnY = columnY + 5
        Dim labelSpurGearTrue As New LabelKC
        colSpurExpPA.Add(labelSpurGearTrue)
        With labelSpurGearTrue
            .Text = objOptions.Language.True_Involute_Form_Diameter.ToString & ":"
            .PropertyName = "True_Involute_Form_Diameter"
            .Top = columnY + 3
            .Left = leftPinion - labelSpacing
        End With

        'Mount Pinion/Gear Common Controls
        Dim textBoxSpurGearTrueP As New TextBoxKC
        ' Pinion and gear true involute form diameter boxes differ only in the object, the side
        ' flag and the x-position. The Top, size and PropertyName are identical, and the Major,
        ' HPSTC, LPSTC and profile-modification rows below repeat this pattern.
        colSpurExpPA.Add(textBoxSpurGearTrueP)
        With textBoxSpurGearTrueP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftPinion
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Roll_Angle_at_TIF_Diameter"
        End With

        Dim textBoxSpurGearTrueG As New TextBoxKC
        colSpurExpPA.Add(textBoxSpurGearTrueG)
        With textBoxSpurGearTrueG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftGear
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Roll_Angle_at_TIF_Diameter"
        End With

        ' Major diameter follows the TIF row after a single spacing step with no extra gap, so the
        ' two rows read as one group.
        columnY = columnY + columnSpacingY
        Dim labelSpurGearMajorDiaP As New LabelKC
        colSpurExpPA.Add(labelSpurGearMajorDiaP)
        With labelSpurGearMajorDiaP
            .Text = objOptions.Language.Major_Diameter.ToString & ":"
            .PropertyName = "Major_Diameter"
            .Top = columnY + 3
            .Left = leftPinion - labelSpacing
        End With

        Dim textBoxChartRollAngleMajorP As New TextBoxKC
        colSpurExpPA.Add(textBoxChartRollAngleMajorP)
        With textBoxChartRollAngleMajorP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftPinion
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Roll_Angle_at_Major_Diameter"
        End With

        Dim textBoxChartRollAngleMajorG As New TextBoxKC
        colSpurExpPA.Add(textBoxChartRollAngleMajorG)
        With textBoxChartRollAngleMajorG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftGear
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Roll_Angle_at_Major_Diameter"
        End With

        columnY = columnY + columnSpacingY
        ' The extra 5 pixels open the HPSTC/LPSTC group.
        columnY = columnY + 5
        Dim labelSpurGearHPSTCP As New LabelKC
        colSpurExpPA.Add(labelSpurGearHPSTCP)
        With labelSpurGearHPSTCP
            .Text = objOptions.Language.HPSTC.ToString & ":"
            .PropertyName = "HPSTC"
            .Top = columnY + 3
            .Left = leftPinion - labelSpacing
        End With

        'Mount Pinion/Gear Common Controls
        Dim textBoxSpurGearHPSTCP As New TextBoxKC
        colSpurExpPA.Add(textBoxSpurGearHPSTCP)
        With textBoxSpurGearHPSTCP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftPinion
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Roll_Angle_at_HPSTC"
        End With

        Dim textBoxSpurGearHPSTCG As New TextBoxKC
        colSpurExpPA.Add(textBoxSpurGearHPSTCG)
        With textBoxSpurGearHPSTCG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftGear
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Roll_Angle_at_HPSTC"
        End With

        ' LPSTC is one plain step below HPSTC, keeping the pair together.
        columnY = columnY + columnSpacingY
        Dim labelSpurGearLPSTCP As New LabelKC
        colSpurExpPA.Add(labelSpurGearLPSTCP)
        With labelSpurGearLPSTCP
            .Text = objOptions.Language.LPSTC.ToString & ":"
            .PropertyName = "LPSTC"
            .Top = columnY + 3
            .Left = leftPinion - labelSpacing
        End With

        'Mount Pinion/Gear Common Controls
        Dim textBoxSpurGearLPSTCP As New TextBoxKC
        colSpurExpPA.Add(textBoxSpurGearLPSTCP)
        With textBoxSpurGearLPSTCP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftPinion
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Roll_Angle_at_LPSTC"
        End With

        Dim textBoxSpurGearLPSTCG As New TextBoxKC
        colSpurExpPA.Add(textBoxSpurGearLPSTCG)
        With textBoxSpurGearLPSTCG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftGear
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Roll_Angle_at_LPSTC"
        End With

        columnY = columnY + columnSpacingY
        ' The extra 5 pixels open the profile-modification group (above and below the pitch line).
        columnY = columnY + 5
        Dim labelRollAngleProfileModAbovePitchP As New LabelKC
        colSpurExpPA.Add(labelRollAngleProfileModAbovePitchP)
        With labelRollAngleProfileModAbovePitchP
            .Text = objOptions.Language.Profile_Modification_APL.ToString & ":"
            .PropertyName = "Profile_Modification_APL"
            .Top = columnY + 3
            .Left = leftPinion - labelSpacing
        End With

        'Mount Pinion/Gear Common Controls
        Dim textBoxRollAngleProfileModAbovePitchP As New TextBoxKC
        colSpurExpPA.Add(textBoxRollAngleProfileModAbovePitchP)
        With textBoxRollAngleProfileModAbovePitchP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftPinion
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Roll_Angle_at_Profile_Modification_Above_Pitch_Line"
        End With

        Dim textBoxRollAngleProfileModAbovePitchG As New TextBoxKC
        colSpurExpPA.Add(textBoxRollAngleProfileModAbovePitchG)
        With textBoxRollAngleProfileModAbovePitchG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftGear
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Roll_Angle_at_Profile_Modification_Above_Pitch_Line"
        End With

        ' The below-pitch-line row pairs with the above-pitch-line row, one plain step apart.
        columnY = columnY + columnSpacingY
        Dim labelRollAngleProfileModBelowPitchP As New LabelKC
        colSpurExpPA.Add(labelRollAngleProfileModBelowPitchP)
        With labelRollAngleProfileModBelowPitchP
            .Text = objOptions.Language.Profile_Modification_BPL.ToString & ":"
            .PropertyName = "Profile_Modification_BPL"
            .Top = columnY + 3
            .Left = leftPinion - labelSpacing
        End With

        'Mount Pinion/Gear Common Controls
        Dim textBoxRollAngleProfileModBelowPitchP As New TextBoxKC
        colSpurExpPA.Add(textBoxRollAngleProfileModBelowPitchP)
        With textBoxRollAngleProfileModBelowPitchP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftPinion
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Roll_Angle_at_Profile_Modification_Below_Pitch_Line"
        End With

        Dim textBoxRollAngleProfileModBelowPitchG As New TextBoxKC
        colSpurExpPA.Add(textBoxRollAngleProfileModBelowPitchG)
        With textBoxRollAngleProfileModBelowPitchG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = leftGear
            .Width = textWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Roll_Angle_at_Profile_Modification_Below_Pitch_Line"
        End With

        ' The last advance leaves columnY one row below the final row. Nothing later in this Sub
        ' reads it.
        columnY = columnY + columnSpacingY
    End Sub

    ''' <summary>
    ''' Hunting-mesh panel. A heading is followed by five label-and-box rows in a single value
    ''' column, each box added to the collection before its label.
    ''' </summary>
    Public Sub CreateControlsSpurHunting()
        Dim labelPushButtonSpurHuntingMesh As New LabelKC
        colSpurExpHunting.Add(labelPushButtonSpurHuntingMesh)
        With labelPushButtonSpurHuntingMesh
            .Text = objOptions.Language.Hunting_Mesh.ToString
            .PropertyName = "Hunting_Mesh"
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        'Mount Pinion/Gear Combination Controls
        Dim left As Short = intFormWidthStandard(1) + 150
        ' Left edge of the value column. The labels sit 150 left of it, which places them at
        ' exactly intFormWidthStandard(1).
        columnY = 120

        ' Read-only box tied to objAPSpurGear2. It is twice the default width because these rows
        ' have only one value column.
        Dim textBoxHuntingSpur As New TextBoxKC
        colSpurExpHunting.Add(textBoxHuntingSpur)
        With textBoxHuntingSpur
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "Determination_Spur"
        End With

        Dim labelHuntingSpur As New LabelKC
        colSpurExpHunting.Add(labelHuntingSpur)
        With labelHuntingSpur
            .Text = objOptions.Language.Determination.ToString & ":"
            .PropertyName = "Determination"
            .Top = columnY + 3
            .Left = left - 150
        End With

        ' Rows here are 1.5 spacing steps apart, and CShort rounds half to even. A columnSpacingY
        ' of 25 gives 37.5, which rounds to 38, so the second row sits at 120 + 38 = 158.
        columnY = CShort(columnY + columnSpacingY * 1.5)
        Dim textBoxHuntingMeshCycle As New TextBoxKC
        colSpurExpHunting.Add(textBoxHuntingMeshCycle)
        With textBoxHuntingMeshCycle
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "HuntingMeshCycle"
        End With

        Dim labelHuntingSpurMeshCycle As New LabelKC
        colSpurExpHunting.Add(labelHuntingSpurMeshCycle)
        With labelHuntingSpurMeshCycle
            .Text = objOptions.Language.Hunting_Mesh_Cycle.ToString & ":"
            .PropertyName = "Hunting_Mesh_Cycle"
            .Top = columnY + 3
            .Left = left - 150
        End With

        columnY = CShort(columnY + columnSpacingY * 1.5)
        Dim textBoxCommon As New TextBoxKC
        colSpurExpHunting.Add(textBoxCommon)
        With textBoxCommon
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "Commons"
        End With

        Dim labelHuntingCommon As New LabelKC
        colSpurExpHunting.Add(labelHuntingCommon)
        With labelHuntingCommon
            .Text = objOptions.Language.Common_Factors.ToString & ":"
            .PropertyName = "Common_Factors"
            .Top = columnY + 3
            .Left = left - 150
        End With

        columnY = CShort(columnY + columnSpacingY * 1.5)
        ' The only editable box in this panel. It takes objAPSpurGear1 and is flagged
        ' PinionGearBoth.Pinion, while the other rows use objAPSpurGear2 and no flag.
        Dim textBoxRPM As New TextBoxKC
        colSpurExpHunting.Add(textBoxRPM)
        With textBoxRPM
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPSpurGear1)
            .PropertyName = "RPM_Pinion"
            .ForPinionGearBoth = PinionGearBoth.Pinion
        End With

        Dim labelRPM As New LabelKC
        colSpurExpHunting.Add(labelRPM)
        With labelRPM
            .Text = objOptions.Language.Pinion_RPM.ToString & ":"
            .PropertyName = "Pinion_RPM"
            .Top = columnY + 3
            .Left = left - 150
        End With

        columnY = CShort(columnY + columnSpacingY * 1.5)
        ' The frequency box also takes objAPSpurGear1, but it is read-only and sets no
        ' ForPinionGearBoth.
        Dim textBoxFrequency As New TextBoxKC
        colSpurExpHunting.Add(textBoxFrequency)
        With textBoxFrequency
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPSpurGear1)
            .PropertyName = "ToothFrequency"
        End With

        Dim labelFrequency As New LabelKC
        colSpurExpHunting.Add(labelFrequency)
        With labelFrequency
            .Text = objOptions.Language.Frequency.ToString & ":"
            .PropertyName = "Frequency"
            .Top = columnY + 3
            .Left = left - 150
        End With
    End Sub

    ''' <summary>
    ''' Center-distance panel: a heading, a locked check box, then four editable rows and one
    ''' read-only row. Values sit in a fixed x column and the labels sit at the left form edge.
    ''' </summary>
    Public Sub CreateControlsSpurCenterDist()
        Dim LabelPushButtonSpurCenterDist As New LabelKC
        colSpurExpCenterDist.Add(LabelPushButtonSpurCenterDist)
        With LabelPushButtonSpurCenterDist
            .Text = objOptions.Language.Center_Distance.ToString & ":"
            .PropertyName = "Center_Distance"
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' Starts at the first standard width for the check box, then is reassigned to a fixed 890
        ' for all text boxes.
        Dim left As Short
        left = intFormWidthStandard(1)
        columnY = 80

        ' The check box takes objAPSpurGear2 like every input in this panel. Besides the heading,
        ' it is the only control here flagged VisibleEnabledOnExpandedOnly.
        Dim checkBoxSpurCenterDistLocked As New CheckBoxKC
        colSpurExpCenterDist.Add(checkBoxSpurCenterDistLocked)
        With checkBoxSpurCenterDistLocked
            .Left = left
            .Top = columnY
            .Text = objOptions.Language.Center_Distance_Locked.ToString & ":"
            .Width = defaultWidth * 2
            ' A fixed height of 12, smaller than defaultHeight, since this control has no text
            ' field.
            .Height = 12
            .Components.Add(objAPSpurGear2)
            .PropertyName = "Center_Distance_Locked"
            .VisibleEnabledOnExpandedOnly = True
        End With

        columnY = CShort(columnY + columnSpacingY * 1.5)
        ' An absolute x-position that does not follow intFormWidthStandard, so these boxes do not
        ' move when the standard widths change.
        left = 890
        Dim textBoxSpurCenterDistActual As New TextBoxKC
        colSpurExpCenterDist.Add(textBoxSpurCenterDistActual)
        With textBoxSpurCenterDistActual
            ' The actual center distance is editable.
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "Center_Distance_Actual"
        End With

        Dim labelSpurCenterDistActual As New LabelKC
        colSpurExpCenterDist.Add(labelSpurCenterDistActual)
        With labelSpurCenterDistActual
            .Text = objOptions.Language.Center_Distance_Actual.ToString & ":"
            .PropertyName = "Center_Distance_Actual"
            .Top = columnY + 3
            ' Labels are placed 10 past the first standard width, independent of the fixed 890 box
            ' column.
            .Left = intFormWidthStandard(1) + 10
        End With

        columnY = CShort(columnY + columnSpacingY * 1.5)
        Dim textBoxSpurCenterDistExt As New TextBoxKC
        colSpurExpCenterDist.Add(textBoxSpurCenterDistExt)
        With textBoxSpurCenterDistExt
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "Center_Distance_Extension"
        End With

        Dim labelSpurCenterDistExt As New LabelKC
        colSpurExpCenterDist.Add(labelSpurCenterDistExt)
        With labelSpurCenterDistExt
            .Text = objOptions.Language.Center_Distance_Extension.ToString & ":"
            .PropertyName = "Center_Distance_Extension"
            .Top = columnY + 3
            .Left = intFormWidthStandard(1) + 10
        End With

        ' Same 1.5-step advance as the other rows; the leading unary plus does not change the
        ' value.
        columnY = CShort( + columnY + columnSpacingY * 1.5)
        Dim textBoxSpurCenterDistExtBacklash As New TextBoxKC
        colSpurExpCenterDist.Add(textBoxSpurCenterDistExtBacklash)
        With textBoxSpurCenterDistExtBacklash
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "Center_Distance_Extension_Backlash"
        End With

        Dim labelSpurCenterDistExtBacklash As New LabelKC
        colSpurExpCenterDist.Add(labelSpurCenterDistExtBacklash)
        With labelSpurCenterDistExtBacklash
            .Text = objOptions.Language.Center_Distance_Extension_Backlash.ToString & ":"
            .PropertyName = "Center_Distance_Extension_Backlash"
            .Top = columnY + 3
            .Left = intFormWidthStandard(1) + 10
        End With

        columnY = CShort(columnY + columnSpacingY * 1.5)
        ' Editable backlash in arc minutes, on its own row below the plain backlash input.
        Dim textBoxSpurCenterDistExtBacklashMinute As New TextBoxKC
        colSpurExpCenterDist.Add(textBoxSpurCenterDistExtBacklashMinute)
        With textBoxSpurCenterDistExtBacklashMinute
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "Center_Distance_Extension_Backlash_Arc_Minute"
        End With

        Dim labelSpurCenterDistExtBacklashMinute As New LabelKC
        colSpurExpCenterDist.Add(labelSpurCenterDistExtBacklashMinute)
        With labelSpurCenterDistExtBacklashMinute
            .Text = objOptions.Language.Center_Distance_Extension_Backlash_Arc_Minute.ToString & ":"
            .PropertyName = "Center_Distance_Extension_Backlash_Arc_Minute"
            .Top = columnY + 3
            .Left = intFormWidthStandard(1) + 10
        End With

        columnY = CShort(columnY + columnSpacingY * 1.5)
        Dim textBoxSpurCenterDistStd As New TextBoxKC
        colSpurExpCenterDist.Add(textBoxSpurCenterDistStd)
        With textBoxSpurCenterDistStd
            ' The standard center distance is the one read-only value in this panel.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "Center_Distance_Standard"
        End With

        Dim labelSpurCenterDistStd As New LabelKC
        colSpurExpCenterDist.Add(labelSpurCenterDistStd)
        With labelSpurCenterDistStd
            .Text = objOptions.Language.Center_Distance_Standard.ToString & ":"
            .PropertyName = "Center_Distance_Standard"
            .Top = columnY + 3
            .Left = intFormWidthStandard(1) + 10
        End With
    End Sub
End Module
