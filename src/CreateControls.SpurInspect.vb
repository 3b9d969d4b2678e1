Partial Module CreateControls


#Region "Spur Inspection"

    ''' <summary>
    ''' Builds the expanded spur inspection panel: a title, pinion and gear column headers, then
    ''' four sections for pins, span, chordal size and master test gear. Each row has a label at the
    ''' left edge, a pinion box bound to objSpurGear1 and a gear box bound to objSpurGear2. Every
    ''' control goes into colSpurExpInspect. On exit columnY = 60 + 18 * columnSpacingY + 35, so
    ''' with a spacing of 25 it ends at 545.
    ''' </summary>
    Public Sub CreateControlsSpurInspect()
        ' The title is the only control in this panel that sets VisibleEnabledOnExpandedOnly. The
        ' column headers, section headings, row labels and boxes below never touch that property.
        Dim Label As New LabelKC
        ' Each control is added to colSpurExpInspect straight after it is created and before its
        ' properties are set, so the collection holds controls in creation order, not screen
        ' order.
        colSpurExpInspect.Add(Label)

        With Label
            ' Text is set once here from whatever language objOptions holds when this method runs.
            .Text = objOptions.Language.Spur_Inspection.ToString
            .PropertyName = "Spur_Inspection"
            ' Centres the title between the first two standard form widths, less 10. For widths of
            ' 0 and 800 this gives 0 + 400 - 10 = 390.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With
        ' Every row label is placed at textX - spacingX, which works out to
        ' intFormWidthStandard(1). Changing spacingX therefore moves both box columns right or
        ' left while the labels stay put.
        Dim spacingX As Short = 170
        ' Column layout: row labels sit at intFormWidthStandard(1), section headings 10 further
        ' left, pinion boxes spacingX to the right, and gear boxes columnSpacingX beyond those.
        ' With a left edge of 20 and a columnSpacingX of 120, headings start at 10, labels at 20,
        ' pinion boxes at 190 and gear boxes at 310.
        Dim labelX As Short = intFormWidthStandard(1) + spacingX
        ' textX equals labelX, since the + 0 adds nothing. Every Left in the panel is worked out
        ' from textX, so it is the one anchor for all columns.
        Dim textX As Short = labelX + 0
        ' textXminP is a full columnSpacingX past the pinion column. If defaultWidth ever exceeds
        ' columnSpacingX, the two boxes of a row overlap. With a defaultWidth of 100 and a
        ' columnSpacingX of 120 they are 20 apart.
        Dim textXminP As Short = textX + columnSpacingX
        ' columnY is shared module state, so it is reset here rather than carrying on from
        ' whatever was laid out last. The title above sits at 40, the column headers at 60.
        columnY = 60

        ' Both headers use columnY as it stands, without the +3 given to row labels, because no
        ' box sits beside them. With columnY at 60 they are 20 below the title.
        Dim lblPinion As New LabelKC
        colSpurExpInspect.Add(lblPinion)
        With lblPinion
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' The header starts half a box width right of the pinion box's left edge. With a
            ' defaultWidth of 100 that is textX + 50. The gear header uses the same offset from
            ' textXminP.
            .Left = textX + defaultWidth / 2
            .Top = columnY
            ' Headers and section headings use FontSize 14 and the title 16. Row labels set no
            ' FontSize here.
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With
        ' This mirrors lblPinion over the gear column, so the two headers are columnSpacingX
        ' apart, the same distance as the boxes beneath them.
        Dim lblGear As New LabelKC
        colSpurExpInspect.Add(lblGear)
        With lblGear
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = textXminP + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' One row step separates the headers from the first section heading. With a columnSpacingY
        ' of 25, the pins heading lands at 85.
        columnY += (columnSpacingY - 0)

        ' Section headings take a full row step of their own and have no boxes beside them, so
        ' each section uses one more step than it has data rows.
        Dim lblCL As New LabelKC
        colSpurExpInspect.Add(lblCL)
        With lblCL

            .Text = objOptions.Language.Measurement_Over_or_Under_Pins.ToString
            .PropertyName = "Measurement_Over_or_Under_Pins"
            .Left = textX - spacingX - 10
            .Top = columnY
            .FontSize = 14
        End With
        columnY += columnSpacingY

        ' This is the first data row, at 110 with a spacing of 25. Unlike the two pins rows after
        ' it, it does not set OnlyOnce.
        Dim txtPinDiaP As New TextBoxKC
        colSpurExpInspect.Add(txtPinDiaP)
        With txtPinDiaP
            ' Every box in this panel sets IsReadOnly and Text itself, so each starts with empty
            ' Text however TextBoxKC initialises them.
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textX
            ' Width and Height come from defaultWidth and defaultHeight for every box, so all
            ' boxes in the panel are the same size.
            .Width = defaultWidth
            .Height = defaultHeight
            ' The pinion and gear boxes of a row share one PropertyName. Only the component added
            ' here and ForPinionGearBoth tell them apart, so they must agree: objSpurGear1 with
            ' Pinion, objSpurGear2 with Gear.
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Pin_Diameter"
        End With

        ' The row label is created between its two boxes but ends up to their left, since textX -
        ' spacingX undoes the spacingX that was added to labelX.
        Dim lblPinDiaP As New LabelKC
        colSpurExpInspect.Add(lblPinDiaP)
        With lblPinDiaP
            ' In every label in this panel, PropertyName repeats the Language member that supplies
            ' its Text. Keep the two in step when renaming either one.
            .Text = objOptions.Language.Pin_Diameter.ToString & ":"
            .PropertyName = "Pin_Diameter"
            ' Row labels sit 3 below the top of the text boxes in the same row.
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        ' The gear box matches its pinion partner in Top, size, IsReadOnly and PropertyName. Only
        ' Left, the component added and ForPinionGearBoth differ.
        Dim txtPinDiaG As New TextBoxKC
        colSpurExpInspect.Add(txtPinDiaG)
        With txtPinDiaG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Pin_Diameter"
        End With
        ' Each data row ends with one columnSpacingY step. Without it the next row would be drawn
        ' on top of this one.
        columnY += columnSpacingY

        Dim txtMeasOURPinP As New TextBoxKC
        colSpurExpInspect.Add(txtMeasOURPinP)
        With txtMeasOURPinP
            ' OnlyOnce is set on six boxes in this panel: both sides of
            ' Measurement_Over_Under_Pin, Measurement_Over_Under_Pin_Minimum and Span_Measurement.
            ' The flag's effect lies in TextBoxKC, not in this layout code.
            .OnlyOnce = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Measurement_Over_Under_Pin"
        End With

        Dim lblMeasOURPinP As New LabelKC
        colSpurExpInspect.Add(lblMeasOURPinP)
        With lblMeasOURPinP
            ' Labels and boxes are not tied together by PropertyName. This label carries
            ' Over_or_Under_Pins while its boxes carry Measurement_Over_Under_Pin. They pair only
            ' by sharing columnY, so moving one without the other splits the row.
            .Text = objOptions.Language.Over_or_Under_Pins.ToString & ":"
            .PropertyName = "Over_or_Under_Pins"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        Dim txtMeasOURPinG As New TextBoxKC
        colSpurExpInspect.Add(txtMeasOURPinG)
        With txtMeasOURPinG
            .OnlyOnce = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Measurement_Over_Under_Pin"
        End With
        columnY += columnSpacingY


        ' This is the last pins row, at 160 with a spacing of 25. The boxes use
        ' Measurement_Over_Under_Pin_Minimum while the label uses Over_or_Under_Pins_Min.
        Dim txtMeasOURPinMinP As New TextBoxKC
        colSpurExpInspect.Add(txtMeasOURPinMinP)
        With txtMeasOURPinMinP
            .OnlyOnce = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Measurement_Over_Under_Pin_Minimum"
        End With

        Dim lblMeasOURPinMinP As New LabelKC
        colSpurExpInspect.Add(lblMeasOURPinMinP)
        With lblMeasOURPinMinP
            .Text = objOptions.Language.Over_or_Under_Pins_Min.ToString & ":"
            .PropertyName = "Over_or_Under_Pins_Min"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        Dim txtMeasOURPinMinG As New TextBoxKC
        colSpurExpInspect.Add(txtMeasOURPinMinG)
        With txtMeasOURPinMinG
            .OnlyOnce = True
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Measurement_Over_Under_Pin_Minimum"
        End With
        ' This closes the pins section. With a spacing of 25, columnY reaches 185 here and 195
        ' after the gap that follows.
        columnY += columnSpacingY
        ' Each section after the first gets an extra 10 above its heading, on top of the normal
        ' row step.
        columnY += 10
        ' The heading's PropertyName, Span_Measurement, is the same string the span Measurement
        ' boxes two rows down use as theirs. Labels never get a component or ForPinionGearBoth, so
        ' the heading and those boxes stay distinct in that respect.
        Dim lblSpan As New LabelKC
        colSpurExpInspect.Add(lblSpan)
        With lblSpan
            .Text = objOptions.Language.Span_Measurement.ToString
            .PropertyName = "Span_Measurement"
            .Left = textX - spacingX - 10
            .Top = columnY
            .FontSize = 14
        End With
        columnY += columnSpacingY

        ' Only in the span section is each row label created before its boxes. The screen layout
        ' is the same as in the other sections; only the order inside colSpurExpInspect changes.
        Dim lblTeethtoGageOver As New LabelKC
        colSpurExpInspect.Add(lblTeethtoGageOver)
        With lblTeethtoGageOver
            .Text = objOptions.Language.Teeth_or_Spaces_to_Gage_Over.ToString & ":"
            .PropertyName = "Teeth_or_Spaces_to_Gage_Over"
            ' This label is 3 below the Top given to the two reused boxes a few lines further
            ' down, which use the same columnY.
            .Top = columnY + 3
            .Left = textX - spacingX
        End With
        ' This pair is not created with New here. The existing txtTeethToGageOverp and
        ' txtTeethToGageOverg instances are added and set up instead, so both must already exist
        ' when this runs, or the With block throws a NullReferenceException.
        colSpurExpInspect.Add(txtTeethToGageOverp)
        ' Because this object is not created here, each property set below replaces whatever value
        ' it already carried. Any later code that sets them again replaces these in turn.
        With txtTeethToGageOverp
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' The box PropertyName strNumberOfTeethtoGageOver follows a different pattern from the
            ' other boxes and from the row label's Teeth_or_Spaces_to_Gage_Over. Use it exactly as
            ' written, since both boxes of the row must carry the same string.
            .PropertyName = "strNumberOfTeethtoGageOver"
        End With
        colSpurExpInspect.Add(txtTeethToGageOverg)
        ' This is the gear-side counterpart of the reused pinion box: same Top, size and
        ' PropertyName, with textXminP, objSpurGear2 and PinionGearBoth.Gear instead.
        With txtTeethToGageOverg
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "strNumberOfTeethtoGageOver"
        End With

        ' With a spacing of 25, the span Measurement row below sits at 245.
        columnY += columnSpacingY

        'Measurement
        Dim lblSpanMeasP As New LabelKC
        colSpurExpInspect.Add(lblSpanMeasP)
        With lblSpanMeasP
            .Text = objOptions.Language.Measurement.ToString & ":"
            .PropertyName = "Measurement"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With


        ' The Span_Measurement pair is the editable, OnlyOnce row of the span section. The Minimum
        ' row beneath it is read-only.
        Dim txtSpanMeasP As New TextBoxKC
        colSpurExpInspect.Add(txtSpanMeasP)
        With txtSpanMeasP
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Span_Measurement"
            .OnlyOnce = True
        End With

        Dim txtSpanMeasG As New TextBoxKC
        colSpurExpInspect.Add(txtSpanMeasG)
        With txtSpanMeasG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Span_Measurement"
            .OnlyOnce = True
        End With

        columnY += columnSpacingY

        'MeasurementMinimum
        Dim lblSpanMeasMinP As New LabelKC
        colSpurExpInspect.Add(lblSpanMeasMinP)
        With lblSpanMeasMinP
            .Text = objOptions.Language.Measurement_Minimum.ToString & ":"
            .PropertyName = "Measurement_Minimum"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        Dim txtSpanMeasMinP As New TextBoxKC
        colSpurExpInspect.Add(txtSpanMeasMinP)
        With txtSpanMeasMinP
            ' Read-only, as are the chordal height and thickness rows and Test_Radius_Min further
            ' down. The other boxes in this panel accept typed input.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Span_Measurement_Minimum"
        End With

        ' Both sides of every row in this panel agree on IsReadOnly, so a change to one box's flag
        ' should normally be made to its partner too.
        Dim txtSpanMeasMinG As New TextBoxKC
        colSpurExpInspect.Add(txtSpanMeasMinG)
        With txtSpanMeasMinG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Span_Measurement_Minimum"
        End With
        ' This closes the span section at 295 with a spacing of 25. The gap below brings the
        ' chordal heading to 305.
        columnY += columnSpacingY
        columnY += 10

        Dim lblCMeas As New LabelKC
        colSpurExpInspect.Add(lblCMeas)
        With lblCMeas
            .Text = objOptions.Language.Chordal_Measurement.ToString
            .PropertyName = "Chordal_Measurement"
            .Left = textX - spacingX - 10
            .Top = columnY
            .FontSize = 14
        End With
        columnY += columnSpacingY

        ' Reference circle is the only editable row of the chordal section. The height, thickness
        ' and thickness minimum rows below it are read-only on both sides.
        Dim txtCRefP As New TextBoxKC
        colSpurExpInspect.Add(txtCRefP)
        With txtCRefP
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Chordal_Tooth_Reference_Circle"
        End With

        Dim lblCRefPinG As New LabelKC
        colSpurExpInspect.Add(lblCRefPinG)
        With lblCRefPinG
            .Text = objOptions.Language.Reference_Circle.ToString & ":"
            .PropertyName = "Reference_Circle"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        Dim txtCRefPinG As New TextBoxKC
        colSpurExpInspect.Add(txtCRefPinG)
        With txtCRefPinG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Chordal_Tooth_Reference_Circle"
        End With
        columnY += columnSpacingY

        ' With a spacing of 25 this row sits at 355, thickness follows at 380 and thickness
        ' minimum at 405.
        Dim txtCToothHP As New TextBoxKC
        colSpurExpInspect.Add(txtCToothHP)
        With txtCToothHP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Chordal_Tooth_Height"
        End With

        ' In this section the Chordal_ prefix appears only on the box properties. This label uses
        ' Tooth_Height while the boxes use Chordal_Tooth_Height, and the same split holds for
        ' Reference_Circle and Thickness.
        Dim lblCToothHGear As New LabelKC
        colSpurExpInspect.Add(lblCToothHGear)
        With lblCToothHGear
            .Text = objOptions.Language.Tooth_Height.ToString & ":"
            .PropertyName = "Tooth_Height"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        Dim txtCToothHG As New TextBoxKC
        colSpurExpInspect.Add(txtCToothHG)
        With txtCToothHG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Chordal_Tooth_Height"
        End With
        columnY += columnSpacingY

        Dim txtCToothThicknessP As New TextBoxKC
        colSpurExpInspect.Add(txtCToothThicknessP)
        With txtCToothThicknessP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Chordal_Tooth_Thickness"
        End With

        Dim lblCToothThicknessGear As New LabelKC
        colSpurExpInspect.Add(lblCToothThicknessGear)
        With lblCToothThicknessGear
            .Text = objOptions.Language.Thickness.ToString & ":"
            .PropertyName = "Thickness"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        Dim txtCToothThicknessG As New TextBoxKC
        colSpurExpInspect.Add(txtCToothThicknessG)
        With txtCToothThicknessG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Chordal_Tooth_Thickness"
        End With
        columnY += columnSpacingY

        ' This is the last chordal row. Like the two above it, it is read-only on both sides.
        Dim txtCToothThickMinP As New TextBoxKC
        colSpurExpInspect.Add(txtCToothThickMinP)
        With txtCToothThickMinP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Chordal_Tooth_Thickness_Minimum"
        End With

        Dim lblCToothThicknessMinGear As New LabelKC
        colSpurExpInspect.Add(lblCToothThicknessMinGear)
        With lblCToothThicknessMinGear
            .Text = objOptions.Language.Thickness_Minimum.ToString & ":"
            .PropertyName = "Thickness_Minimum"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        Dim txtCToothThickMinG As New TextBoxKC
        colSpurExpInspect.Add(txtCToothThickMinG)
        With txtCToothThickMinG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Chordal_Tooth_Thickness_Minimum"
        End With
        ' This closes the chordal section. With a spacing of 25, columnY goes from 405 to 430 here
        ' and to 440 after the gap, where the master gear heading is placed.
        columnY += columnSpacingY
        columnY += 10
        Dim lblTestMasterGear As New LabelKC
        colSpurExpInspect.Add(lblTestMasterGear)
        With lblTestMasterGear
            .Text = objOptions.Language.Master_Test_Gear.ToString
            .PropertyName = "Master_Test_Gear"
            .Left = textX - spacingX - 10
            .Top = columnY
            .FontSize = 14
        End With

        columnY += columnSpacingY

        ' This is the first master gear row, at 465 with a spacing of 25. Both pitch diameter
        ' boxes are editable.
        Dim txtTestMasterPitchP As New TextBoxKC
        colSpurExpInspect.Add(txtTestMasterPitchP)
        With txtTestMasterPitchP
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Test_Master_Gear_Pitch_Diameter"
        End With

        Dim lblTestMasterPitchGear As New LabelKC
        colSpurExpInspect.Add(lblTestMasterPitchGear)
        With lblTestMasterPitchGear
            .Text = objOptions.Language.Master_Pitch_Diameter.ToString & ":"
            .PropertyName = "Master_Pitch_Diameter"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        Dim txtTestMasterPitchG As New TextBoxKC
        colSpurExpInspect.Add(txtTestMasterPitchG)
        With txtTestMasterPitchG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Test_Master_Gear_Pitch_Diameter"
        End With
        columnY += columnSpacingY

        ' Test_Radius_Max is editable on both sides, while Test_Radius_Min in the next row is
        ' read-only.
        Dim txtTestMaxP As New TextBoxKC
        colSpurExpInspect.Add(txtTestMaxP)
        With txtTestMaxP
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Test_Radius_Max"
        End With

        ' The label's PropertyName ends in _Actual, which the boxes' Test_Radius_Max does not. As
        ' elsewhere, label and boxes pair only by row position.
        Dim lblTestMaxPR As New LabelKC
        colSpurExpInspect.Add(lblTestMaxPR)
        With lblTestMaxPR
            .Text = objOptions.Language.Test_Radius_Max_Actual.ToString & ":"
            .PropertyName = "Test_Radius_Max_Actual"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        Dim txtTestMaxG As New TextBoxKC
        colSpurExpInspect.Add(txtTestMaxG)
        With txtTestMaxG
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Test_Radius_Max"
        End With
        columnY += columnSpacingY

        ' This is the last row of the panel, at 515 with a spacing of 25. The step after it takes
        ' columnY to 540 before the closing 5 is added.
        Dim txtTestMinP As New TextBoxKC
        colSpurExpInspect.Add(txtTestMinP)
        With txtTestMinP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = textX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Test_Radius_Min"
        End With

        Dim lblTestMinPr As New LabelKC
        colSpurExpInspect.Add(lblTestMinPr)
        With lblTestMinPr
            .Text = objOptions.Language.Test_Radius_Min_Actual.ToString & ":"
            .PropertyName = "Test_Radius_Min_Actual"
            .Top = columnY + 3
            .Left = textX - spacingX
        End With

        Dim txtTestMinG As New TextBoxKC
        colSpurExpInspect.Add(txtTestMinG)
        With txtTestMinG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = textXminP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Test_Radius_Min"
        End With
        columnY += columnSpacingY
        ' Leaves an extra 5 below the last row. columnY keeps this end value after the method
        ' returns.
        columnY += 5
    End Sub


#End Region


End Module
