' Builds two control layouts for spline CAD work: an internal go/no-go gage panel, and a panel for
' creating spline geometry in CAD or as a DXF file. Each routine fills its own collection
' (colSplinesExpGoNoGoINT or colSplinesExpCAD) and adds the tab strip mySplineTabCAD first, so
' both panels hold the same tab object. Rows are placed through the shared columnY, which each
' routine resets before use. Columns are measured from intFormWidthSplineCAD(1). Value controls
' are tied to a data object by adding it to Components and naming a property in PropertyName: gage
' values go to objSplineINT, and check boxes go to objOptions.
Partial Module CreateControls

	''' <summary>
	''' Lays out the internal gage panel. Row labels sit left of columnX1, single values start half
	''' a defaultWidth right of columnX1, and tolerance boxes sit in a second column at columnX2.
	''' </summary>
	Public Sub CreateControlsSplinesExpGoNoGoINT()

		colSplinesExpGoNoGoINT.Add(mySplineTabCAD)

		Dim columnX1 As Short
		' If intFormWidthSplineCAD(1) were 300 and defaultWidth 100, columnX1 = 375 and columnX2 =
		' 525. The value boxes would then run from 425 to 525, so each tolerance box would start
		' exactly where its value box ends.
		columnX1 = intFormWidthSplineCAD(1) + 75
		Dim columnX2 As Short
		columnX2 = columnX1 + defaultWidth + 50

		' columnY is not declared here; resetting it to 70 keeps this layout independent of where
		' an earlier routine left it.
		columnY = 70

		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = "For ANSI Splines Only"
			.PropertyName = "lblANSISplinesOnly"
			' Header captions start a full defaultWidth right of columnX1 and are centred, unlike
			' the left-hand row labels.
			.Left = columnX1 + defaultWidth
			.Top = columnY
			.FontSize = 14
			.Text_Alignment = TextAlignment.Center
		End With

		columnY = columnY + columnSpacingY
		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = "Standard: ANSI B92.2M-1980 (R1989)"
			.PropertyName = "lblANSIB922M"
			.Left = columnX1 + defaultWidth
			.Top = columnY
			.FontSize = 14
			.Text_Alignment = TextAlignment.Center
		End With

		' Two steps in a row leave an empty row between the standard caption and the INTERNAL
		' caption.
		columnY = columnY + columnSpacingY

		columnY = columnY + columnSpacingY
		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = objOptions.Language.INTERNAL.ToString
			.PropertyName = "INTERNAL"
			.Left = columnX1 + defaultWidth
			.Top = columnY
			.FontSize = 14
			.Text_Alignment = TextAlignment.Center
		End With

		columnY = columnY + columnSpacingY


		'----------Text -----------
		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = objOptions.Language.Type_of_Gage.ToString & ":"
			.PropertyName = "Type_of_Gage"
			.Top = columnY
			' Row labels start defaultWidth + 10 left of columnX1, while their boxes start 0.5 *
			' defaultWidth right of it.
			.Left = columnX1 - defaultWidth - 10
		End With

		' cboGagesINT is an existing control that is configured here rather than created.
		' Items.Clear before the refill keeps a repeated call from listing the enum values twice.
		colSplinesExpGoNoGoINT.Add(cboGagesINT)
		With cboGagesINT
			.Left = columnX1 + defaultWidth * 0.5
			.Top = columnY
			.Width = defaultWidth * 2 + 50
			.Height = defaultHeight
			.Items.Clear()
			Dim I As Int16
			For Each o In [Enum].GetValues(GetType(SplineInternal.CADCreatingGoNoGo))
				I = I + 1
				If I > 0 Then .Items.Add(o)
			Next
			.Components.Add(objSplineINT)
			.PropertyName = "Spline_Gages_INT"
			.FontStyle = Drawing.FontStyle.Regular
		End With

		columnY = columnY + columnSpacingY

		' Each data row gets 5 extra on top of columnSpacingY, and its label is drawn 3 below the
		' top of its box (Top = columnY + 3).
		columnY = columnY + 5

		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = objOptions.Language.Major_Diameter.ToString & ":"
			.PropertyName = "Major_Diameter"
			.Top = columnY + 3
			.Left = columnX1 - defaultWidth - 10
		End With

		With New TextBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1 + defaultWidth * 0.5
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Gage_Major_Diameter"
		End With
		' The tolerance box sits in the second column and is 1.5 value-box widths wide.
		With New TextBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth * 1.5
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Gage_Major_Diameter_Tolerance"
		End With
		columnY = columnY + columnSpacingY

		columnY = columnY + 5

		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = objOptions.Language.Minor_Diameter.ToString & ":"
			.PropertyName = "Minor_Diameter"
			.Top = columnY + 3
			.Left = columnX1 - defaultWidth - 10
		End With

		With New TextBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1 + defaultWidth * 0.5
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Diameter_Minor_Maximum_GoNoGo"
		End With

		' The box ends at 1.5 * defaultWidth past columnX1, so placing "Max" at 1.6 puts it 0.1 *
		' defaultWidth after the box. With defaultWidth 100 that is a 10 gap.
		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = "Max"
			.PropertyName = "Max"
			.Top = columnY + 3
			.Left = columnX1 + defaultWidth * 1.6
		End With

		columnY = columnY + columnSpacingY

		columnY = columnY + 5

		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = objOptions.Language.Gage_Tooth_Thickness.ToString & ":"
			.PropertyName = "Gage_Tooth_Thickness"
			.Top = columnY + 3
			.Left = columnX1 - defaultWidth - 10
		End With

		With New TextBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1 + defaultWidth * 0.5
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Gage_Tooth_Thickness"
		End With
		With New TextBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth * 1.5
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Gage_Tooth_Thickness_Tolerance"
		End With
		columnY = columnY + columnSpacingY


		columnY = columnY + 5

		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = objOptions.Language.Pin_Diameter.ToString & ":"
			.PropertyName = "Pin_Diameter"
			.Top = columnY + 3
			.Left = columnX1 - defaultWidth - 10
		End With

		With New TextBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1 + defaultWidth * 0.5
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Pin_Diameter_GoNoGo"
		End With
		'****************NO ttol box

		columnY = columnY + columnSpacingY

		columnY = columnY + 5

		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = "Over Pins"
			.PropertyName = "Measurement_Between_Pins"
			.Top = columnY + 3
			.Left = columnX1 - defaultWidth - 10
		End With


		With New TextBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1 + defaultWidth * 0.5
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Measurement_Over_Pins_NotGo_Sector_Plug"
		End With

		columnY = columnY + columnSpacingY

		columnY = columnY + 5

		' The Minimum and Maximum labels set no PropertyName and start at columnX1 - defaultWidth,
		' 10 further right than the other row labels.
		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = "Minimum"
			.Top = columnY + 3
			.Left = columnX1 - defaultWidth
		End With

		With New TextBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1 + defaultWidth * 0.5
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Measurement_Over_Pins_Gage_Plug_min"
		End With


		' Each over-pins size row has a CAD check box beside it that starts checked. Its state is
		' kept on objOptions under chkINTmin (or chkINTmax for the maximum row), apart from the
		' measurement values on objSplineINT.
		With New CheckBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsPROFeature = True
			.Left = columnX1 + defaultWidth * 1.6
			.Top = columnY
			.Text = "CAD"
			.MouseOverText = "Use this to create the CAD Model."
			.Checked = True
			.Width = defaultWidth * 2
			.Height = 12
			.Components.Add(objOptions)
			.PropertyName = "chkINTmin"
			.VisibleEnabledOnExpandedOnly = True
		End With

		columnY = columnY + columnSpacingY

		columnY = columnY + 5

		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = "Maximum"
			.Top = columnY + 3
			.Left = columnX1 - defaultWidth
		End With

		With New TextBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1 + defaultWidth * 0.5
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "Measurement_Over_Pins_Gage_Plug_max"
		End With

		With New CheckBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsPROFeature = True
			.Left = columnX1 + defaultWidth * 1.6
			.Top = columnY
			.Text = "CAD"
			.MouseOverText = "Use this to create the CAD Model."
			.Checked = True
			.Width = defaultWidth * 2
			.Height = 12
			.Components.Add(objOptions)
			.PropertyName = "chkINTmax"
			.VisibleEnabledOnExpandedOnly = True
		End With

		columnY = columnY + columnSpacingY

		columnY = columnY + 5

		With New LabelKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.Text = "Teeth in Sector"
			.PropertyName = "Number_of_teeth_in_Sector"
			.Top = columnY + 3
			.Left = columnX1 - defaultWidth - 10
		End With

		With New TextBoxKC
			colSplinesExpGoNoGoINT.Add(.Self)
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1 + defaultWidth * 0.5
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSplineINT)
			.PropertyName = "intNumberOfTeethGoNoGoSector"
		End With

		columnY = columnY + columnSpacingY

		' A 50 gap separates the last data row from the create button.
		columnY = columnY + 50

		' Width is set before Left because Left reads .Width to centre the 111-wide button across
		' a span of defaultWidth * 2.2 starting at columnX1. With defaultWidth 100 this gives (220
		' - 111) / 2 = 54.5 past columnX1.
		colSplinesExpGoNoGoINT.Add(btnSplineCreateGoNotGoINT)
		With btnSplineCreateGoNotGoINT
			.Image = Form1.ImageListSW.Images(0)
			.ImageDisabled = Form1.ImageListSW.Images(1)
			.Top = columnY
			.Width = 111
			.Height = 32
			.Left = columnX1 + (defaultWidth * 2.2 - .Width) / 2

			.FontStyle = Drawing.FontStyle.Regular
			.UniqueName = "btnSplineCreateGoNotGoINT"
			.MouseOverText = "Create in SOLIDWORKS"
		End With
	End Sub

	''' <summary>
	''' Sets up the tab strip shared with the gage panel, then lays out a single column holding the
	''' tooth-pattern choice, the create-in-CAD choice, the SOLIDWORKS button, and the DXF button
	''' with its basic-DXF option.
	''' </summary>
	Public Sub CreateControlsSplinesExpCAD()

		colSplinesExpCAD.Add(mySplineTabCAD)

		With mySplineTabCAD
			' colTabs is cleared first, so running this routine twice does not add the four tabs
			' again.
			.colTabs.Clear()
			.colTabs.Add(New TabKC With {.Name = objOptions.Language.Create,
				   .PropertyName = "Create"})
			.colTabs.Add(New TabKC With {.Name = objOptions.Language.Annotate,
				   .PropertyName = "Annotate"})
			.colTabs.Add(New TabKC With {.Name = objOptions.Language.GoNotGoGageINT,
				   .PropertyName = "GoNotGoGageINT"})
			.colTabs.Add(New TabKC With {.Name = objOptions.Language.GoNotGoGageEXT,
				   .PropertyName = "GoNotGoGageEXT"})
			.UniqueName = "SplineCAD"
			' The strip runs from intFormWidthSplineCAD(1) to 10 short of
			' intFormWidthSplineCAD(2). For example, values of 300 and 900 give Width 590.
			.Top = 26
			.Height = 20
			.Left = intFormWidthSplineCAD(1)
			.Width = intFormWidthSplineCAD(2) - intFormWidthSplineCAD(1) - 10
			.TextCentered = True
		End With

		' This panel's column starts 100 into the panel, 25 further right than the gage panel's
		' columnX1, and its rows restart at 90.
		Dim columnX1 As Short = intFormWidthSplineCAD(1) + 100

		columnY = 90

		With New LabelKC
			colSplinesExpCAD.Add(.Self)
			.Text = objOptions.Language.Tooth_Pattern_in_CAD.ToString & ":"
			.PropertyName = "Tooth_Pattern_in_CAD"
			.Top = columnY
			.Left = columnX1
		End With

		columnY = columnY + columnSpacingY

		With New ComboBoxKC
			colSplinesExpCAD.Add(.Self)
			.Left = columnX1
			.Top = columnY
			.Width = defaultWidth * 2.2
			.Height = defaultHeight
			.Items.Clear()
			For Each o In [Enum].GetValues(GetType(SplineInherit.TeethToPattern))
				.Items.Add(o)
			Next
			' Both objSplineINT and objSplineEXT are in Components, so this one Teeth_To_Pattern
			' combo is associated with the internal and the external spline objects alike.
			.Components.Add(objSplineINT)
			.Components.Add(objSplineEXT)
			.PropertyName = "Teeth_To_Pattern"
			.FontStyle = Drawing.FontStyle.Regular
		End With

		' Double spacing leaves an empty row between the two choices.
		columnY = columnY + (columnSpacingY * 2)

		With New LabelKC
			colSplinesExpCAD.Add(.Self)
			.Text = objOptions.Language.Create_in_CAD.ToString & ":"
			.PropertyName = "Create_in_CAD"
			.Top = columnY
			.Left = columnX1
		End With

		columnY = columnY + columnSpacingY

		colSplinesExpCAD.Add(cboSplineCreateInCAD)
		With cboSplineCreateInCAD
			.Left = columnX1
			.Top = columnY
			.Width = defaultWidth * 2.2
			.Height = defaultHeight
			.Items.Clear()
			For Each o In [Enum].GetValues(GetType(SplineCreateInCAD))
				.Items.Add(o)
			Next
			' The combo defaults to the second SplineCreateInCAD value, so Items(1) needs the enum
			' to have at least two members or the index throws. This combo is tied to
			' objFormControls rather than to a spline object.
			.Text = .Items(1).ToString
			.Components.Add(objFormControls)
			.PropertyName = "cboSplineCreateInCAD"
		End With

		columnY = columnY + columnSpacingY

		columnY = columnY + 50

		colSplinesExpCAD.Add(btnSplineCreateInCAD)
		With btnSplineCreateInCAD
			.Image = Form1.ImageListSW.Images(0)
			.ImageDisabled = Form1.ImageListSW.Images(1)
			.Top = columnY
			.Width = 111
			.Height = 32
			.Left = columnX1 + (defaultWidth * 2.2 - .Width) / 2

			.FontStyle = Drawing.FontStyle.Regular
			.UniqueName = "btnSplineCreateInCAD"
			.MouseOverText = "Create in SOLIDWORKS"
		End With

		columnY = columnY + columnSpacingY

		columnY = columnY + 90

		colSplinesExpCAD.Add(btnSplineCreateDXF)
		With btnSplineCreateDXF
			.IsPROFeature = True
			' Image 7 of ImageList1 serves as both the enabled and the disabled picture, so the
			' button looks the same either way. It is centred with the same formula as the create
			' button; with defaultWidth 100 it sits (220 - 37) / 2 = 91.5 past columnX1.
			.Image = Form1.ImageList1.Images(7)
			.ImageDisabled = Form1.ImageList1.Images(7)
			.Top = columnY
			.Width = 37
			.Height = 27
			.Left = columnX1 + (defaultWidth * 2.2 - .Width) / 2

			.FontStyle = Drawing.FontStyle.Regular
			.UniqueName = "btnSplineCreateDXF"
			.MouseOverText = "Create a DXF file"
		End With

		' Advancing 35 places the check box 8 below the 27-high DXF button.
		columnY = columnY + 35

		colSplinesExpCAD.Add(chkSplinesCreateDXFSimple)
		' The basic-DXF choice is stored on objOptions under BasicDXF. Like the gage CAD boxes, it
		' is marked IsPROFeature and VisibleEnabledOnExpandedOnly.
		With chkSplinesCreateDXFSimple
			.IsPROFeature = True

			.Left = columnX1 + 0
			.Top = columnY
			.Text = "Basic DXF (for Autodesk products)"
			.MouseOverText = "Creates a single tooth."
			.Width = defaultWidth * 2
			.Height = 12
			.Components.Add(objOptions)
			.PropertyName = "BasicDXF"
			.PropertyName = "BasicDXF"
			.VisibleEnabledOnExpandedOnly = True
		End With
	End Sub

End Module
