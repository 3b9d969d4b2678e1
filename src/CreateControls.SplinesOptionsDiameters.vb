' Builds the controls for three spline panels: the options page, the diameter table and the tooth
' tip radius page. Each method creates or reuses controls, places them, and adds them to its own
' collection: colSplinesExpOptions, colSplinesExpDiameters or colSplinesExpToothTipRadius. Each
' control gets a source object through Components.Add (objOptions, objFormControls, objSplineINT
' or objSplineEXT) and a PropertyName naming the member it stands for. All three methods share the
' module-level columnY as a running vertical cursor. Each method resets columnY before its first
' row, so they can run in any order. Each step down adds columnSpacingY, columnSpacingLabel or a
' fixed pixel amount.
Partial Module CreateControls
    ''' <summary>
    ''' Lays out a single column on the options page. The order is a checkbox, the pins checkbox,
    ''' then an external and an internal section. Each section has a heading and three
    ''' label-and-dropdown pairs, filled from the Options enums. Each dropdown is three default
    ''' widths wide.
    ''' </summary>
    Public Sub CreateControlsSplinesExpOptions()
        Dim columnSpacingX As Short = 170
        ' The column's left edge is columnNum - columnSpacingX, which works out to
        ' intFormWidthSplineOptions(1) + 20. For example, if intFormWidthSplineOptions(1) is 400,
        ' then columnNum is 590 and every control in this method starts at Left 420.
        Dim columnNum As Short = intFormWidthSplineOptions(1) + columnSpacingX + 20
        ' Resets the shared cursor to 60 and moves down one row, so the first checkbox sits at 60
        ' + columnSpacingY.
        columnY = 60
        columnY += columnSpacingY
        ' A new local control each call; it can only be reached afterwards through
        ' colSplinesExpOptions.
        Dim chkAllowUserInputTeethMOW As New CheckBoxKC
        colSplinesExpOptions.Add(chkAllowUserInputTeethMOW)
        With chkAllowUserInputTeethMOW
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Text = "Allow user input for teeth MOW"
            .Width = defaultWidth * 2
            .Height = 12
            ' Paired with objOptions under the name AllowUserInputTeethMOW.
            .Components.Add(objOptions)
            .PropertyName = "AllowUserInputTeethMOW"
        End With
        ' The gap here is one and a half rows, wider than the step between ordinary rows.
        columnY += columnSpacingY * 1.5
        ' Unlike the first checkbox, this one is a module-level control that is configured here
        ' rather than created.
        colSplinesExpOptions.Add(chkShowOverUnderPinsSplines)
        With chkShowOverUnderPinsSplines
            .IsPROFeature = True
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Text = objOptions.Language.Show_Over_Under_Pins.ToString
            .PropertyName = "Show_Over_Under_Pins_Splines"
            .Width = defaultWidth * 2
            .Height = 12
            ' This checkbox is paired with objFormControls instead of objOptions, unlike the other
            ' option controls in this method.
            .Components.Add(objFormControls)
            .VisibleEnabledOnExpandedOnly = True
        End With
        ' A two-row gap separates the checkboxes from the external settings heading.
        columnY += columnSpacingY * 2
        Dim lblExternalSplineSettings As New LabelKC
        colSplinesExpOptions.Add(lblExternalSplineSettings)
        With lblExternalSplineSettings
            .Text = objOptions.Language.External_Spline_Settings.ToString
            .PropertyName = "External_Spline_Settings"
            ' The headings are offset by 1.5 default widths. That is half the width of the
            ' three-default-width dropdowns below, so the heading's anchor lines up with the
            ' dropdowns' midpoint.
            .Left = columnNum - columnSpacingX + (defaultWidth * 1.5)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
            .FontSize = 14
        End With
        columnY += columnSpacingY
        Dim lblToothThicknessEXT As New LabelKC
        colSplinesExpOptions.Add(lblToothThicknessEXT)
        With lblToothThicknessEXT
            .Text = objOptions.Language.Tooth_Thickness.ToString & ":"
            .PropertyName = "Tooth_Thickness"
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
        End With
        ' columnSpacingLabel is the smaller step between a caption label and the input beneath it;
        ' columnSpacingY separates one label/input pair from the next.
        columnY += columnSpacingLabel
        colSplinesExpOptions.Add(cboSplineToothThickness)
        With cboSplineToothThickness
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            ' Clearing first means the list ends up holding exactly the enum values, even if this
            ' module-level dropdown was already filled by an earlier call.
            .Items.Clear()
            ' The enum values themselves are added, not strings. The selected item is therefore an
            ' Options.MMCext value, listed in the order [Enum].GetValues returns.
            For Each Item In [Enum].GetValues(GetType(Options.MMCext))
                .Items.Add(Item)
            Next
            .Components.Add(objOptions)
            .PropertyName = "Component_Creation_External_Tooth_Thickness"
            .FontStyle = FontStyle.Regular
            .FontSize = 10
        End With
        ' One row plus 5 extra pixels separates each dropdown from the next caption; the same
        ' pattern repeats for every pair below.
        columnY += columnSpacingY
        columnY += 5
        Dim lblMajorDiameterEXT As New LabelKC
        colSplinesExpOptions.Add(lblMajorDiameterEXT)
        With lblMajorDiameterEXT
            .Text = objOptions.Language.Major_Diameter.ToString & ":"
            .PropertyName = "Major_Diameter"
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
        End With
        columnY += columnSpacingLabel
        ' The same Options.MMCmajorDia enum fills both this external dropdown and the internal one
        ' further down. The two are told apart only by the property names ending in _Ext and _Int.
        colSplinesExpOptions.Add(cboMajorDiameterEXT)
        With cboMajorDiameterEXT
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            For Each Item In [Enum].GetValues(GetType(Options.MMCmajorDia))
                .Items.Add(Item)
            Next
            .Components.Add(objOptions)
            .PropertyName = "Component_Creation_Major_Diameter_Ext"
            .FontStyle = FontStyle.Regular
            .FontSize = 10
        End With
        columnY += columnSpacingY
        columnY += 5
        Dim lblMinorDiameterEXT As New LabelKC
        colSplinesExpOptions.Add(lblMinorDiameterEXT)
        With lblMinorDiameterEXT
            .Text = objOptions.Language.Minor_Diameter.ToString & ":"
            .PropertyName = "Minor_Diameter"
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
        End With
        columnY += columnSpacingLabel
        colSplinesExpOptions.Add(cboMinorDiameterEXT)
        With cboMinorDiameterEXT
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            For Each Item In [Enum].GetValues(GetType(Options.MMCminorDia))
                .Items.Add(Item)
            Next
            .Components.Add(objOptions)
            .PropertyName = "Component_Creation_Minor_Diameter_Ext"
            .FontStyle = FontStyle.Regular
            .FontSize = 10
        End With
        ' Two full rows are added here, leaving a larger gap before the internal section than
        ' between its pairs.
        columnY += columnSpacingY
        columnY += columnSpacingY ' extra spacing
        Dim lblInternalSplineSettings As New LabelKC
        colSplinesExpOptions.Add(lblInternalSplineSettings)
        With lblInternalSplineSettings
            ' Same centring offset as the external heading.
            .Text = objOptions.Language.Internal_Spline_Settings.ToString & ":"
            .PropertyName = "Internal_Spline_Settings"
            .Left = columnNum - columnSpacingX + (defaultWidth * 1.5)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
            .FontSize = 14
        End With
        columnY += columnSpacingY
        Dim lblSpaceWidthINT As New LabelKC
        colSplinesExpOptions.Add(lblSpaceWidthINT)
        With lblSpaceWidthINT
            .Text = objOptions.Language.Space_Width.ToString & ":"
            .PropertyName = "Space_Width"
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
        End With
        columnY += columnSpacingLabel
        ' This control is filled with Options.MMCint values through Items, the same way as the
        ' dropdowns around it.
        colSplinesExpOptions.Add(txtSplineSpaceWidth)
        With txtSplineSpaceWidth
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            For Each Item In [Enum].GetValues(GetType(Options.MMCint))
                .Items.Add(Item)
            Next
            .Components.Add(objOptions)
            .PropertyName = "Component_Creation_Internal_Space_Width"
            .FontStyle = FontStyle.Regular
            .FontSize = 10
        End With
        columnY += columnSpacingY
        columnY += 5
        Dim lblMajorDiameterINT As New LabelKC
        colSplinesExpOptions.Add(lblMajorDiameterINT)
        With lblMajorDiameterINT
            .Text = objOptions.Language.Major_Diameter.ToString & ":"
            ' This label shares its PropertyName with the external Major_Diameter label, because
            ' both show the same caption text.
            .PropertyName = "Major_Diameter"
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
        End With
        columnY += columnSpacingLabel
        colSplinesExpOptions.Add(cboMajorDiameterINT)
        With cboMajorDiameterINT
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            For Each Item In [Enum].GetValues(GetType(Options.MMCmajorDia))
                .Items.Add(Item)
            Next
            .Components.Add(objOptions)
            .PropertyName = "Component_Creation_Major_Diameter_Int"
            .FontStyle = FontStyle.Regular
            .FontSize = 10
        End With
        columnY += columnSpacingY
        columnY += 5
        Dim lblMinorDiameterINT As New LabelKC
        colSplinesExpOptions.Add(lblMinorDiameterINT)
        With lblMinorDiameterINT
            .Text = objOptions.Language.Minor_Diameter.ToString & ":"
            .PropertyName = "Minor_Diameter"
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
        End With
        columnY += columnSpacingLabel
        colSplinesExpOptions.Add(cboMinorDiameterINT)
        With cboMinorDiameterINT
            .Left = columnNum - columnSpacingX
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            For Each Item In [Enum].GetValues(GetType(Options.MMCminorDia))
                .Items.Add(Item)
            Next
            .Components.Add(objOptions)
            .PropertyName = "Component_Creation_Minor_Diameter_Int"
            .FontStyle = FontStyle.Regular
            .FontSize = 10
        End With
        ' columnY is left two rows below the last dropdown. Nothing else in this method reads it
        ' afterwards.
        columnY += columnSpacingY
        columnY += columnSpacingY ' extra spacing
    End Sub
    ''' <summary>
    ''' Builds a two-column table of read-only diameter fields. The internal values are in the left
    ''' column, paired with objSplineINT, and the external values are in the right column, paired
    ''' with objSplineEXT. A row label sits at the far left of each row.
    ''' </summary>
    Public Sub CreateControlsSplinesExpDiameters()
        Dim lblDiameter As New LabelKC
        colSplinesExpDiameters.Add(lblDiameter)
        With lblDiameter
            .Text = objOptions.Language.Spline_Diameters.ToString
            .PropertyName = "Spline_Diameters"
            ' Centres the title in the span between intFormWidthSplineDiameter(1) and (2), shifted
            ' 10 pixels left. For example, with bounds 600 and 1000 the result is 600 + 200 - 10 =
            ' 790.
            .Left = intFormWidthSplineDiameter(1) + ((intFormWidthSplineDiameter(2) - intFormWidthSplineDiameter(1)) / 2) - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With
        Dim columnOffsetX As Short = 120
        ' Row labels are placed at columnNum - columnOffsetX, which is
        ' intFormWidthSplineDiameter(1) itself. The internal boxes start 120 pixels to the right
        ' of that.
        Dim columnNum As Short = intFormWidthSplineDiameter(1) + columnOffsetX
        ' No local columnSpacingX is declared in this method. The local 170 in
        ' CreateControlsSplinesExpOptions is out of scope here, so this resolves to a module-scope
        ' value.
        Dim columnNum2 As Short = columnNum + columnSpacingX
        ' Resets the shared cursor so this table does not depend on where the options page left
        ' columnY.
        columnY = 80
        Dim lblDiameterINT As New LabelKC
        colSplinesExpDiameters.Add(lblDiameterINT)
        With lblDiameterINT
            .Text = objOptions.Language.INTERNAL.ToString
            .PropertyName = "INTERNAL"
            ' Each box is defaultWidth wide. Adding half of that puts the column heading's anchor
            ' at the box's horizontal midpoint.
            .Left = columnNum + (defaultWidth / 2)
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With
        Dim lblDiameterEXT As New LabelKC
        colSplinesExpDiameters.Add(lblDiameterEXT)
        With lblDiameterEXT
            .Text = objOptions.Language.EXTERNAL.ToString
            .PropertyName = "EXTERNAL"
            .FontSize = 14
            .Left = columnNum2 + (defaultWidth / 2)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With
        columnY += columnSpacingY
        colSplinesExpDiameters.Add(txtSplineDiameterMajorMaximumINT)
        With txtSplineDiameterMajorMaximumINT
            ' The boxes are read-only and start empty. The same PropertyName is used in both
            ' columns; only the paired spline object (objSplineINT or objSplineEXT) separates the
            ' internal value from the external one.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnNum
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Diameter_Major_Maximum"
        End With
        ' One label variable is reused for every row. Each New LabelKC is a separate control, and
        ' the earlier ones stay in colSplinesExpDiameters after the variable is reassigned.
        Dim label As New LabelKC
        colSplinesExpDiameters.Add(label)
        With label
            .Text = objOptions.Language.Major_Maximum.ToString & ":"
            .PropertyName = "Major_Maximum"
            ' The 3-pixel drop lines up the label text vertically with the taller text boxes in
            ' the same row.
            .Top = columnY + 3
            .Left = columnNum - columnOffsetX
        End With
        colSplinesExpDiameters.Add(txtSplineDiameterMajorMaximumEXT)
        With txtSplineDiameterMajorMaximumEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnNum2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Diameter_Major_Maximum"
        End With
        columnY += columnSpacingY
        ' Rows are two columnSpacingY steps apart, which leaves room for the gap between boxes.
        columnY += columnSpacingY          'More spacing
        colSplinesExpDiameters.Add(txtSplineDiameterMajorMinimumINT)
        With txtSplineDiameterMajorMinimumINT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnNum
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Diameter_Major_Minimum"
        End With
        label = New LabelKC
        colSplinesExpDiameters.Add(label)
        With label
            .Text = objOptions.Language.Major_Minimum.ToString & ":"
            .PropertyName = "Major_Minimum"
            .Top = columnY + 3
            .Left = columnNum - columnOffsetX
        End With
        colSplinesExpDiameters.Add(txtSplineDiameterMajorMinimumEXT)
        With txtSplineDiameterMajorMinimumEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnNum2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Diameter_Major_Minimum"
        End With
        columnY += columnSpacingY
        columnY += columnSpacingY          'More spacing
        colSplinesExpDiameters.Add(txtSplineDiameterMinorMaximumINT)
        With txtSplineDiameterMinorMaximumINT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnNum
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Diameter_Minor_Maximum"
        End With
        label = New LabelKC
        colSplinesExpDiameters.Add(label)
        With label
            .Text = objOptions.Language.Minor_Maximum.ToString & ":"
            .PropertyName = "Minor_Maximum"
            .Top = columnY + 3
            .Left = columnNum - columnOffsetX
        End With
        colSplinesExpDiameters.Add(txtSplineDiameterMinorMaximumEXT)
        With txtSplineDiameterMinorMaximumEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnNum2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Diameter_Minor_Maximum"
        End With
        columnY += columnSpacingY
        columnY += columnSpacingY          'More spacing
        colSplinesExpDiameters.Add(txtSplineDiameterMinorMinimumINT)
        With txtSplineDiameterMinorMinimumINT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnNum
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Diameter_Minor_Minimum"
        End With
        label = New LabelKC
        colSplinesExpDiameters.Add(label)
        With label
            .Text = objOptions.Language.Minor_Minimum.ToString & ":"
            .PropertyName = "Minor_Minimum"
            .Top = columnY + 3
            .Left = columnNum - columnOffsetX
        End With
        colSplinesExpDiameters.Add(txtSplineDiameterMinorMinimumEXT)
        With txtSplineDiameterMinorMinimumEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnNum2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Diameter_Minor_Minimum"
        End With
        columnY += columnSpacingY
        columnY += columnSpacingY          'More spacing
        ' The DIN reference row is the only one in this table that sets TabIndex; it uses 3 for
        ' the internal box and 4 for the external one.
        colSplinesExpDiameters.Add(txtDiameterRefDININT)
        With txtDiameterRefDININT
            .IsReadOnly = True
            .Text = ""
            .Left = columnNum
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Diameter_Reference_DIN"
            .TabIndex = 3
        End With
        label = New LabelKC
        colSplinesExpDiameters.Add(label)
        With label
            .Text = objOptions.Language.Diameter_Ref_DIN.ToString() & ":"
            .PropertyName = "Diameter_Ref_DIN"
            .Top = columnY + 3
            .Left = columnNum - columnOffsetX
        End With

        colSplinesExpDiameters.Add(txtDiameterRefDINEXT)
        With txtDiameterRefDINEXT
            .IsReadOnly = True
            .Text = ""
            .Left = columnNum2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Diameter_Reference_DIN"
            .TabIndex = 4
        End With
        ' Moves the cursor one row below the DIN row; the method places nothing after it.
        columnY += columnSpacingY
    End Sub

    ''' <summary>
    ''' Builds the tooth tip radius page, which uses the same title centring and column geometry as
    ''' the diameter table. It has only an external column: one editable field, marked as a PRO
    ''' feature and paired with objSplineEXT.
    ''' </summary>
    Public Sub CreateControlsSplineEXTTipRadius()
        Dim lblToothTipRadius As New LabelKC
        colSplinesExpToothTipRadius.Add(lblToothTipRadius)
        With lblToothTipRadius
            .Text = objOptions.Language.Tooth_Tip_Radius.ToString()
            .PropertyName = "Tooth_Tip_Radius"
            .Left = intFormWidthSplineDiameter(1) + ((intFormWidthSplineDiameter(2) - intFormWidthSplineDiameter(1)) / 2) - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With
        Dim columnOffsetX As Short = 120
        Dim columnNum As Short = intFormWidthSplineDiameter(1) + columnOffsetX
        Dim columnNum2 As Short = columnNum + columnSpacingX
        ' Resets the shared cursor to 80, the same starting row as the diameter table.
        columnY = 80
        Dim lblDiameterEXT As New LabelKC
        colSplinesExpToothTipRadius.Add(lblDiameterEXT)
        With lblDiameterEXT
            .Text = objOptions.Language.EXTERNAL.ToString
            .PropertyName = "EXTERNAL"
            .FontSize = 14
            .Left = columnNum2 + (defaultWidth / 2)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With
        ' Moves down exactly one row from the heading to the input row.
        columnY += columnSpacingY - 0
        Dim label As New LabelKC
        colSplinesExpToothTipRadius.Add(label)
        With label
            .Text = objOptions.Language.Tooth_Tip_Radius.ToString() & ":"
            .PropertyName = "Tooth_Tip_Radius"
            .Top = columnY + 3
            .Left = columnNum - columnOffsetX
        End With
        ' Unlike the diameter boxes, this text box is created locally on every call. After this
        ' method returns, it can only be reached through colSplinesExpToothTipRadius.
        Dim txtToothTipRadius As New TextBoxKC
        colSplinesExpToothTipRadius.Add(txtToothTipRadius)
        With txtToothTipRadius
            ' This is the only editable text field in this document; the diameter fields above are
            ' all read-only.
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = columnNum2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Tooth_Tip_Radius"
        End With
    End Sub
End Module
