' Builds the controls of the spline inspection panel and appends each one to colSplinesExpInspect.
' An internal block is tied to objSplineINT and an external block to objSplineEXT. Each block has
' a heading, pin-measurement rows and span-measurement rows. A shared cursor, columnY, is reset to
' 30 and then advanced by columnSpacingY after every row, so the order of the statements sets the
' vertical layout. Every row places an editable or read-only textbox at textboxX, with its caption
' label 170 units to its left.
Partial Module CreateControls
	Public Sub CreateControlsSplinesExpInspect()
		' textX is the horizontal gap between a row's caption and its textbox. Captions sit at
		' textboxX - textX, section headings 10 units further left, and the INTERNAL/EXTERNAL
		' titles at textboxX - textX / 2, which is 85 units left of the boxes.
		Dim textX As Short = 170
        ' The textbox column starts after the width held in intFormWidthSplineInspect(1), plus the
        ' caption gap. For example, if that width is 200, then textboxX is 370, captions start at
        ' 200, section headings at 190 and the titles at 285.
        Dim textboxX As Short = intFormWidthSplineInspect(1) + textX + 0

        ' columnY is shared module state, not a local variable. Resetting it here makes the layout
        ' start at the same top position on each call, whatever earlier builders left in it.
        columnY = 30

        Dim lblINTERNAL As New LabelKC
		colSplinesExpInspect.Add(lblINTERNAL)
		With lblINTERNAL
			' The label's PropertyName repeats the name of the objOptions.Language member whose
			' text it shows. The same pairing is used for every label in this method.
			.Text = objOptions.Language.INTERNAL.ToString
			.PropertyName = "INTERNAL"
			.Left = textboxX - textX / 2
			.Top = columnY
			.FontSize = 14
			.Text_Alignment = TextAlignment.Center
		End With
		' The title takes a full row of its own, and the section heading below it takes another
		' row, before the first textbox row.
		columnY += columnSpacingY

		Dim lblMeasurement_Between_Pins As New LabelKC
		colSplinesExpInspect.Add(lblMeasurement_Between_Pins)
		With lblMeasurement_Between_Pins
			.Text = objOptions.Language.Measurement_Between_Pins.ToString
			.PropertyName = "Measurement_Between_Pins"
			.Left = textboxX - textX - 10
			.Top = columnY
			.FontSize = 14
		End With
		columnY += columnSpacingY

		' This box and the Pin_Diameter label below share one row, because columnY is not advanced
		' between them. The box gets the row's Top and the label gets Top + 3.
		Dim txtMeasurement_Between_Pins_INT_Act_Max As New TextBoxKC
		colSplinesExpInspect.Add(txtMeasurement_Between_Pins_INT_Act_Max)
		With txtMeasurement_Between_Pins_INT_Act_Max
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			' Attaching objSplineINT to Components is what separates the internal boxes from the
			' external ones. Apart from that, the two blocks are built the same way.
			.Components.Add(objSplineINT)
			' The box carries the PropertyName Pin_Diameter, which is the same PropertyName as the
			' caption label next to it and as the first box of the external block.
			.PropertyName = "Pin_Diameter"
		End With

		Dim lblPin_Diameter As New LabelKC
		colSplinesExpInspect.Add(lblPin_Diameter)
		With lblPin_Diameter
			.Text = objOptions.Language.Pin_Diameter.ToString & ":"
			.PropertyName = "Pin_Diameter"
			' The caption is set 3 units lower than the textbox on the same row, and no width is
			' given, unlike the boxes, which take defaultWidth and defaultHeight.
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		' columnY only advances after both the box and its caption exist. Moving this line between
		' them would split a row across two vertical positions.
		columnY += columnSpacingY

		Dim txtMeasurement_Between_Pins_Act_Max As New TextBoxKC
		colSplinesExpInspect.Add(txtMeasurement_Between_Pins_Act_Max)
		With txtMeasurement_Between_Pins_Act_Max
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Measurement_Between_Pins_Act_Max"
		End With

		Dim lblActual_Maximum As New LabelKC
		colSplinesExpInspect.Add(lblActual_Maximum)
		With lblActual_Maximum
			.Text = objOptions.Language.Actual_Maximum.ToString & ":"
			.PropertyName = "Actual_Maximum"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		columnY += columnSpacingY

		Dim txtMeasurement_Between_Pins_Act_Min As New TextBoxKC
		colSplinesExpInspect.Add(txtMeasurement_Between_Pins_Act_Min)
		With txtMeasurement_Between_Pins_Act_Min
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Measurement_Between_Pins_Act_Min"
		End With

		Dim lblActual_Minimum As New LabelKC
		colSplinesExpInspect.Add(lblActual_Minimum)
		With lblActual_Minimum
			.Text = objOptions.Language.Actual_Minimum.ToString & ":"
			.PropertyName = "Actual_Minimum"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		columnY += columnSpacingY

		Dim txtMeasurement_Between_Pins_Eff_Min As New TextBoxKC
		colSplinesExpInspect.Add(txtMeasurement_Between_Pins_Eff_Min)
		With txtMeasurement_Between_Pins_Eff_Min
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Measurement_Between_Pins_Eff_Min"
		End With

		Dim lblEffective_Minimum As New LabelKC
		colSplinesExpInspect.Add(lblEffective_Minimum)
		With lblEffective_Minimum
			.Text = objOptions.Language.Effective_Minimum.ToString & ":"
			.PropertyName = "Effective_Minimum"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		columnY += columnSpacingY

		' This adds a 10-unit gap on top of the normal row spacing to separate the span group from
		' the pin group.
		columnY += 10
		Dim lblSpan_MeasurementINT As New LabelKC
		colSplinesExpInspect.Add(lblSpan_MeasurementINT)
		With lblSpan_MeasurementINT
			.Text = objOptions.Language.Span_Measurement.ToString & ":"
			.PropertyName = "Span_Measurement"
			.Left = textboxX - textX - 10
			.Top = columnY
			.Text_Alignment = TextAlignment.Left
			.FontSize = 14
		End With
		columnY += columnSpacingY

		' This box uses the same PropertyName as the external teeth-to-gage box, but it is
		' attached to objSplineINT, so the two can be told apart by component.
		Dim txtSpanMeasurementINT As New TextBoxKC
		colSplinesExpInspect.Add(txtSpanMeasurementINT)
		With txtSpanMeasurementINT
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Chordal_Measurement_Teeth_to_Gage_Over"
		End With

		Dim lblSpaces_to_Gage_Over As New LabelKC
		colSplinesExpInspect.Add(lblSpaces_to_Gage_Over)
		With lblSpaces_to_Gage_Over
			.Text = objOptions.Language.Spaces_to_Gage_Over.ToString & ":"
			.PropertyName = "Spaces_to_Gage_Over"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		columnY += columnSpacingY

		Dim txtChordal_Measurement_Min As New TextBoxKC
		colSplinesExpInspect.Add(txtChordal_Measurement_Min)
		With txtChordal_Measurement_Min
			' The minimum and maximum chordal boxes are created read-only, while every pin box and
			' the gage-count box can be edited.
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Chordal_Measurement_Min"
		End With

		Dim lblMeasurement_Minimum As New LabelKC
		colSplinesExpInspect.Add(lblMeasurement_Minimum)
		With lblMeasurement_Minimum
			.Text = objOptions.Language.Measurement_Minimum.ToString & ":"
			.PropertyName = "Measurement_Minimum"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		columnY += columnSpacingY

		Dim txtChordal_Measurement_Max As New TextBoxKC
		colSplinesExpInspect.Add(txtChordal_Measurement_Max)
		With txtChordal_Measurement_Max
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Chordal_Measurement_Max"
		End With

		Dim lblMeasurement_Maximum As New LabelKC
		colSplinesExpInspect.Add(lblMeasurement_Maximum)
		With lblMeasurement_Maximum
			.Text = objOptions.Language.Measurement_Maximum.ToString & ":"
			.PropertyName = "Measurement_Maximum"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With

		' No advance follows the Measurement_Maximum row, so this one statement both ends that row
		' and adds the 10-unit gap before the external block.
		columnY += columnSpacingY + 10
		Dim lblEXTERNAL As New LabelKC
		colSplinesExpInspect.Add(lblEXTERNAL)
		With lblEXTERNAL
			.Text = objOptions.Language.EXTERNAL.ToString
			.PropertyName = "EXTERNAL"
			.FontSize = 14
			' The EXTERNAL title repeats the INTERNAL title's centre alignment, font size and
			' 85-unit offset, so the two blocks line up.
			.Left = textboxX - textX / 2
			.Top = columnY
			.Text_Alignment = TextAlignment.Center
		End With
		columnY += columnSpacingY

		Dim lblMeasurement_Over_Pins As New LabelKC
		colSplinesExpInspect.Add(lblMeasurement_Over_Pins)
		With lblMeasurement_Over_Pins
			.Text = objOptions.Language.Measurement_Over_Pins.ToString & ":"
			.PropertyName = "Measurement_Over_Pins"
			.Left = textboxX - textX - 10
			.Top = columnY
			.Text_Alignment = TextAlignment.Left
			.FontSize = 14
		End With
		columnY += columnSpacingY

		Dim txtMeasurement_Over_Pins_EXT_Act_Max As New TextBoxKC
		colSplinesExpInspect.Add(txtMeasurement_Over_Pins_EXT_Act_Max)
		With txtMeasurement_Over_Pins_EXT_Act_Max
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			' From here to the end of the method, every textbox is attached to objSplineEXT.
			.Components.Add(objSplineEXT)
			' As in the internal block, the pin diameter box shares the PropertyName Pin_Diameter
			' with its caption.
			.PropertyName = "Pin_Diameter"
		End With

		Dim lblPin_Diameter_EXT As New LabelKC
		colSplinesExpInspect.Add(lblPin_Diameter_EXT)
		With lblPin_Diameter_EXT
			.Text = objOptions.Language.Pin_Diameter.ToString & ":"
			.PropertyName = "Pin_Diameter"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		columnY += columnSpacingY

		Dim txtMeasurement_Over_Pins_Act_Max As New TextBoxKC
		colSplinesExpInspect.Add(txtMeasurement_Over_Pins_Act_Max)
		With txtMeasurement_Over_Pins_Act_Max
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineEXT)
			.PropertyName = "Measurement_Over_Pins_Act_Max"
		End With

		Dim lblActual_Maximum_EXT As New LabelKC
		colSplinesExpInspect.Add(lblActual_Maximum_EXT)
		With lblActual_Maximum_EXT
			.Text = objOptions.Language.Actual_Maximum.ToString & ":"
			.PropertyName = "Actual_Maximum"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		columnY += columnSpacingY

		Dim txtMeasurement_Over_Pins_Act_Min As New TextBoxKC
		colSplinesExpInspect.Add(txtMeasurement_Over_Pins_Act_Min)
		With txtMeasurement_Over_Pins_Act_Min
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineEXT)
			.PropertyName = "Measurement_Over_Pins_Act_Min"
		End With

		Dim lblActual_Minimum_EXT As New LabelKC
		colSplinesExpInspect.Add(lblActual_Minimum_EXT)
		With lblActual_Minimum_EXT
			.Text = objOptions.Language.Actual_Minimum.ToString & ":"
			.PropertyName = "Actual_Minimum"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		columnY += columnSpacingY

		' The external block's third pin value is an effective maximum, while the internal block's
		' third value is an effective minimum. The property names and captions differ to match.
		Dim txtMeasurement_Over_Pins_Eff_Max As New TextBoxKC
		colSplinesExpInspect.Add(txtMeasurement_Over_Pins_Eff_Max)
		With txtMeasurement_Over_Pins_Eff_Max
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineEXT)
			.PropertyName = "Measurement_Over_Pins_Eff_Max"
		End With

		Dim lblEffective_Maximum_EXT As New LabelKC
		colSplinesExpInspect.Add(lblEffective_Maximum_EXT)
		With lblEffective_Maximum_EXT
			.Text = objOptions.Language.Effective_Maximum.ToString & ":"
			.PropertyName = "Effective_Maximum"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		' Together these two advances repeat the row-plus-10 gap used before the internal span
		' group, keeping the spacing of the two blocks the same.
		columnY += columnSpacingY
		columnY += 10

		Dim lblSpan_Measurement As New LabelKC
		colSplinesExpInspect.Add(lblSpan_Measurement)
		With lblSpan_Measurement
			.Text = objOptions.Language.Span_Measurement.ToString & ":"
			.PropertyName = "Span_Measurement"
			.Left = textboxX - textX - 10
			.Top = columnY
			.Text_Alignment = TextAlignment.Left
			.FontSize = 14
		End With
		columnY += columnSpacingY

		' This is the editable input of the external span group. The two read-only boxes below it
		' follow the same layout as the internal Chordal_Measurement_Min and
		' Chordal_Measurement_Max rows.
		Dim txtChordal_Measurement_Teeth_to_Gage_Over As New TextBoxKC
		colSplinesExpInspect.Add(txtChordal_Measurement_Teeth_to_Gage_Over)
		With txtChordal_Measurement_Teeth_to_Gage_Over
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineEXT)
			.PropertyName = "Chordal_Measurement_Teeth_to_Gage_Over"
		End With

		Dim lblTeeth_to_Gage_Over As New LabelKC
		colSplinesExpInspect.Add(lblTeeth_to_Gage_Over)
		With lblTeeth_to_Gage_Over
			.Text = objOptions.Language.Teeth_to_Gage_Over.ToString & ":"
			.PropertyName = "Teeth_to_Gage_Over"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		columnY += columnSpacingY

		' This box reuses the PropertyName Chordal_Measurement_Min from the internal block. Only
		' the objSplineEXT component attached to it marks it as external.
		Dim txtChordal_Measurement_Min_EXT As New TextBoxKC
		colSplinesExpInspect.Add(txtChordal_Measurement_Min_EXT)
		With txtChordal_Measurement_Min_EXT
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineEXT)
			.PropertyName = "Chordal_Measurement_Min"
		End With

		Dim lblMeasurement_Minimum_EXT As New LabelKC
		colSplinesExpInspect.Add(lblMeasurement_Minimum_EXT)
		With lblMeasurement_Minimum_EXT
			.Text = objOptions.Language.Measurement_Minimum.ToString & ":"
			.PropertyName = "Measurement_Minimum"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
		columnY += columnSpacingY

		Dim txtChordal_Measurement_Max_EXT As New TextBoxKC
		colSplinesExpInspect.Add(txtChordal_Measurement_Max_EXT)
		With txtChordal_Measurement_Max_EXT
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = textboxX
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineEXT)
			.PropertyName = "Chordal_Measurement_Max"
		End With

		' This is the last control added. columnY is left pointing at this row rather than past
		' it, so any code that reads columnY afterwards sees the top of the final row.
		Dim lblMeasurement_Maximum_EXT As New LabelKC
		colSplinesExpInspect.Add(lblMeasurement_Maximum_EXT)
		With lblMeasurement_Maximum_EXT
			.Text = objOptions.Language.Measurement_Maximum.ToString & ":"
			.PropertyName = "Measurement_Maximum"
			.Top = columnY + 3
			.Left = textboxX - textX
		End With
	End Sub
End Module
