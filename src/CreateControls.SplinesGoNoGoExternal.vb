' Builds the controls for the external-spline go/no-go gage tab and adds each one to
' colSplinesExpGoNoGoEXT in creation order, starting with the tab itself. Rows are laid out
' top-down by advancing the module-level columnY by columnSpacingY, plus small offsets, after each
' row. Left positions all derive from intHCenter and defaultWidth. The read-only result boxes and
' the gage combo box are paired with objSplineEXT through Components and a PropertyName, while the
' two CAD check boxes are paired with objOptions. The routine finishes by positioning the shared
' create button below the last row.
Partial Module CreateControls

#Region "External and Internal Splines"
    Public Sub CreateControlsSplinesExpGoNoGoEXT()

        ' Add the tab
        colSplinesExpGoNoGoEXT.Add(mySplineTabCAD)

        Dim intHCenter As Short
        Dim intHCenter2 As Short

        ' Horizontal anchor for every control on the tab. For example, if intFormWidthSplineCAD(1)
        ' is 400, intHCenter is 475. intHCenter2 starts equal, so the value column can be shifted
        ' separately from the label column.
        intHCenter = intFormWidthSplineCAD(1) + 75
        intHCenter2 = intHCenter
        ' columnY is not declared here, so it is reset to 70 on entry and any value left from
        ' building another tab has no effect.
        columnY = 70

        Dim lblANSISplinesOnly As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblANSISplinesOnly)
        With lblANSISplinesOnly
            .Text = "For ANSI Splines Only"
            .PropertyName = "lblANSISplinesOnly"
            ' Heading labels start one defaultWidth right of the anchor, the same x as the
            ' EXTERNAL heading below.
            .Left = intHCenter + defaultWidth
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        columnY = columnY + columnSpacingY

        Dim lblANSIB922M As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblANSIB922M)
        With lblANSIB922M
            .Text = "Standard: ANSI B92.2M-1980 (R1989)"
            .PropertyName = "lblANSIB922M"
            .Left = intHCenter + defaultWidth
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        columnY = columnY + columnSpacingY

        ' The second increment in a row leaves an empty row between the standard line and the
        ' EXTERNAL heading.
        columnY = columnY + columnSpacingY
        Dim lblGoNoGoEXT As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblGoNoGoEXT)
        With lblGoNoGoEXT
            .Text = objOptions.Language.EXTERNAL.ToString
            .PropertyName = "EXTERNAL"
            .FontSize = 14
            .Left = intHCenter2 + defaultWidth
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' Gages
        columnY = columnY + columnSpacingY
        Dim lblGagesEXT As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblGagesEXT)
        With lblGagesEXT
            .Text = objOptions.Language.Type_of_Gage.ToString & ":"
            .PropertyName = "Type_of_Gage"
            .Top = columnY
            ' Row labels sit left of the anchor and value boxes sit right of it. With intHCenter
            ' 475 and defaultWidth 100, the label is at 365 and the value box at 525.
            .Left = intHCenter - defaultWidth - 10
        End With

        ' cboGagesEXT is an existing instance, not created here. Clearing Items first keeps a
        ' repeated call from listing the gage types twice.
        colSplinesExpGoNoGoEXT.Add(cboGagesEXT)
        With cboGagesEXT
            .Left = intHCenter2 + defaultWidth * 0.5
            .Top = columnY
            .Width = (defaultWidth * 2) + 50
            .Height = defaultHeight
            .Items.Clear()
            Dim ix As Short = 0
            ' Every value of SplineExternal.CADCreatingGoNoGo is added in the order GetValues
            ' returns them. ix is incremented before the test, so the test is true for each value.
            For Each gageEXT In [Enum].GetValues(GetType(SplineExternal.CADCreatingGoNoGo))
                ix += 1
                If ix > 0 Then
                    .Items.Add(gageEXT)
                End If
            Next
            ' Pairs the combo box with objSplineEXT under the name Spline_Gages_EXT, the same
            ' pattern the result boxes below use.
            .Components.Add(objSplineEXT)
            .PropertyName = "Spline_Gages_EXT"
            .FontStyle = Drawing.FontStyle.Regular
        End With

        columnY = columnY + columnSpacingY

        ' Major_Diameter
        columnY = columnY + 5
        Dim lblMajorDiameterEXT As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblMajorDiameterEXT)
        With lblMajorDiameterEXT
            .Text = objOptions.Language.Major_Diameter.ToString & ":"
            .PropertyName = "Major_Diameter"
            ' Labels sit 3 below columnY so their text lines up with the text box that starts at
            ' columnY on the same row.
            .Top = columnY + 3
            .Left = intHCenter - defaultWidth - 10
        End With

        Dim tbxGageMajorDiameterEXT As New TextBoxKC
        colSplinesExpGoNoGoEXT.Add(tbxGageMajorDiameterEXT)
        With tbxGageMajorDiameterEXT
            ' Result boxes start empty and read-only. Their contents come through the objSplineEXT
            ' pairing, not from typing on this tab.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intHCenter2 + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Gage_Major_Diameter"
        End With

        Dim lblGageMajorDiameterMinEXT As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblGageMajorDiameterMinEXT)
        With lblGageMajorDiameterMinEXT
            .Text = "Min"
            .PropertyName = "Min"
            .Top = columnY + 3
            ' The "Min" caption sits at 1.6 × defaultWidth right of the anchor, just past the
            ' major diameter box. The CAD check boxes use the same x.
            .Left = intHCenter + (1.6 * defaultWidth)
        End With

        ' Minor_Diameter
        columnY = columnY + columnSpacingY
        columnY = columnY + 5
        Dim lblMinorDiameterEXT As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblMinorDiameterEXT)
        With lblMinorDiameterEXT
            .Text = objOptions.Language.Minor_Diameter.ToString & ":"
            .PropertyName = "Minor_Diameter"
            .Top = columnY + 3
            .Left = intHCenter - defaultWidth - 10
        End With

        Dim tbxGageMinorDiameterEXT As New TextBoxKC
        colSplinesExpGoNoGoEXT.Add(tbxGageMinorDiameterEXT)
        With tbxGageMinorDiameterEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intHCenter2 + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Gage_Minor_Diameter"
        End With

        ' Despite its variable name, this box is paired with Gage_Minor_Diameter_Tolerance and
        ' shares the minor diameter row.
        Dim tbxGageMajorDiameterToleranceEXT As New TextBoxKC
        colSplinesExpGoNoGoEXT.Add(tbxGageMajorDiameterToleranceEXT)
        With tbxGageMajorDiameterToleranceEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            ' Tolerance column starts at intHCenter + defaultWidth + 50, which is 625 with the
            ' example numbers. Its 1.5 × defaultWidth width makes it wider than the value boxes.
            .Left = intHCenter + defaultWidth + 50
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Gage_Minor_Diameter_Tolerance"
        End With

        ' Gage_Space_Width
        columnY = columnY + columnSpacingY
        columnY = columnY + 5
        Dim lblGageSpaceWidthEXT As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblGageSpaceWidthEXT)
        With lblGageSpaceWidthEXT
            .Text = objOptions.Language.Gage_Space_Width.ToString & ":"
            .PropertyName = "Gage_Space_Width"
            .Top = columnY + 3
            .Left = intHCenter - defaultWidth - 10
        End With

        Dim tbxSpaceWidthEXT As New TextBoxKC
        colSplinesExpGoNoGoEXT.Add(tbxSpaceWidthEXT)
        With tbxSpaceWidthEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intHCenter2 + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Gage_Space_Width"
        End With

        Dim tbxSpaceWidthToleranceEXT As New TextBoxKC
        colSplinesExpGoNoGoEXT.Add(tbxSpaceWidthToleranceEXT)
        With tbxSpaceWidthToleranceEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intHCenter + defaultWidth + 50
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Gage_Space_Width_Tolerance"
        End With

        ' Pin_Diameter
        columnY = columnY + columnSpacingY
        columnY = columnY + 5
        Dim lblPinDiameterEXT As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblPinDiameterEXT)
        With lblPinDiameterEXT
            .Text = objOptions.Language.Pin_Diameter.ToString & ":"
            .PropertyName = "Pin_Diameter"
            .Top = columnY + 3
            .Left = intHCenter - defaultWidth - 10
        End With

        Dim tbxPinDiameterEXT As New TextBoxKC
        colSplinesExpGoNoGoEXT.Add(tbxPinDiameterEXT)
        With tbxPinDiameterEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intHCenter2 + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Pin_Diameter_GoNoGo"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5
        Dim lblMeasurementBetweenPinsEXT As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblMeasurementBetweenPinsEXT)
        With lblMeasurementBetweenPinsEXT
            ' The caption reads "Between Pins", while the box on this row is paired with
            ' Measurement_Over_Pins_NotGo_Sector_Plug.
            .Text = "Between Pins"
            .PropertyName = "Measurement_Between_Pins"
            .Top = columnY + 3
            .Left = intHCenter - defaultWidth - 10
        End With

        Dim tbxMeasurementBetweenPinsEXT As New TextBoxKC
        colSplinesExpGoNoGoEXT.Add(tbxMeasurementBetweenPinsEXT)
        With tbxMeasurementBetweenPinsEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intHCenter2 + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Measurement_Over_Pins_NotGo_Sector_Plug"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5
        ' The Minimum and Maximum captions get no PropertyName. They sit 10 right of the other
        ' labels, which indents them under the pin rows.
        Dim lblGageMeasurementOverPinsMinEXT As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblGageMeasurementOverPinsMinEXT)
        With lblGageMeasurementOverPinsMinEXT
            .Text = "Minimum"
            .Top = columnY + 3
            .Left = intHCenter - defaultWidth
        End With

        Dim tbxGageMeasurementOverPinsMinEXT As New TextBoxKC
        colSplinesExpGoNoGoEXT.Add(tbxGageMeasurementOverPinsMinEXT)
        With tbxGageMeasurementOverPinsMinEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intHCenter2 + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Measurement_Over_Pins_Gage_Ring_Min"
        End With

        ' Each CAD check box is paired with objOptions under chkEXTmin or chkEXTmax rather than
        ' with objSplineEXT, so its state is kept with the options. Both start checked.
        Dim chkExtMinimum As New CheckBoxKC
        colSplinesExpGoNoGoEXT.Add(chkExtMinimum)
        With chkExtMinimum
            ' Marked as a PRO feature and shown or enabled only in the expanded view, per the two
            ' flags set here.
            .IsPROFeature = True
            .Left = intHCenter + (defaultWidth * 1.6)
            .Top = columnY
            .Text = "CAD"
            .MouseOverText = "Use this to create the CAD Model."
            .Checked = True
            .Width = defaultWidth * 2
            ' A fixed height of 12 is shorter than defaultHeight, keeping the check box within the
            ' row beside the text box.
            .Height = 12
            .Components.Add(objOptions)
            .PropertyName = "chkEXTmin"
            .VisibleEnabledOnExpandedOnly = True
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5
        Dim lblGageMeasurementOverPinsMaxEXT As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblGageMeasurementOverPinsMaxEXT)
        With lblGageMeasurementOverPinsMaxEXT
            .Text = "Maximum"
            .Top = columnY + 3
            .Left = intHCenter - defaultWidth
        End With

        Dim tbxGageMeasurementOverPinsMaxEXT As New TextBoxKC
        colSplinesExpGoNoGoEXT.Add(tbxGageMeasurementOverPinsMaxEXT)
        With tbxGageMeasurementOverPinsMaxEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intHCenter2 + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Measurement_Over_Pins_Gage_Ring_Max"
        End With

        ' Same setup as the minimum check box, on the maximum row.
        Dim chkExtMaximum As New CheckBoxKC
        colSplinesExpGoNoGoEXT.Add(chkExtMaximum)
        With chkExtMaximum
            .IsPROFeature = True
            .Left = intHCenter + (defaultWidth * 1.6)
            .Top = columnY
            .Text = "CAD"
            .MouseOverText = "Use this to create the CAD Model."
            .Checked = True
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(objOptions)
            .PropertyName = "chkEXTmax"
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' Teeth count in sector
        columnY = columnY + columnSpacingY
        columnY = columnY + 5
        Dim lblGageNumberOfTeethExt As New LabelKC
        colSplinesExpGoNoGoEXT.Add(lblGageNumberOfTeethExt)
        With lblGageNumberOfTeethExt
            .Text = "Teeth in Sector"
            .PropertyName = "Number_of_teeth_in_Sector"
            .Top = columnY + 3
            .Left = intHCenter - defaultWidth - 10
        End With

        ' The teeth count is shown read-only like the other results and paired with
        ' intNumberOfTeethGoNoGoSector.
        Dim tbxGageNumberOfTeethExt As New TextBoxKC
        colSplinesExpGoNoGoEXT.Add(tbxGageNumberOfTeethExt)
        With tbxGageNumberOfTeethExt
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intHCenter2 + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "intNumberOfTeethGoNoGoSector"
        End With


        ' Create GoNoGo CAD button
        columnY = columnY + (columnSpacingY * 1)
        ' A 50-unit gap on top of the normal spacing separates the button from the last result
        ' row.
        columnY = columnY + 50

        ' btnSplineCreateGoNotGoEXT is an existing instance, so its size and position are
        ' reassigned each time this routine runs.
        colSplinesExpGoNoGoEXT.Add(btnSplineCreateGoNotGoEXT)
        With btnSplineCreateGoNotGoEXT
            ' Image 0 of Form1.ImageListSW is the enabled picture and image 1 is the disabled one.
            .Image = Form1.ImageListSW.Images(0)
            .ImageDisabled = Form1.ImageListSW.Images(1)
            .Top = columnY
            .Width = 111
            .Height = 32
            ' Centres the button within a span of 2.2 × defaultWidth that starts at the anchor. It
            ' reads .Width, so Width must be set before this line. With defaultWidth 100, (220 −
            ' 111) / 2 = 54.5 right of intHCenter.
            .Left = intHCenter + (((defaultWidth * 2.2) - .Width) / 2)
            .FontStyle = System.Drawing.FontStyle.Regular
            ' The button is identified by UniqueName rather than by a PropertyName pairing with a
            ' data object.
            .UniqueName = "btnSplineCreateGoNotGoEXT"
            .MouseOverText = "Create in SOLIDWORKS"
        End With


    End Sub


#End Region


End Module
