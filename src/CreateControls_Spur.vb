' Builds the controls for four expanded spur-gear panels: operating diameters, topping adjustment,
' true involute form diameter and contact ratio. Each Sub creates LabelKC and TextBoxKC instances,
' adds each one to its panel's collection, and places them on a grid: a centred 16-point heading
' at Top 40, then rows starting at columnY = 80 and moving down by columnSpacingY. Text boxes are
' tied to a gear calculation object through Components.Add plus PropertyName, and most label text
' comes from objOptions.Language. columnY is not declared in these Subs, so it is shared state:
' every Sub resets it to 80 first and leaves it at or after its last row.
Partial Module CreateControls
	
	''' <summary>
	''' Every text box here is read-only and bound to objAPSpurGear2 in both columns. Pinion and
	''' gear are told apart only by the _Pinion/_Gear or p/g suffix on PropertyName, not by
	''' ForPinionGearBoth.
	''' </summary>
	Public Sub CreateControlsSpurOperating()
		Dim Label As New LabelKC
		colSpurExpOperating.Add(Label)
		
		With Label
			.Text = objOptions.Language.Operating_Diameter.ToString
			.PropertyName = "Operating_Diameter"
			' The heading is centred over the span between intFormWidthStandard(1) and
			' intFormWidthStandard(2), shifted 10 left; e.g. 300 and 900 give 300 + 300 - 10 =
			' 590. The same formula is repeated in all four Subs.
			.Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
			.Top = 40
			.FontSize = 16
			.Text_Alignment = TextAlignment.Center
			.VisibleEnabledOnExpandedOnly = True
		End With
		
		' Both column positions are Short, so intFormWidthStandard(1) + 150 + columnSpacingX must
		' fit in a Short or the implicit conversion fails. The 150 offset leaves a strip for the
		' row captions, which sit at columnX1 - 150, i.e. back at intFormWidthStandard(1).
		Dim columnX1, columnX2 As Short
		columnX1 = intFormWidthStandard(1) + 150
		columnX2 = columnX1 + columnSpacingX
		columnY = 80
		
		Dim LabelPinion As New LabelKC
		colSpurExpOperating.Add(LabelPinion)
		
		With LabelPinion
			.Text = objOptions.Language.PINION.ToString
			.PropertyName = "PINION"
			' Left is the middle of the first column's text box, so with centred alignment the
			' caption sits over that box; e.g. columnX1 450 and defaultWidth 100 give 500.
			.Left = columnX1 + defaultWidth / 2
			.Top = columnY
			.FontSize = 14
			.Text_Alignment = TextAlignment.Center
		End With
		
		Dim LabelGear As New LabelKC
		colSpurExpOperating.Add(LabelGear)
		
		With LabelGear
			.Text = objOptions.Language.GEAR.ToString
			.PropertyName = "GEAR"
			.FontSize = 14
			.Left = columnX2 + defaultWidth / 2
			.Top = columnY
			.Text_Alignment = TextAlignment.Center
		End With
		
		' Value rows begin one row spacing below the PINION/GEAR captions.
		columnY = columnY + columnSpacingY
		
		Dim TextBoxpin As New TextBoxKC
		colSpurExpOperating.Add(TextBoxpin)
		
		With TextBoxpin
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Diameter_Pitch_Operating_Pinion"
		End With
		
		Dim LabelDo As New LabelKC
		colSpurExpOperating.Add(LabelDo)
		
		With LabelDo
			' Row captions take the language text plus a colon. They are moved down 3 so the
			' caption lines up with the text box in the same row.
			.Text = objOptions.Language.Operating_Diameter.ToString & ":"
			.PropertyName = "Operating_Diameter"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		Dim TextBoxgear As New TextBoxKC
		colSpurExpOperating.Add(TextBoxgear)
		
		With TextBoxgear
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Diameter_Pitch_Operating_Gear"
		End With
		
		' Two increments leave an empty row between value rows. This applies to the
		' Start_of_Active_Profile, HPSTC and LPSTC rows below.
		columnY = columnY + columnSpacingY
		columnY = columnY + columnSpacingY
		
		Dim TextBoxpin3 As New TextBoxKC
		colSpurExpOperating.Add(TextBoxpin3)
		
		With TextBoxpin3
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Start_of_Active_Profile_Pinion"
		End With
		
		Dim LabelP As New LabelKC
		colSpurExpOperating.Add(LabelP)
		
		With LabelP
			.Text = objOptions.Language.Start_of_Active_Profile.ToString & ":"
			.PropertyName = "Start_of_Active_Profile"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		Dim TextBoxgear3 As New TextBoxKC
		colSpurExpOperating.Add(TextBoxgear3)
		
		With TextBoxgear3
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Start_of_Active_Profile_Gear"
		End With
		
		columnY = columnY + columnSpacingY
		columnY = columnY + columnSpacingY
		
		Dim TextBoxpin6 As New TextBoxKC
		colSpurExpOperating.Add(TextBoxpin6)
		
		With TextBoxpin6
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "HPSTCp"
		End With
		
		Dim LabelHP As New LabelKC
		colSpurExpOperating.Add(LabelHP)
		
		With LabelHP
			.Text = objOptions.Language.HPSTC.ToString & ":"
			.PropertyName = "HPSTC"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		Dim TextBoxgear6 As New TextBoxKC
		colSpurExpOperating.Add(TextBoxgear6)
		
		With TextBoxgear6
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "HPSTCg"
		End With
		
		columnY = columnY + columnSpacingY
		columnY = columnY + columnSpacingY
		
		Dim TextBoxpin7 As New TextBoxKC
		colSpurExpOperating.Add(TextBoxpin7)
		
		With TextBoxpin7
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "LPSTCp"
		End With
		
		Dim LabelLP As New LabelKC
		colSpurExpOperating.Add(LabelLP)
		
		With LabelLP
			.Text = objOptions.Language.LPSTC.ToString & ":"
			.PropertyName = "LPSTC"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		Dim TextBoxgear7 As New TextBoxKC
		colSpurExpOperating.Add(TextBoxgear7)
		
		With TextBoxgear7
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "LPSTCg"
		End With
		
		' This final advance leaves columnY one row below the LPSTC row. Nothing in this Sub uses
		' it afterwards, but the value persists in the shared variable.
		columnY = columnY + columnSpacingY
		
	End Sub
	
	''' <summary>
	''' Unlike the other panels, the top row here is editable. The pinion box is bound to
	''' objSpurGear1 and the gear box to objSpurGear2, both with the same PropertyName, and
	''' ForPinionGearBoth selects the side.
	''' </summary>
	Public Sub CreateControlsSpurTopping()
		Dim Label As New LabelKC
		colSpurExpTopping.Add(Label)
		
		With Label
			.Text = objOptions.Language.Topping_Adjustment.ToString
			.PropertyName = "Topping_Adjustment"
			.Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
			.Top = 40
			.FontSize = 16
			.Text_Alignment = TextAlignment.Center
			.VisibleEnabledOnExpandedOnly = True
		End With
		
		Dim columnX1, columnX2 As Short
		columnX1 = intFormWidthStandard(1) + 150
		columnX2 = columnX1 + columnSpacingX
		' The same grid origin is used as in CreateControlsSpurOperating, so rows in both panels
		' line up when both are shown in the same form area.
		columnY = 80
		
		Dim LabelPinion As New LabelKC
		colSpurExpTopping.Add(LabelPinion)
		
		With LabelPinion
			.Text = objOptions.Language.PINION.ToString
			.PropertyName = "PINION"
			.Left = columnX1 + defaultWidth / 2
			.Top = columnY
			.FontSize = 14
			.Text_Alignment = TextAlignment.Center
		End With
		
		Dim LabelGear As New LabelKC
		colSpurExpTopping.Add(LabelGear)
		
		With LabelGear
			.Text = objOptions.Language.GEAR.ToString
			.PropertyName = "GEAR"
			.FontSize = 14
			.Left = columnX2 + defaultWidth / 2
			.Top = columnY
			.Text_Alignment = TextAlignment.Center
		End With
		
		columnY = columnY + columnSpacingY
		
		Dim TextBoxpin As New TextBoxKC
		colSpurExpTopping.Add(TextBoxpin)
		
		With TextBoxpin
			' This is the only editable pair in the file, so user input for Topping_Adjustment
			' enters here.
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSpurGear1)
			.ForPinionGearBoth = PinionGearBoth.Pinion
			.PropertyName = "Topping_Adjustment"
		End With
		
		Dim LabelDo As New LabelKC
		colSpurExpTopping.Add(LabelDo)
		
		With LabelDo
			.Text = objOptions.Language.Topping_Adjustment.ToString & ":"
			.PropertyName = "Topping_Adjustment"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		Dim TextBoxgear As New TextBoxKC
		colSpurExpTopping.Add(TextBoxgear)
		
		With TextBoxgear
			.IsReadOnly = False
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSpurGear2)
			.ForPinionGearBoth = PinionGearBoth.Gear
			.PropertyName = "Topping_Adjustment"
		End With
		
		' Two increments put the read-only row one blank row below the input row.
		columnY = columnY + columnSpacingY
		columnY = columnY + columnSpacingY
		
		Dim TextBoxpin3 As New TextBoxKC
		colSpurExpTopping.Add(TextBoxpin3)
		
		With TextBoxpin3
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSpurGear1)
			.ForPinionGearBoth = PinionGearBoth.Pinion
			.PropertyName = "Tooth_Thickness_at_Major_Diameter"
		End With
		
		Dim LabelP As New LabelKC
		colSpurExpTopping.Add(LabelP)
		
		With LabelP
			' The caption text and PropertyName are Top_Land with no colon, while the boxes in
			' this row show Tooth_Thickness_at_Major_Diameter.
			.Text = objOptions.Language.Top_Land.ToString
			.PropertyName = "Top_Land"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		Dim TextBoxgear2 As New TextBoxKC
		colSpurExpTopping.Add(TextBoxgear2)
		
		With TextBoxgear2
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSpurGear2)
			.ForPinionGearBoth = PinionGearBoth.Gear
			.PropertyName = "Tooth_Thickness_at_Major_Diameter"
		End With
		
	End Sub
	
	''' <summary>
	''' This panel has one data row, read-only, with pinion and gear bound to objSpurGear1 and
	''' objSpurGear2 and told apart by ForPinionGearBoth under the same PropertyName.
	''' </summary>
	Public Sub CreateControlsSpurTIF()
		Dim Label As New LabelKC
		colSpurExpTIF.Add(Label)
		
		With Label
			' This heading uses fixed text, while the row caption below uses
			' objOptions.Language.True_Involute_Form_Diameter. As a result, the heading does not
			' follow the language setting.
			.Text = "True Involute Form Dia"
			.PropertyName = "True_Involute_Form_Diameter"
			.Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
			.Top = 40
			.FontSize = 16
			.Text_Alignment = TextAlignment.Center
			.VisibleEnabledOnExpandedOnly = True
		End With
		
		Dim columnX1, columnX2 As Short
		columnX1 = intFormWidthStandard(1) + 150
		columnX2 = columnX1 + columnSpacingX
		columnY = 80
		
		Dim LabelPinion As New LabelKC
		colSpurExpTIF.Add(LabelPinion)
		
		With LabelPinion
			.Text = objOptions.Language.PINION.ToString
			.PropertyName = "PINION"
			.Left = columnX1 + defaultWidth / 2
			.Top = columnY
			.FontSize = 14
			.Text_Alignment = TextAlignment.Center
		End With
		
		Dim LabelGear As New LabelKC
		colSpurExpTIF.Add(LabelGear)
		
		With LabelGear
			.Text = objOptions.Language.GEAR.ToString
			.PropertyName = "GEAR"
			.FontSize = 14
			.Left = columnX2 + defaultWidth / 2
			.Top = columnY
			.Text_Alignment = TextAlignment.Center
		End With
		
		columnY = columnY + columnSpacingY
		
		' Here the caption is created before its text boxes; the other Subs add it between the
		' pinion and gear boxes. Order in colSpurExpTIF therefore differs from the other
		' collections.
		Dim Label2 As New LabelKC
		colSpurExpTIF.Add(Label2)
		
		With Label2
			.Text = objOptions.Language.True_Involute_Form_Diameter.ToString & ":"
			.PropertyName = "True_Involute_Form_Diameter"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		Dim TextBoxpin As New TextBoxKC
		colSpurExpTIF.Add(TextBoxpin)
		
		With TextBoxpin
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSpurGear1)
			.ForPinionGearBoth = PinionGearBoth.Pinion
			.PropertyName = "Diameter_True_Involute_Form"
		End With
		
		Dim TextBoxgear As New TextBoxKC
		colSpurExpTIF.Add(TextBoxgear)
		
		With TextBoxgear
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSpurGear2)
			.ForPinionGearBoth = PinionGearBoth.Gear
			.PropertyName = "Diameter_True_Involute_Form"
		End With
		
	End Sub
	
	''' <summary>
	''' There are no PINION/GEAR column captions, and value rows start straight at columnY = 80.
	''' Every box is read-only and bound to objAPSpurGear2 except the last, which uses
	''' objAPSpurGear1.
	''' </summary>
	Public Sub CreateControlsSpurContactRatio()
		Dim Label As New LabelKC
		colSpurExpContactRatio.Add(Label)
		
		With Label
			.Text = objOptions.Language.Contact_Ratio.ToString
			.PropertyName = "Contact_Ratio"
			.Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
			.Top = 40
			.FontSize = 16
			.Text_Alignment = TextAlignment.Center
			.VisibleEnabledOnExpandedOnly = True
		End With
		
		Dim columnX1, columnX2 As Short
		columnX1 = intFormWidthStandard(1) + 150
		columnX2 = columnX1 + columnSpacingX
		columnY = 80
		
		Dim TextBoxpin2 As New TextBoxKC
		colSpurExpContactRatio.Add(TextBoxpin2)
		
		With TextBoxpin2
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Contact_Length_Approach"
		End With
		
		Dim LabelX As New LabelKC
		colSpurExpContactRatio.Add(LabelX)
		
		With LabelX
			.Text = objOptions.Language.Approach_Length.ToString & ":"
			.PropertyName = "Approach_Length"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		' In the approach and recess rows, the second column holds a percentage property rather
		' than a gear-side value. The first column holds the length.
		Dim TextBoxgear2 As New TextBoxKC
		colSpurExpContactRatio.Add(TextBoxgear2)
		
		With TextBoxgear2
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Approach_Length_Percentage"
		End With
		
		' Rows in this panel are spaced by columnSpacingY + 10 instead of a doubled spacing; e.g.
		' a spacing of 30 moves each row 40 down.
		columnY = columnY + columnSpacingY
		columnY = columnY + 10
		
		Dim TextBoxpin3 As New TextBoxKC
		colSpurExpContactRatio.Add(TextBoxpin3)
		
		With TextBoxpin3
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Contact_Length_Recess"
		End With
		
		Dim LabX As New LabelKC
		colSpurExpContactRatio.Add(LabX)
		
		With LabX
			.Text = objOptions.Language.Recess_Length.ToString & ":"
			.PropertyName = "Recess_Length"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		Dim TextBoxgear3 As New TextBoxKC
		colSpurExpContactRatio.Add(TextBoxgear3)
		
		With TextBoxgear3
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX2
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Recess_Length_Percentage"
		End With
		
		columnY = columnY + columnSpacingY
		columnY = columnY + 10
		
		Dim TextBoxpin4 As New TextBoxKC
		colSpurExpContactRatio.Add(TextBoxpin4)
		
		With TextBoxpin4
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Contact_Ratio_Spur"
		End With
		
		Dim LabelR As New LabelKC
		colSpurExpContactRatio.Add(LabelR)
		
		With LabelR
			.Text = objOptions.Language.Contact_Ratio.ToString & ":"
			.PropertyName = "Contact_Ratio"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		columnY = columnY + columnSpacingY
		columnY = columnY + 10
		
		Dim TextBoxpin5 As New TextBoxKC
		colSpurExpContactRatio.Add(TextBoxpin5)
		
		With TextBoxpin5
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Contact_Ratio_Face"
		End With
		
		Dim LabelF As New LabelKC
		colSpurExpContactRatio.Add(LabelF)
		
		With LabelF
			.Text = objOptions.Language.Contact_Ratio_Face.ToString & ":"
			.PropertyName = "Contact_Ratio_Face"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
		columnY = columnY + columnSpacingY
		columnY = columnY + 10
		
		Dim TextBoxpin6 As New TextBoxKC
		colSpurExpContactRatio.Add(TextBoxpin6)
		
		With TextBoxpin6
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear2)
			.PropertyName = "Length_Line_of_Action"
		End With
		
		Dim LabelL As New LabelKC
		colSpurExpContactRatio.Add(LabelL)
		
		' The caption is split over two labels: this one 5 above the box's top and the next 10
		' below it. Together they straddle the text box vertically.
		With LabelL
			.Text = objOptions.Language.Active_Length_of.ToString
			.PropertyName = "Active_Length_of"
			.Top = columnY - 5
			.Left = columnX1 - 150
		End With
		
		Dim LabelTT As New LabelKC
		colSpurExpContactRatio.Add(LabelTT)
		
		With LabelTT
			.Text = objOptions.Language.Line_of_Action.ToString & ":"
			.PropertyName = "Line_of_Action"
			.Top = columnY + 10
			.Left = columnX1 - 150
		End With
		
		columnY = columnY + columnSpacingY
		columnY = columnY + 10
		
		Dim TextBoxpin7 As New TextBoxKC
		colSpurExpContactRatio.Add(TextBoxpin7)
		
		With TextBoxpin7
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = columnX1
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objAPSpurGear1)
			.PropertyName = "Traverse_Base_Pitch"
		End With
		
		' Caption and PropertyName are fixed text rather than objOptions.Language, and the caption
		' has no trailing colon.
		Dim LabelHH As New LabelKC
		colSpurExpContactRatio.Add(LabelHH)
		
		With LabelHH
			.Text = "Traverse Base Pitch"
			.PropertyName = "Traverse Base Pitch"
			.Top = columnY + 3
			.Left = columnX1 - 150
		End With
		
	End Sub
	
End Module
