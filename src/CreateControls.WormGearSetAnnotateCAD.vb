' Builds the controls for two tabs of the worm gear set form, the CAD "Create" tab and the
' "Annotate" tab. Each control is created, sized and placed, given a PropertyName or UniqueName,
' and appended to colWormGearsExpCAD or colWormGearsExpAnnotate. Placement uses the shared
' vertical cursor columnY, which each routine resets to 90 and advances in steps of
' columnSpacingY. Horizontal bounds come from intFormWidthWGSCAD(1) and (2). The tab strip
' myWGSTabCAD goes first into both collections, and the CAD routine fills its two tabs.
Partial Module CreateControls

#Region "Form WormGearSet, Tab Crowning"
    Public Sub CreateControlsWormGearSetCrowning()

    End Sub
#End Region

#Region "Form WormGearSet, Tab Annotate"

    Public Sub CreateControlsWormGearSetAnnotate() 'Cannot create controls on a TabKC in Load Form procedure because tab pages need to be selected first
        colWormGearsExpAnnotate.Add(myWGSTabCAD) 'Put here to insure tab order of controls

        '----- Create Default and InsertGT Buttons -------------------------
        Dim withProp As PropertyGridKC = New PropertyGridKC
        ' The property grid is the first control after the tab strip, so it precedes the buttons
        ' in collection order.
        colWormGearsExpAnnotate.Add(withProp)
        With withProp
            .Left = intFormWidthWGSCAD(1)
            .Width = 225
            .Top = 50
            ' .Top is already 50 when this line reads it, so the height is 500 - 50 - 10 = 440 and
            ' the grid ends at y = 490. Setting Top after this line would change the height.
            .Height = 500 - .Top - 10
        End With

        Dim X As Short = intFormWidthWGSCAD(1)
        ' Starting at 90 and adding three spacings puts the first button at 90 + 3 *
        ' columnSpacingY. Each later button sits another three spacings lower.
        columnY = 90
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY
        X += withProp.Width
        ' This takes the midpoint between the grid's right edge and the right bound. The Double
        ' result is narrowed back to Short. For example, with bounds 10 and 400: X = 10 + 225 =
        ' 235, then (235 + 400) / 2 = 317.5, which rounds to 318, and the next two lines give 318
        ' - 65 = 253.
        X = (X + intFormWidthWGSCAD(2)) / 2
        X -= 35
        X -= 30

        ' The four buttons share one column and one 90 x 36 size. They are added top to bottom in
        ' this order: load default, save default, insert as table, insert as text.
        Dim withButtonTxt3 As New ButtonTxtKC
        colWormGearsExpAnnotate.Add(withButtonTxt3)
        withButtonTxt3.Text1 = "Load Default"
        withButtonTxt3.Text2 = "Annotation"
        withButtonTxt3.Width = 90
        withButtonTxt3.Height = 36
        ' The annotation buttons are tied to objFormControls rather than objWorm01. Each uses the
        ' same string for PropertyName and UniqueName.
        withButtonTxt3.Components.Add(objFormControls)
        withButtonTxt3.PropertyName = "btnWGSLoadDefaultAnno"
        withButtonTxt3.UniqueName = "btnWGSLoadDefaultAnno"
        withButtonTxt3.Left = X
        withButtonTxt3.Top = columnY

        ' Three spacings per step keeps the 36-high buttons apart, provided columnSpacingY times
        ' three exceeds 36.
        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim withButtonTxt4 As New ButtonTxtKC
        colWormGearsExpAnnotate.Add(withButtonTxt4)
        withButtonTxt4.Text1 = "Save as"
        withButtonTxt4.Text2 = "Default"
        withButtonTxt4.Width = 90
        withButtonTxt4.Height = 36
        withButtonTxt4.Components.Add(objFormControls)
        withButtonTxt4.PropertyName = "btnWGSSaveasDefault"
        withButtonTxt4.UniqueName = "btnWGSSaveasDefault"
        withButtonTxt4.Left = X
        withButtonTxt4.Top = columnY

        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim withButtonTxt1 As New ButtonTxtKC
        colWormGearsExpAnnotate.Add(withButtonTxt1)
        withButtonTxt1.Text1 = "Insert as"
        withButtonTxt1.Text2 = "Table"
        withButtonTxt1.Width = 90
        withButtonTxt1.Height = 36
        withButtonTxt1.Components.Add(objFormControls)
        withButtonTxt1.PropertyName = "btnWGSInsertasTable"
        withButtonTxt1.UniqueName = "btnWGSInsertasTable"
        withButtonTxt1.Left = X
        withButtonTxt1.Top = columnY

        columnY += columnSpacingY
        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim withButtonTxt2 As New ButtonTxtKC
        colWormGearsExpAnnotate.Add(withButtonTxt2)
        withButtonTxt2.Text1 = "Insert as"
        withButtonTxt2.Text2 = "Text"
        withButtonTxt2.Width = 90
        withButtonTxt2.Height = 36
        withButtonTxt2.Components.Add(objFormControls)
        withButtonTxt2.PropertyName = "btnWGSInsertasText"
        withButtonTxt2.UniqueName = "btnWGSInsertasText"
        withButtonTxt2.Left = X
        withButtonTxt2.Top = columnY
    End Sub
#End Region

#Region "Form WormGearSet, Tab CAD"

    Public Sub CreateControlsWormGearSetCAD() 'Cannot create controls on a TabKC in Load Form procedure because tab pages need to be selected first
        colWormGearsExpCAD.Add(myWGSTabCAD) 'Put here to insure tab order of controls

        ' colTabs is cleared first so that running this routine again does not append duplicate
        ' Create and Annotate tabs. Captions come from the current language object, while
        ' PropertyName keeps fixed keys.
        With myWGSTabCAD
            .colTabs.Clear()
            .colTabs.Add(New TabKC With {.Name = (objOptions.Language.Create), .PropertyName = "Create"})
            .colTabs.Add(New TabKC With {.Name = (objOptions.Language.Annotate), .PropertyName = "Annotate"})
            .UniqueName = "WormGearSetCAD"
            .Top = 26
            .Height = 20
            .Left = intFormWidthWGSCAD(1)
            ' The strip spans from the left bound to 10 units short of the right bound.
            .Width = intFormWidthWGSCAD(2) - intFormWidthWGSCAD(1) - 10
            .TextCentered = True
        End With

        Dim X As Short = intFormWidthWGSCAD(1) 'TAB Create

        ' columnY is shared with the annotate routine. It is reset here, so the starting row does
        ' not depend on which routine ran before.
        columnY = 90
        Dim withlbl76 As LabelKC
        withlbl76 = New LabelKC
        colWormGearsExpCAD.Add(withlbl76)
        withlbl76.Text = CStr(objOptions.Language.Tooth_Pattern_in_CAD) & ":"
        withlbl76.PropertyName = "Tooth_Pattern_in_CAD"
        withlbl76.Top = columnY
        withlbl76.Left = X

        columnY += columnSpacingY
        Dim withcboTeethToPattern As ComboBoxKC
        withcboTeethToPattern = New ComboBoxKC
        colWormGearsExpCAD.Add(withcboTeethToPattern)
        withcboTeethToPattern.Left = X
        withcboTeethToPattern.Top = columnY
        ' All three combo boxes use defaultWidth * 2.2. The button centering at the end of this
        ' routine relies on that same width.
        withcboTeethToPattern.Width = defaultWidth * 2.2
        withcboTeethToPattern.Height = defaultHeight
        withcboTeethToPattern.Items.Clear()
        ' The boxed enum values themselves become the items, so each displays its member name,
        ' ordered by GetValues, which sorts by underlying value.
        For Each MemberInfo As Object In System.Enum.GetValues(GetType(WormGearSet.TeethToPattern))
            withcboTeethToPattern.Items.Add(MemberInfo)
        Next
        withcboTeethToPattern.Components.Add(objWorm01)
        withcboTeethToPattern.PropertyName = "Teeth_To_Pattern"
        withcboTeethToPattern.FontStyle = System.Drawing.FontStyle.Regular

        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim withlbl51 As LabelKC
        withlbl51 = New LabelKC
        colWormGearsExpCAD.Add(withlbl51)
        withlbl51.Text = CStr(objOptions.Language.Cut_Method) & ":"
        withlbl51.PropertyName = "Cut_Method"
        withlbl51.Top = columnY
        withlbl51.Left = X

        columnY += columnSpacingY
        Dim withcboCutMethod As ComboBoxKC
        withcboCutMethod = New ComboBoxKC
        colWormGearsExpCAD.Add(withcboCutMethod)
        ' The cut method combo is the only control in this routine with IsPROFeature set.
        withcboCutMethod.IsPROFeature = True
        withcboCutMethod.Left = X
        withcboCutMethod.Top = columnY
        withcboCutMethod.Width = defaultWidth * 2.2
        withcboCutMethod.Height = defaultHeight
        withcboCutMethod.Items.Clear()
        For Each MemberInfo As Object In System.Enum.GetValues(GetType(WormGearSet.CutMethod))
            withcboCutMethod.Items.Add(MemberInfo)
        Next
        withcboCutMethod.Components.Add(objWorm01)
        withcboCutMethod.PropertyName = "Wheel_Cut_Method"
        withcboCutMethod.FontStyle = System.Drawing.FontStyle.Regular

        columnY += columnSpacingY
        Dim withlblCavityCutHobs As LabelKC
        withlblCavityCutHobs = New LabelKC
        colWormGearsExpCAD.Add(withlblCavityCutHobs)
        withlblCavityCutHobs.Text = CStr(objOptions.Language.CavityCutHobs) & ":"
        withlblCavityCutHobs.PropertyName = "CavityCutHobs"
        ' These cavity labels sit 3 units below the cursor, unlike the other labels. The cursor
        ' then advances a full spacing so the text box goes on the next row.
        withlblCavityCutHobs.Top = columnY + 3
        withlblCavityCutHobs.Left = X
        columnY += columnSpacingY

        Dim withtxtCavityCutHobs As TextBoxKC
        withtxtCavityCutHobs = New TextBoxKC
        colWormGearsExpCAD.Add(withtxtCavityCutHobs)
        withtxtCavityCutHobs.IsReadOnly = False
        withtxtCavityCutHobs.Text = ""
        withtxtCavityCutHobs.Left = X
        withtxtCavityCutHobs.Top = columnY
        withtxtCavityCutHobs.Width = defaultWidth
        withtxtCavityCutHobs.Height = defaultHeight
        withtxtCavityCutHobs.Components.Add(objWorm01)
        withtxtCavityCutHobs.PropertyName = "Cavity_Cut_Hobs"
        withtxtCavityCutHobs.TabIndex = 3

        columnY += columnSpacingY
        Dim withlblCavityCuts As LabelKC
        withlblCavityCuts = New LabelKC
        colWormGearsExpCAD.Add(withlblCavityCuts)
        withlblCavityCuts.Text = CStr(objOptions.Language.CavityCuts) & ":"
        withlblCavityCuts.PropertyName = "CavityCuts"
        withlblCavityCuts.Top = columnY + 3
        withlblCavityCuts.Left = X
        columnY += columnSpacingY

        Dim withtxtCavityCuts As TextBoxKC
        withtxtCavityCuts = New TextBoxKC
        colWormGearsExpCAD.Add(withtxtCavityCuts)
        withtxtCavityCuts.IsReadOnly = False
        withtxtCavityCuts.Text = ""
        withtxtCavityCuts.Left = X
        withtxtCavityCuts.Top = columnY
        withtxtCavityCuts.Width = defaultWidth
        withtxtCavityCuts.Height = defaultHeight
        withtxtCavityCuts.Components.Add(objWorm01)
        withtxtCavityCuts.PropertyName = "Cavity_Cuts"
        withtxtCavityCuts.TabIndex = 3

        columnY += columnSpacingY
        Dim withlblNumberOfLoftSketches As LabelKC
        withlblNumberOfLoftSketches = New LabelKC
        colWormGearsExpCAD.Add(withlblNumberOfLoftSketches)
        withlblNumberOfLoftSketches.Text = CStr(objOptions.Language.Number_of_Tooth_Loft_Sketches) & ":"
        withlblNumberOfLoftSketches.PropertyName = "Number_of_Tooth_Loft_Sketches"
        withlblNumberOfLoftSketches.Top = columnY
        withlblNumberOfLoftSketches.Left = X
        columnY += columnSpacingY

        Dim withintNumOfSketches As NumericUpDownBoxKC
        withintNumOfSketches = New NumericUpDownBoxKC
        colWormGearsExpCAD.Add(withintNumOfSketches)
        withintNumOfSketches.IsReadOnly = False
        ' The number of loft sketches starts at 8 when the control is built.
        withintNumOfSketches.intValue = 8
        withintNumOfSketches.Left = X
        withintNumOfSketches.Top = columnY
        withintNumOfSketches.Width = defaultWidth
        withintNumOfSketches.Height = defaultHeight
        withintNumOfSketches.Components.Add(objWorm01)
        withintNumOfSketches.PropertyName = "intNumOfSketches"
        withintNumOfSketches.TabIndex = 3

        columnY += columnSpacingY
        columnY += columnSpacingY

        Dim withlblCreateInCAD As LabelKC
        withlblCreateInCAD = New LabelKC
        colWormGearsExpCAD.Add(withlblCreateInCAD)
        withlblCreateInCAD.Text = CStr(objOptions.Language.Create_in_CAD) & ":"
        withlblCreateInCAD.PropertyName = "Create_in_CAD"
        withlblCreateInCAD.Top = columnY
        withlblCreateInCAD.Left = X
        columnY += columnSpacingY

        ' cboWormGearSetCreateInCAD is an existing shared field, not a new instance. Clearing its
        ' Items before refilling prevents duplicate entries on a repeated call.
        colWormGearsExpCAD.Add(cboWormGearSetCreateInCAD)
        cboWormGearSetCreateInCAD.Left = X
        cboWormGearSetCreateInCAD.Top = columnY
        cboWormGearSetCreateInCAD.Width = defaultWidth * 2.2
        cboWormGearSetCreateInCAD.Height = defaultHeight
        cboWormGearSetCreateInCAD.Items.Clear()

        For Each MemberInfo As Object In System.Enum.GetValues(GetType(WormGearSet.CreateWormWheel))
            cboWormGearSetCreateInCAD.Items.Add(MemberInfo)
        Next
        ' Items(1) selects the second CreateWormWheel member as the initial text. The enum must
        ' have at least two members, or this index throws.
        cboWormGearSetCreateInCAD.Text = cboWormGearSetCreateInCAD.Items(1).ToString
        cboWormGearSetCreateInCAD.Components.Add(objWorm01)
        cboWormGearSetCreateInCAD.PropertyName = "Create_Worm_and_or_Wheel"

        columnY += columnSpacingY
        ' The cursor moves down one spacing plus 50, and the button is then placed 20 above that.
        ' The net gap below the combo is one spacing plus 30.
        columnY += 50

        colWormGearsExpCAD.Add(btnWormGearSetCreateInCAD)
        ' Image 0 of ImageListSW is the normal picture and image 1 is shown when the button is
        ' disabled.
        btnWormGearSetCreateInCAD.Image = Form1.ImageListSW.Images.Item(0)
        btnWormGearSetCreateInCAD.ImageDisabled = Form1.ImageListSW.Images.Item(1)
        btnWormGearSetCreateInCAD.Left = X + 80
        btnWormGearSetCreateInCAD.Top = columnY - 20
        btnWormGearSetCreateInCAD.Width = 111
        btnWormGearSetCreateInCAD.Height = 32
        ' This later assignment replaces the X + 80 set above and centers the 111-wide button
        ' under the combo column. For example, with defaultWidth 100 the offset is (220 - 111) / 2
        ' = 54.5 before conversion to the type of Left.
        btnWormGearSetCreateInCAD.Left = X + (defaultWidth * 2.2 - btnWormGearSetCreateInCAD.Width) / 2
        btnWormGearSetCreateInCAD.FontStyle = System.Drawing.FontStyle.Regular
        btnWormGearSetCreateInCAD.UniqueName = "btnWormGearSetCreateInCAD"
        btnWormGearSetCreateInCAD.MouseOverText = "Create in SOLIDWORKS"
    End Sub

#End Region

End Module
