' Builds the sprocket screen's control sets by creating labels, combo boxes, numeric boxes, check
' boxes, text boxes and buttons, giving each a pixel position and adding it to a module-level
' collection. CreateControlsSprockets first runs the CAD, annotation and hub builders. It then
' fills colControlsSprocket with an editable left column, a read-only right column and two side
' buttons. Most field controls register objSprocket01 as a component and carry a PropertyName,
' while buttons and the CAD-creation combo register objFormControls instead. The main builder and
' the CAD and annotation builders all move the module-level columnY cursor, each resetting it
' before laying out its own column.
Option Explicit On

Partial Module CreateControls
	
	''' <summary>
	''' Creates the main sprocket controls into colControlsSprocket after building the CAD,
	''' annotation and hub sets; labels sit left of or above their input, and each row advances
	''' columnY by columnSpacingY plus an optional extra gap.
	''' </summary>
	Public Sub CreateControlsSprockets()

		' The helper builders run first because they overwrite the shared columnY. This method
		' sets columnY only after they return, so moving these calls further down would disturb
		' the layout below them.
		CreateControlsSprocketsCAD()
		CreateControlsSprocketsAnnotate()
		
		CreateControlsSprocketsHub()
		
		' Clearing before adding keeps repeated calls from stacking duplicates, since module-level
		' controls such as chkDoublePitchSingleDuty and btnCADsprocket are added again on every
		' run.
		If colControlsSprocket IsNot Nothing Then colControlsSprocket.Clear()
		
		' lt3 is the input column and lt4 the label offset, so labels start at x = 210 - 160 = 50
		' and same-row inputs at x = 210; the wide combo boxes instead sit at x = 50 on the row
		' below their label.
		Dim lt2, lt3, lt4 As Short
		
		lt2 = 10
		lt3 = 210
		columnY = 60
		lt4 = 160
		
		Dim objChainNumberLabel As New LabelKC
		colControlsSprocket.Add(objChainNumberLabel)
		With objChainNumberLabel
			.Text = objOptions.Language.Chain_Number.ToString & ":"
			.PropertyName = "Chain_Number"
			' The +3 offset lowers the label text relative to the input on the same row.
			.Top = columnY + 3
			.Left = lt3 - lt4
		End With
		
		columnY += columnSpacingY
		Dim objChainNumberCombo As New ComboBoxKC
		colControlsSprocket.Add(objChainNumberCombo)
		With objChainNumberCombo
			.Left = lt3 - lt4
			.Top = columnY
			.Width = defaultWidth * 3
			.Height = defaultHeight
			
			
			.Items.Clear()
			' The items are the enum values themselves rather than strings, so the entries and
			' their order follow the declaration of Sprocket.ChainNumber.
			For Each ssd In System.Enum.GetValues(GetType(Sprocket.ChainNumber))
				.Items.Add(ssd)
			Next
			
			.Components.Add(objSprocket01)
			.PropertyName = "Chain_Number"
			.FontStyle = Drawing.FontStyle.Regular
		End With
		
		columnY += columnSpacingY
		
		columnY += 10
		Dim objSprocketNumberOfTeeth As New LabelKC
		colControlsSprocket.Add(objSprocketNumberOfTeeth)
		With objSprocketNumberOfTeeth
			.Text = objOptions.Language.Number_of_Teeth.ToString & ":"
			.PropertyName = "Number_of_Teeth"
			.Left = lt3 - lt4
			.Top = columnY + 3
		End With
		Dim objNumericSprocketNumberofTeeth As New NumericUpDownBoxKC
		colControlsSprocket.Add(objNumericSprocketNumberofTeeth)
		With objNumericSprocketNumberofTeeth
			.IsReadOnly = False
			.intValue = 20
			.Left = lt3
			.Top = columnY
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSprocket01)
			.PropertyName = "Number_of_Teeth"
		End With
		
		
		columnY += columnSpacingY
		
		columnY += 5
		Dim obSprocketUnitsLabel As New LabelKC
		colControlsSprocket.Add(obSprocketUnitsLabel)
		With obSprocketUnitsLabel
			.Text = objOptions.Language.Units.ToString & ":"
			.PropertyName = "Units"
			.Top = columnY + 3
			.Left = lt3 - lt4
		End With
		Dim obSprocketUnitsCombo As New ComboBoxKC
		colControlsSprocket.Add(obSprocketUnitsCombo)
		With obSprocketUnitsCombo
			.Left = lt3
			.Top = columnY
			.Width = defaultWidth
			.Height = defaultHeight
			.Items.Clear()
			For Each ssd In System.Enum.GetValues(GetType(ciUnits))
				.Items.Add(ssd)
			Next
			.Components.Add(objSprocket01)
			.PropertyName = "Units"
			.FontStyle = Drawing.FontStyle.Regular
		End With
		
		' Two spacings instead of one leave an empty row above each check box in this column.
		columnY += columnSpacingY
		
		columnY += columnSpacingY
		Dim objSprocketPointedTooth As New CheckBoxKC
		colControlsSprocket.Add(objSprocketPointedTooth)

		With objSprocketPointedTooth
			.Left = lt3 - lt4
			.Top = columnY
			' Unlike the labels, this caption is a fixed English string rather than text taken
			' from objOptions.Language.
			.Text = "Pointed Tooth"
			.Width = defaultWidth * 2
			.Height = 12
			.Components.Add(objSprocket01)
			.PropertyName = "Pointed_Tooth"
		End With
		
		columnY += columnSpacingY

		columnY += columnSpacingY
		' chkDoublePitchSingleDuty is a module-level instance, not a local, so the same object is
		' reconfigured and re-added on each call.
		colControlsSprocket.Add(chkDoublePitchSingleDuty)

		With chkDoublePitchSingleDuty
			.Left = lt3 - lt4
			.Top = columnY
			.Text = "Double Pitch Single Duty"
			.Width = defaultWidth * 2
			.Height = 12
			.Components.Add(objSprocket01)
			.PropertyName = "Double_Pitch_Single_Duty"
		End With
		
		columnY += columnSpacingY

        columnY += columnSpacingY
        Dim objSprocketCycloidTangential As New CheckBoxKC
        colControlsSprocket.Add(objSprocketCycloidTangential)

        With objSprocketCycloidTangential
            .Left = lt3 - lt4
            .Top = columnY
            .Text = objOptions.Language.Cycloidal_Tangential.ToString
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(objSprocket01)
            .PropertyName = "Cycloidal_Tangential"
        End With

        columnY += columnSpacingY

        columnY += columnSpacingY
		Dim objSprocketNumberofStrands As New LabelKC
		colControlsSprocket.Add(objSprocketNumberofStrands)
		With objSprocketNumberofStrands
			.Text = objOptions.Language.Number_of_Strands.ToString & ":"
			.PropertyName = "Number_of_Strands"
			.Left = lt3 - lt4
			.Top = columnY + 3
		End With
		
		Dim objNumericSprocketStrands As New NumericUpDownBoxKC
		colControlsSprocket.Add(objNumericSprocketStrands)
		With objNumericSprocketStrands
			.IsReadOnly = False
			.intValue = 20
			.Left = lt3
			.Top = columnY
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSprocket01)
			.PropertyName = "Number_of_Strands"
			.TabIndex = 3
		End With

        columnY += columnSpacingY
		
		columnY += columnSpacingY
		Dim obSprocketSeriesLabel As New LabelKC
		colControlsSprocket.Add(obSprocketSeriesLabel)
		With obSprocketSeriesLabel
			.Text = objOptions.Language.Chain_Series.ToString & ":"
			.PropertyName = "Chain_Series"
			.Top = columnY + 3
			.Left = lt3 - lt4
		End With
		columnY += columnSpacingY
		Dim obSprocketSeriesCombo As New ComboBoxKC
		colControlsSprocket.Add(obSprocketSeriesCombo)
		With obSprocketSeriesCombo
			.Left = lt3 - lt4
			.Top = columnY
			.Width = defaultWidth * 3
			.Height = defaultHeight
			.Items.Clear()
			For Each ssd In System.Enum.GetValues(GetType(Sprocket.Series))
				.Items.Add(ssd)
			Next
			.Components.Add(objSprocket01)
			.PropertyName = "Chain_Series"
			.FontStyle = Drawing.FontStyle.Regular
		End With
		
		columnY += columnSpacingY
		
		columnY += 10
		
		' The right column restarts at y = 80, with labels at 500 - 120 = 380 and boxes at 500,
		' and each row is spaced by columnSpacingY + 10.
		lt3 = 500
		columnY = 80
		lt4 = 120
		
		Dim objChainPitchLabel As New LabelKC
		colControlsSprocket.Add(objChainPitchLabel)
		With objChainPitchLabel
			.Text = objOptions.Language.Chain_Pitch.ToString & ":"
			.PropertyName = "Chain_Pitch"
			.Left = lt3 - lt4
			.Top = columnY + 3
		End With
		
		Dim objChainPitchText As New TextBoxKC
		colControlsSprocket.Add(objChainPitchText)
		With objChainPitchText
			' These boxes are read-only and start with empty text; nothing in this method fills
			' them.
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = lt3
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSprocket01)
			.PropertyName = "Chain_Pitch"
		End With
		
		columnY += columnSpacingY
		
		columnY += 10
		
		Dim objRollerDiameterLabel As New LabelKC
		colControlsSprocket.Add(objRollerDiameterLabel)
		With objRollerDiameterLabel
			.Text = objOptions.Language.Roller_Diameter.ToString & ":"
			.PropertyName = "Roller_Diameter"
			.Left = lt3 - lt4
			.Top = columnY + 3
		End With
		Dim objRollerDiameterText As New TextBoxKC
		colControlsSprocket.Add(objRollerDiameterText)
		With objRollerDiameterText
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = lt3
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSprocket01)
			.PropertyName = "Roller_Diameter"
			.TabIndex = 1
		End With
		
		columnY += columnSpacingY
		
		columnY += 10
		Dim objSprocketWidth As New LabelKC
		colControlsSprocket.Add(objSprocketWidth)
		With objSprocketWidth
			.Text = objOptions.Language.Sprocket_Width.ToString & ":"
			.PropertyName = "Sprocket_Width"
			.Left = lt3 - lt4
			.Top = columnY + 3
		End With
		Dim objSprocketWidthText As New TextBoxKC
		colControlsSprocket.Add(objSprocketWidthText)
		With objSprocketWidthText
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = lt3
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSprocket01)
			.PropertyName = "Sprocket_Width"
			.TabIndex = 1
		End With
		
		columnY += columnSpacingY
		
		columnY += 10
		
		Dim objSprocketChamferWidth As New LabelKC
		colControlsSprocket.Add(objSprocketChamferWidth)
		With objSprocketChamferWidth
			.Text = objOptions.Language.Chamfer_Width.ToString & ":"
			.PropertyName = "Chamfer_Width"
			.Left = lt3 - lt4
			.Top = columnY + 3
		End With
		Dim objSprocketChamferWidthText As New TextBoxKC
		colControlsSprocket.Add(objSprocketChamferWidthText)
		With objSprocketChamferWidthText
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = lt3
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSprocket01)
			' This box's PropertyName differs from its label's (Sprocket_Chamfer_Width versus
			' Chamfer_Width), as it also does for chamfer depth, pitch diameter and outside
			' diameter, so labels and boxes cannot be paired by PropertyName.
			.PropertyName = "Sprocket_Chamfer_Width"
			.TabIndex = 1
		End With
		
		columnY += columnSpacingY
		
		columnY += 10
		
		Dim objSprocketChamferDepth As New LabelKC
		colControlsSprocket.Add(objSprocketChamferDepth)
		With objSprocketChamferDepth
			.Text = objOptions.Language.Chamfer_Depth.ToString & ":"
			.PropertyName = "Chamfer_Depth"
			.Left = lt3 - lt4
			.Top = columnY + 3
		End With
		Dim objSprocketChamferDepthText As New TextBoxKC
		colControlsSprocket.Add(objSprocketChamferDepthText)
		With objSprocketChamferDepthText
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = lt3
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSprocket01)
			.PropertyName = "Sprocket_Chamfer_Depth"
			.TabIndex = 1
		End With
		
		columnY += columnSpacingY
		
		columnY += 10

        Dim objDiameterPitchLabel As New LabelKC
        colControlsSprocket.Add(objDiameterPitchLabel)
        With objDiameterPitchLabel
            .Text = objOptions.Language.Pitch_Diameter.ToString & ":"
            .PropertyName = "Pitch_Diameter"
            .Left = lt3 - lt4
            .Top = columnY + 3
        End With
        Dim objDiameterPitchText As New TextBoxKC
        colControlsSprocket.Add(objDiameterPitchText)
        With objDiameterPitchText
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = lt3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSprocket01)
            .PropertyName = "Diameter_Pitch"
            .TabIndex = 1
        End With

        columnY += columnSpacingY

        columnY += 10
		Dim objSprocketOutsideDiameter As New LabelKC
		colControlsSprocket.Add(objSprocketOutsideDiameter)
		With objSprocketOutsideDiameter
			.Text = objOptions.Language.Outside_Diameter.ToString & ":"
			.PropertyName = "Outside_Diameter"
			.Left = lt3 - lt4
			.Top = columnY + 3
		End With
		Dim objSprocketOutsideDiameterText As New TextBoxKC
		colControlsSprocket.Add(objSprocketOutsideDiameterText)
		With objSprocketOutsideDiameterText
			.IsReadOnly = True
			.Text = ""
			.Top = columnY
			.Left = lt3
			.Width = defaultWidth
			.Height = defaultHeight
			.Components.Add(objSprocket01)
			.PropertyName = "Sprocket_Outside_Diameter"
			.TabIndex = 1
		End With
		
		columnY += columnSpacingY
		
		columnY += 10

        ' The side buttons are 14 wide and 70 tall, sit 18 pixels left of Form1's right edge and
        ' use vertical text. lt7 stacks them, so CAD spans y = 24 to 94 and Hub starts at 94.
        Dim lt1 As Short = 18
        Dim lt5 As Short = 70
        Dim lt6 As Short = 14
        Dim lt7 As Short = 24

        colControlsSprocket.Add(btnCADsprocket)
        With btnCADsprocket
            .Left = Form1.Width - lt1
            .Top = lt7
            .Width = lt6
            .Height = lt5
            .Text = "CAD"
            .Components.Add(objFormControls)
            ' mySprocketsTabCAD in CreateControlsSprocketsCAD uses the same UniqueName
            ' "SprocketCAD".
            .UniqueName = "SprocketCAD"
            .FontStyle = Drawing.FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = Drawing.StringFormatFlags.DirectionVertical
        End With
        lt7 += lt5
        colControlsSprocket.Add(btnHubSprocket)
        With btnHubSprocket
            .Left = Form1.Width - lt1
            .Top = lt7
            .Width = lt6
            .Height = lt5
            .Text = "Hub"
            .Components.Add(objFormControls)
            .UniqueName = "SprocketHub"
            .FontStyle = Drawing.FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = Drawing.StringFormatFlags.DirectionVertical
        End With
        lt7 += lt5

    End Sub

	''' <summary>
	''' Fills colSprocketExpAnnotate with the shared tab strip, a property grid on the left and four
	''' two-line buttons stacked in the space between the grid and intFormWidthStandard(2).
	''' </summary>
	Public Sub CreateControlsSprocketsAnnotate()
		colSprocketExpAnnotate.Clear()
		' This is the same mySprocketsTabCAD instance that CreateControlsSprocketsCAD configures
		' and adds to colSprocketExpCAD.
		colSprocketExpAnnotate.Add(mySprocketsTabCAD)
		Dim objPropertyGrid As New PropertyGridKC
		colSprocketExpAnnotate.Add(objPropertyGrid)

		With objPropertyGrid
			.Left = intFormWidthStandard(1)
			.Width = 225
			.Top = 50
			' The grid's bottom edge stays at y = 490, so its height works out to 500 - 50 - 10 =
			' 440.
			.Height = 500 - .Top - 10
		End With

        Dim columnX As Short = intFormWidthStandard(1)
		

		' The first button sits four spacings below y = 90, and each later button is placed three
		' spacings below the one before.
		columnY = 90
		
		columnY += columnSpacingY
		columnY += columnSpacingY
		columnY += columnSpacingY
		columnY += columnSpacingY
		
		' The buttons are placed 65 pixels left of the midpoint between the grid's right edge and
		' intFormWidthStandard(2). For example, with intFormWidthStandard(1) = 300 and (2) = 800,
		' the grid ends at 525. The midpoint is 662.5, which the Short assignment rounds to the
		' even value 662. The result is 597, so the 90-wide buttons span 597 to 687.
		columnX = intFormWidthStandard(1) + objPropertyGrid.Width
        columnX = (columnX + intFormWidthStandard(2)) / 2
        columnX -= 35 + 30
        
        ' ButtonTxtKC shows Text1 and Text2 as two caption lines; PropertyName and UniqueName
        ' carry the same identifier on each of these buttons.
        Dim btnCADLoadDefaultAnnotate As New ButtonTxtKC
		colSprocketExpAnnotate.Add(btnCADLoadDefaultAnnotate)
		With btnCADLoadDefaultAnnotate
			.Text1 = "Load Default"
			.Text2 = "Annotation"
			.Width = 90
			.Height = 36
			.Components.Add(objFormControls)
			.PropertyName = "btnSprocketLoadDefaultAnno"
			.UniqueName = "btnSprocketLoadDefaultAnno"
			.Left = columnX
			.Top = columnY
		End With
		
		columnY += columnSpacingY
		columnY += columnSpacingY
		columnY += columnSpacingY
		
		Dim btnCADSaveAsDefaultAnnotate As New ButtonTxtKC
		colSprocketExpAnnotate.Add(btnCADSaveAsDefaultAnnotate)
		With btnCADSaveAsDefaultAnnotate
			.Text1 = "Save as"
			.Text2 = "Default"
			.Width = 90
			.Height = 36
			.Components.Add(objFormControls)
			.PropertyName = "btnSprocketSaveasDefault"
			.UniqueName = "btnSprocketSaveasDefault"
			.Left = columnX
			.Top = columnY
		End With
		
		columnY += columnSpacingY
		columnY += columnSpacingY
		columnY += columnSpacingY
		
		Dim btnCADAnnotationTable As New ButtonTxtKC
		colSprocketExpAnnotate.Add(btnCADAnnotationTable)
		With btnCADAnnotationTable
			.Text1 = "Insert as"
			.Text2 = "Table"
			.Width = 90
			.Height = 36
			.Components.Add(objFormControls)
			.PropertyName = "btnSprocketInsertasTable"
			.UniqueName = "btnSprocketInsertasTable"
			.Left = columnX
			.Top = columnY
		End With
		
		columnY += columnSpacingY
		columnY += columnSpacingY
		columnY += columnSpacingY
		
		Dim btnCADAnnotationText As New ButtonTxtKC
		colSprocketExpAnnotate.Add(btnCADAnnotationText)
		With btnCADAnnotationText
			.Text1 = "Insert as"
			.Text2 = "Text"
			.Width = 90
			.Height = 36
			.Components.Add(objFormControls)
			.PropertyName = "btnSprocketInsertasText"
			.UniqueName = "btnSprocketInsertasText"
			.Left = columnX
			.Top = columnY
		End With
		
	End Sub
	
	''' <summary>
	''' Fills colSprocketExpCAD with the Create/Annotate tab strip and a single column of CAD
	''' options at intFormWidthStandard(1): the tooth-pattern and create-in-CAD combos, a
	''' sketch-constraint check box, the create button, a DXF button and a basic-DXF check box.
	''' </summary>
	Public Sub CreateControlsSprocketsCAD()
		colSprocketExpCAD.Clear()
		colSprocketExpCAD.Add(mySprocketsTabCAD)
		Dim columnX As Short
		
		With mySprocketsTabCAD
            ' The tabs are cleared first so that repeated calls do not append further Create and
            ' Annotate tabs to the shared strip.
            .colTabs.Clear()
            .colTabs.Add(New TabKC With {.Name = objOptions.Language.Create, .PropertyName = "Create"})
            .colTabs.Add(New TabKC With {.Name = objOptions.Language.Annotate, .PropertyName = "Annotate"})
            .UniqueName = "SprocketCAD"
			.Top = 26
			.Height = 20
			.Left = intFormWidthStandard(1)
			' The strip runs from intFormWidthStandard(1) to 10 pixels short of
			' intFormWidthStandard(2).
			.Width = intFormWidthStandard(2) - intFormWidthStandard(1) - 10
			.TextCentered = True
		End With
		
		columnX = intFormWidthStandard(1)

		
		columnY = 90
		
		Dim objToothPatternText As New LabelKC
		colSprocketExpCAD.Add(objToothPatternText)
		With objToothPatternText
			.Text = objOptions.Language.Tooth_Pattern_in_CAD.ToString & ":"
			.PropertyName = "Tooth_Pattern_in_CAD"
			.Top = columnY
			.Left = columnX 
		End With
		
		columnY += columnSpacingY
		
		Dim objToothPatternCombo As New ComboBoxKC
		colSprocketExpCAD.Add(objToothPatternCombo)
		With objToothPatternCombo
			.Left = columnX 
			.Top = columnY
			' A width of 2.2 × defaultWidth is the column width shared by both combos, and the
			' buttons below are centred on it.
			.Width = defaultWidth * 2.2
			.Height = defaultHeight
			.Items.Clear()
			For Each ssd In System.Enum.GetValues(GetType(Sprocket.TeethToPattern))
				.Items.Add(ssd)
			Next
			.Components.Add(objSprocket01)
			.PropertyName = "Teeth_To_Pattern"
		End With
		
		columnY += columnSpacingY * 2
		
		Dim objToothCreateInCADText As New LabelKC
		colSprocketExpCAD.Add(objToothCreateInCADText)
		With objToothCreateInCADText
			.Text = objOptions.Language.Create_in_CAD.ToString & ":"
			.PropertyName = "Create_in_CAD"
			.Top = columnY
			.Left = columnX
		End With
		
		columnY += columnSpacingY
		
		colSprocketExpCAD.Add(cboSprocketCreate)
		With cboSprocketCreate
			.Left = columnX
			.Top = columnY
			.Width = defaultWidth * 2.2
			.Height = defaultHeight
			.Items.Clear()
			For Each ssd In System.Enum.GetValues(GetType(SprocketCreateInCAD))
				.Items.Add(ssd)
			Next
            ' This preselects the second SprocketCreateInCAD value; Items(1) throws if that enum
            ' has fewer than two members.
            .Text = .Items(1).ToString
			' Unlike the other fields in this column, this combo registers objFormControls rather
			' than objSprocket01.
			.Components.Add(objFormControls)
			.PropertyName = "SprocketCreateInCAD"
		End With
		
		columnY += columnSpacingY
		
		columnY += 35
		
		colSprocketExpCAD.Add(chkSprocketConstrainSketch)
		With chkSprocketConstrainSketch
			.IsPROFeature = True
			.Left = columnX + 0
			.Top = columnY
			.Text = "Constrain Tooth Cut Sketch"
            .MouseOverText = "Constrain Tooth Cut Sketch"
			.Width = defaultWidth * 2
			.Height = 12
			.Components.Add(objSprocket01)
			.PropertyName = "chkSprocketConstrainSketch"
			.VisibleEnabledOnExpandedOnly = True
			' The sketch-constraint option starts checked each time the controls are built.
			.Checked = True
		End With
		
		columnY += 50
		
		colSprocketExpCAD.Add(btnSprocketCreateInCAD)
		With btnSprocketCreateInCAD
			.Image = Form1.ImageListSW.Images(0)
			.ImageDisabled = Form1.ImageListSW.Images(1)
			.Top = columnY
			.Width = 111
			.Height = 32
			' This centres the button under the 2.2 × defaultWidth column. For example, if
			' defaultWidth were 60, the column would be 132 wide and the offset (132 - 111) / 2 =
			' 10.5 pixels from columnX.
			.Left = columnX + (defaultWidth * 2.2 - .Width) / 2
			.FontStyle = Drawing.FontStyle.Regular
			.UniqueName = "btnSprocketCreateInCAD"
            .MouseOverText = "Create In SOLIDWORKS"
		End With
		
		columnY += columnSpacingY
		
		columnY += 90
		
		colSprocketExpCAD.Add(btnSprocketCreateDXF)
		With btnSprocketCreateDXF
			.IsPROFeature = True
			' Index 7 of ImageList1 is used for both the enabled and the disabled image, so this
			' button looks the same in either state.
			.Image = Form1.ImageList1.Images(7)
			.ImageDisabled = Form1.ImageList1.Images(7)
			.Top = columnY
			.Width = 37
			.Height = 27
			.Left = columnX + (defaultWidth * 2.2 - .Width) / 2
			.FontStyle = Drawing.FontStyle.Regular
			' The UniqueName and hover text repeat those of the constrain-sketch check box above
			' rather than naming this button.
			.UniqueName = "chkSprocketConstrainSketch"
            .MouseOverText = "Constrain Sketch"
		End With
		
		columnY += 35
		colSprocketExpCAD.Add(chkSprocketCreateDXFSimple)
		With chkSprocketCreateDXFSimple
			.IsPROFeature = True
			.Left = columnX + 0
			.Top = columnY
			.Text = "Basic DXF (For Autodesk products)"
            .MouseOverText = "Creates a Single tooth."
			.Width = defaultWidth * 2
			.Height = 12
            ' This check box registers objOptions instead of objSprocket01, so its BasicDXF
            ' property is tied to the options object; the PropertyName assignment is repeated with
            ' the same value.
            .Components.Add(objOptions)
            .PropertyName = "BasicDXF"
            .PropertyName = "BasicDXF"
            .VisibleEnabledOnExpandedOnly = True
        End With
		
	End Sub
	
End Module
