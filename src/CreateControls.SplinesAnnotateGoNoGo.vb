' Builds two panels of controls for the spline screens. The first is an annotation panel with a
' property grid and a stacked column of four text buttons. The second is a go/no-go gage panel
' that shows read-only values side by side for the internal and external spline. Each method first
' adds mySplineTabCAD to its own collection, then creates each control, places it, and adds it to
' colSplinesExpAnnotate or colSplinesExpGoNoGo. Placement uses the shared module-level cursor
' columnY, advanced in steps of columnSpacingY, and each method resets columnY to 90 so earlier
' layouts do not shift it. Data-bound controls get their source object through Components.Add and
' the member to show through PropertyName.
Partial Module CreateControls

#Region "Variable Declarations"
#End Region


    ''' <summary>
    ''' Creates controls for Annotation on Splines
    ''' </summary>
    Public Sub CreateControlsSplinesExpAnnotate()
        ' The same mySplineTabCAD instance is also added to colSplinesExpGoNoGo, so one object
        ' belongs to both panels' collections.
        colSplinesExpAnnotate.Add(mySplineTabCAD)

        ' The grid is held only in a local variable, so once this method returns, other code can
        ' reach it only through colSplinesExpAnnotate.
        Dim PropertyGrid1 As New PropertyGridKC
        colSplinesExpAnnotate.Add(PropertyGrid1)

        With PropertyGrid1
            .Left = intFormWidthStandard(1)
            .Width = 225
            .Top = 50
            ' Height is computed from the Top just set: 500 - 50 - 10 = 440, which puts the grid's
            ' bottom edge at 490.
            .Height = 500 - .Top - 10
        End With

        Dim tempLeft As Short
        tempLeft = intFormWidthStandard(1)

        ' The cursor starts at 90 and moves down three spacings, so the first button sits at 90 +
        ' 3 * columnSpacingY.
        columnY = 90
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        ' The value from the earlier assignment is replaced here. tempLeft becomes the grid's
        ' right edge, then the midpoint between that edge and intFormWidthStandard(2).
        tempLeft = intFormWidthStandard(1) + PropertyGrid1.Width
        ' "/" yields a Double, and assigning it to a Short rounds half to even. For example, with
        ' intFormWidthStandard(1) = 10 and intFormWidthStandard(2) = 400, the grid's right edge is
        ' 235 and (235 + 400) / 2 = 317.5, which rounds to 318.
        tempLeft = (tempLeft + intFormWidthStandard(2)) / 2

        ' Together with the next line this shifts the column 55 px left of the midpoint. A 90-wide
        ' button placed here spans from the midpoint minus 55 to the midpoint plus 35. In the
        ' example above the left edge becomes 263.
        tempLeft -= 35
        tempLeft -= 20

        Dim btnSplineLoadDefaultAnno As New ButtonTxtKC
        colSplinesExpAnnotate.Add(btnSplineLoadDefaultAnno)

        With btnSplineLoadDefaultAnno
            .Text1 = "Load Default"
            .Text2 = "Annotation"
            .Width = 90
            .Height = 36
            ' Each button is tied to objFormControls and uses the same string for PropertyName and
            ' UniqueName. Code elsewhere that looks up these buttons by either name depends on
            ' these exact strings.
            .Components.Add(objFormControls)
            .PropertyName = "btnSplineLoadDefaultAnno"
            .UniqueName = "btnSplineLoadDefaultAnno"
            .Left = tempLeft
            .Top = columnY
        End With

        ' Each following button sits three spacings below the one before. Whether 36-px-high
        ' buttons overlap therefore depends on the value of columnSpacingY.
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        ' Laid out and bound the same way as the button above, with only the captions, names and
        ' Top changed.
        Dim btnSplineSaveasDefault As New ButtonTxtKC
        colSplinesExpAnnotate.Add(btnSplineSaveasDefault)

        With btnSplineSaveasDefault
            .Text1 = "Save as"
            .Text2 = "Default"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnSplineSaveasDefault"
            .UniqueName = "btnSplineSaveasDefault"
            .Left = tempLeft
            .Top = columnY
        End With

        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        ' Same pattern again, a further three spacings down.
        Dim btnSplineInsertasTable As New ButtonTxtKC
        colSplinesExpAnnotate.Add(btnSplineInsertasTable)

        With btnSplineInsertasTable
            .Text1 = "Insert as"
            .Text2 = "Table"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnSplineInsertasTable"
            .UniqueName = "btnSplineInsertasTable"
            .Left = tempLeft
            .Top = columnY
        End With

        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        ' Last button in the column, sharing tempLeft so all four line up vertically.
        Dim btnSplineInsertasText As New ButtonTxtKC
        colSplinesExpAnnotate.Add(btnSplineInsertasText)

        With btnSplineInsertasText
            .Text1 = "Insert as"
            .Text2 = "Text"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnSplineInsertasText"
            .UniqueName = "btnSplineInsertasText"
            .Left = tempLeft
            .Top = columnY
        End With
    End Sub

    ''' <summary>
    ''' Creates controls for Go No Go Gages on Splines
    ''' </summary>
    Public Sub CreateControlsSplinesExpGoNoGo()
        colSplinesExpGoNoGo.Add(mySplineTabCAD)

        ' Every paired control derives its Left from these two anchors. The external column sits
        ' 170 px right of the internal one, and the internal one sits 75 px right of
        ' intFormWidthSplineCAD(1).
        Dim tempLeftINT As Short = intFormWidthSplineCAD(1) + 75
        Dim tempLeftEXT As Short = tempLeftINT + 170

        ' columnY is reset because the annotation layout may have left it anywhere.
        columnY = 90

        Dim LabelKC10 As New LabelKC
        colSplinesExpGoNoGo.Add(LabelKC10)
        With LabelKC10
            .Text = "For ANSI Splines Only"
            .PropertyName = "lblANSISplinesOnly"
            ' Both heading labels start at tempLeftINT + 2 * defaultWidth rather than at either
            ' column anchor.
            .Left = tempLeftINT + defaultWidth * 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        columnY += columnSpacingY

        Dim LabelKC153 As New LabelKC
        colSplinesExpGoNoGo.Add(LabelKC153)
        With LabelKC153
            .Text = "Standard: ANSI B92.2M-1980 (R1989)"
            .PropertyName = "lblANSIB922M"
            .Left = tempLeftINT + defaultWidth * 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim LabelKC3 As New LabelKC
        colSplinesExpGoNoGo.Add(LabelKC3)
        With LabelKC3
            ' The column headings and row labels take their text from objOptions.Language, while
            ' PropertyName stays a fixed string.
            .Text = objOptions.Language.INTERNAL.ToString
            .PropertyName = "INTERNAL"
            .Left = tempLeftINT + defaultWidth
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        Dim LabelKC2 As New LabelKC
        colSplinesExpGoNoGo.Add(LabelKC2)

        With LabelKC2
            .Text = objOptions.Language.EXTERNAL.ToString
            .PropertyName = "EXTERNAL"
            .FontSize = 14
            .Left = tempLeftEXT + defaultWidth
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        columnY += columnSpacingY

        Dim lblCADAGO As New LabelKC
        colSplinesExpGoNoGo.Add(lblCADAGO)
        With lblCADAGO
            .Text = objOptions.Language.Type_of_Gage.ToString & ":"
            .PropertyName = "Type_of_Gage"
            .Top = columnY
            ' All row labels share this Left, which is defaultWidth + 10 px to the left of the
            ' internal column anchor.
            .Left = tempLeftINT - defaultWidth - 10
        End With

        Dim cmbCADAGO As New ComboBoxKC
        colSplinesExpGoNoGo.Add(cmbCADAGO)
        With cmbCADAGO
            ' The combo is 1.5 * defaultWidth wide starting 0.25 * defaultWidth in. Its centre
            ' therefore falls at tempLeftINT + defaultWidth, the same centre as the text boxes and
            ' button below.
            .Left = tempLeftINT + defaultWidth * 0.25
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight * 1.5
            .Items.Clear()
            Dim s1 As Short
            ' s1 is incremented before the test, so the test passes on every iteration. Every enum
            ' value becomes an item, in the order Enum.GetValues returns them.
            For Each ts As Object In System.Enum.GetValues(GetType(SplineInternal.CADCreatingGoNoGo))
                s1 += 1
                If s1 > 0 Then
                    .Items.Add(ts)
                End If
            Next
            ' The selected value is bound to Spline_Gages_INT on objSplineINT.
            .Components.Add(objSplineINT)
            .PropertyName = "Spline_Gages_INT"
            .FontStyle = System.Drawing.FontStyle.Regular
        End With

        Dim cmbCADAGO2 As New ComboBoxKC
        colSplinesExpGoNoGo.Add(cmbCADAGO2)
        With cmbCADAGO2
            .Left = tempLeftEXT + defaultWidth * 0.25
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight * 1.5
            .Items.Clear()
            Dim s1 As Short
            ' The external combo lists SplineExternal.CADCreatingGoNoGo, a separate enum type, so
            ' its choices come from that type rather than the internal one.
            For Each ts As Object In System.Enum.GetValues(GetType(SplineExternal.CADCreatingGoNoGo))
                s1 += 1
                If s1 > 0 Then
                    .Items.Add(ts)
                End If
            Next
            .Components.Add(objSplineEXT)
            .PropertyName = "Spline_Gages_EXT"
            .FontStyle = System.Drawing.FontStyle.Regular
        End With

        ' Two spacings plus 5 px leave room below the taller combo boxes before the first value
        ' row.
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += 5

        Dim lblCADAGO6 As New LabelKC
        colSplinesExpGoNoGo.Add(lblCADAGO6)
        With lblCADAGO6
            .Text = objOptions.Language.Major_Diameter.ToString & ":"
            .PropertyName = "Major_Diameter"
            ' Each label sits 3 px lower than its text boxes, which keeps the label text in line
            ' with the box text.
            .Top = columnY + 3
            .Left = tempLeftINT - defaultWidth - 10
        End With

        Dim txtCADAGO1 As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtCADAGO1)
        With txtCADAGO1
            ' All value boxes are read-only and start empty. Their content comes from the bound
            ' object's property named in PropertyName.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftINT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Gage_Major_Diameter"
        End With

        ' The external box reads a property of the same name as the internal one, but from
        ' objSplineEXT.
        Dim txtCADAGO2 As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtCADAGO2)
        With txtCADAGO2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftEXT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Gage_Major_Diameter"
        End With

        columnY += columnSpacingY
        columnY += 5

        Dim lblCADAGO1 As New LabelKC
        colSplinesExpGoNoGo.Add(lblCADAGO1)
        With lblCADAGO1
            .Text = objOptions.Language.Minor_Diameter.ToString & ":"
            .PropertyName = "Minor_Diameter"
            .Top = columnY + 3
            .Left = tempLeftINT - defaultWidth - 10
        End With

        Dim txtMED As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtMED)
        With txtMED
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftINT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Under the single Minor Diameter label, the internal box reads
            ' Diameter_Minor_Maximum_GoNoGo.
            .PropertyName = "Diameter_Minor_Maximum_GoNoGo"
        End With

        Dim txtMED2 As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtMED2)
        With txtMED2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftEXT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            ' The external box reads Diameter_True_Involute_Form, so the two cells of this row
            ' come from differently named properties.
            .PropertyName = "Diameter_True_Involute_Form"
        End With

        columnY += columnSpacingY
        columnY += 5

        Dim lblCADAGO7 As New LabelKC
        colSplinesExpGoNoGo.Add(lblCADAGO7)
        With lblCADAGO7
            .Text = objOptions.Language.Gage_Tooth_Thickness.ToString & ":"
            .PropertyName = "Gage_Tooth_Thickness"
            .Top = columnY + 3
            .Left = tempLeftINT - defaultWidth - 10
        End With

        ' This row has an internal box only. The external cell stays empty.
        Dim txtCADAGO8 As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtCADAGO8)
        With txtCADAGO8
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftINT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Gage_Tooth_Thickness"
        End With

        columnY += columnSpacingY
        columnY += 5

        Dim lblCADAGO5 As New LabelKC
        colSplinesExpGoNoGo.Add(lblCADAGO5)
        With lblCADAGO5
            .Text = objOptions.Language.Gage_Space_Width.ToString & ":"
            .PropertyName = "Gage_Space_Width"
            .Top = columnY + 3
            .Left = tempLeftINT - defaultWidth - 10
        End With

        ' This row has an external box only, placed at tempLeftEXT, with no internal counterpart.
        Dim txtCADAGO5 As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtCADAGO5)
        With txtCADAGO5
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftEXT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Gage_Space_Width"
        End With

        columnY += columnSpacingY
        columnY += 5

        Dim lblCADAGO9 As New LabelKC
        colSplinesExpGoNoGo.Add(lblCADAGO9)
        With lblCADAGO9
            .Text = objOptions.Language.Pin_Diameter.ToString & ":"
            .PropertyName = "Pin_Diameter"
            .Top = columnY + 3
            .Left = tempLeftINT - defaultWidth - 10
        End With

        Dim txtCADAGO6 As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtCADAGO6)
        With txtCADAGO6
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftINT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Pin_Diameter_GoNoGo"
        End With

        Dim txtCADAGO7 As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtCADAGO7)
        With txtCADAGO7
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftEXT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Pin_Diameter_GoNoGo"
        End With

        columnY += columnSpacingY
        columnY += 5

        Dim lblCADAGO3 As New LabelKC
        colSplinesExpGoNoGo.Add(lblCADAGO3)
        With lblCADAGO3
            ' This caption and "Teeth in Sector" are literal strings, unlike the other row labels,
            ' which come from objOptions.Language.
            .Text = "Between Pins"
            .PropertyName = "Measurement_Between_Pins"
            .Top = columnY + 3
            .Left = tempLeftINT - defaultWidth - 10
        End With

        Dim txtCADAGO3 As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtCADAGO3)
        With txtCADAGO3
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftINT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Both columns read Measurement_Over_Pins_NotGo_Sector_Plug, each from its own spline
            ' object.
            .PropertyName = "Measurement_Over_Pins_NotGo_Sector_Plug"
        End With

        Dim txtCADAGO4 As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtCADAGO4)
        With txtCADAGO4
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftEXT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Measurement_Over_Pins_NotGo_Sector_Plug"
        End With

        columnY += columnSpacingY
        columnY += 5

        Dim lblCADAGO8 As New LabelKC
        colSplinesExpGoNoGo.Add(lblCADAGO8)
        With lblCADAGO8
            .Text = "Teeth in Sector"
            .PropertyName = "Number_of_teeth_in_Sector"
            .Top = columnY + 3
            .Left = tempLeftINT - defaultWidth - 10
        End With

        Dim txtNOT As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtNOT)
        With txtNOT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftINT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Both sector-teeth boxes read intNumberOfTeethGoNoGoSector from their respective
            ' objects.
            .PropertyName = "intNumberOfTeethGoNoGoSector"
        End With

        Dim txtNOT2 As New TextBoxKC
        colSplinesExpGoNoGo.Add(txtNOT2)
        With txtNOT2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = tempLeftEXT + defaultWidth * 0.5
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "intNumberOfTeethGoNoGoSector"
        End With


        columnY += columnSpacingY
        ' An extra 50 px separates the action buttons from the last value row.
        columnY += 50

        Dim btnSplineCreateGoNotGoINT As New ButtonImgKC
        colSplinesExpGoNoGo.Add(btnSplineCreateGoNotGoINT)
        With btnSplineCreateGoNotGoINT
            ' Both buttons use entries 0 and 6 of Form1.ImageList1 for their enabled and disabled
            ' images, so that list must hold at least seven images.
            .Image = Form1.ImageList1.Images(0)
            .ImageDisabled = Form1.ImageList1.Images(6)
            .Top = columnY
            .Width = 37
            ' Width must be set before this line because Left reads .Width. The button's centre
            ' lands at tempLeftINT + defaultWidth, the midpoint of the text boxes above, which
            ' span 0.5 to 1.5 defaultWidth.
            .Left = (tempLeftINT + defaultWidth) - (.Width * 0.5)
            .Height = 27
            .FontStyle = System.Drawing.FontStyle.Regular
            .IsPROFeature = True
            .UniqueName = "btnSplineCreateGoNotGoINT"
        End With


        Dim btnSplineCreateGoNotGoEXT As New ButtonImgKC
        colSplinesExpGoNoGo.Add(btnSplineCreateGoNotGoEXT)
        With btnSplineCreateGoNotGoEXT
            .Image = Form1.ImageList1.Images(0)
            .ImageDisabled = Form1.ImageList1.Images(6)
            .Width = 37
            ' This uses the same centring rule under the external column. Width is again assigned
            ' first, since the expression reads .Width.
            .Left = (tempLeftEXT + defaultWidth) - (.Width * 0.5)
            .Top = columnY
            .Height = 27
            .FontStyle = System.Drawing.FontStyle.Regular
            .IsPROFeature = True
            .UniqueName = "btnSplineCreateGoNotGoEXT"
        End With
    End Sub

End Module
