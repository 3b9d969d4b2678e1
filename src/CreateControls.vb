' Lays out the program's custom-drawn controls by setting each one's position, size, text and data
' links, then adding it to a per-screen collection. aw runs every builder in a fixed sequence.
' Each builder clears its collection first, so calling it again rebuilds the list instead of
' appending duplicates. Placement comes from the module-level spacing fields. columnY is a shared
' vertical cursor that CreateControlsOptions moves down row by row and resets to 60 at the top of
' each of its three columns, so it does not depend on what earlier builders left there.
Partial Module CreateControls

    Private Const LabelLeft As Int16 = 150
    Private columnX As Int16 = 200
    ''' <summary>
    ''' Running vertical cursor in pixels, shared by the builders; each row adds to it after a
    ''' control is placed, so the statement order decides the on-screen stacking.
    ''' </summary>
    Private columnY As Int16 = 100
    Private columnSpacingX As Int16 = 85
    ''' <summary>
    ''' Height of one layout row; a label and its control each take one row, so a label plus control
    ''' pair uses 42 pixels.
    ''' </summary>
    Private columnSpacingY As Int16 = 21
    Private columnSpacingLabel As Int16 = 15

    Private defaultHeight As Int16 = 21
    ''' <summary>
    ''' Most option controls use twice this width, which is 160 pixels.
    ''' </summary>
    Private defaultWidth As Int16 = 80
    ''' <summary>
    ''' Holds Form1's width as it is when the module's fields are first initialized; later resizes
    ''' of Form1 do not update it.
    ''' </summary>
    Private intNormalFormWidth As Int16 = Form1.Width

    ''' <summary>
    ''' Runs each builder in turn so that every collection is refilled; CreateControlsOptions runs
    ''' last and sets columnY itself, so its layout does not depend on the builders before it.
    ''' </summary>
    Public Sub aw()
        'Sets information within the collections for drawing the controls
        CreateControlsFormFrame()
        CreateControlsGraphicsScreenNonTethered()
        CreateControlsGraphicsScreenTopless()
        CreateControlsSpur()
        CreateControlsBevel()
        CreateControlsSprockets()
        CreateControlsGearBelt()
        CreateControlsBeltPulleys()
        CreateControlsWormGearSet2024()
        CreateControlsSplines()
        CreateControlsCycloidal()
        CreateControlsElliptical()
        CreateControlsOptions()
    End Sub

    Public Sub CreateControlsGraphicsScreenNonTethered()
        ' Emptying the collection first keeps repeated calls from adding the same controls twice.
        colControlsGraphicsScreen.Clear()

        'Add first to set the index for future controls
        colControlsGraphicsScreen.Add(FormFrameGraphicsScreen)
        ' The frame ends up the size of frmGearTrax, because the last two assignments replace the
        ' 16-pixel values set just before them.
        With FormFrameGraphicsScreen
            .Left = Form1.Width - 22
            .Top = 0
            .Width = 16
            .Height = 16
            .Width = frmGearTrax.Width
            .Height = frmGearTrax.Height
        End With

        colControlsGraphicsScreen.Add(lblFormTitleGraphicsScreen)
        With lblFormTitleGraphicsScreen
            ' Because the title is center-aligned, this x value is its midpoint; CInt rounds
            ' halves to even, so a width of 801 gives 400.5 and then 400.
            .Left = CInt(Form1.Width / 2)
            .Top = 4
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
            .PropertyName = "lblFormTitleGraphicsScreen"
        End With

        colControlsGraphicsScreen.Add(btnMaxGraphicsScreen)
        With btnMaxGraphicsScreen
            ' The maximize button is placed relative to frmGearTrax's width, while the minimize
            ' button below uses Form1's width.
            .Left = frmGearTrax.Width - 40
            .Top = 4
            .Width = 16
            .Height = 16
            .Visible = True
            .ForGraphicsScreen = True
            .MouseOverText = "Maximize"
        End With

        colControlsGraphicsScreen.Add(btnMinGraphicsScreen)
        With btnMinGraphicsScreen
            .Left = Form1.Width - 80
            .Top = 4
            .Width = 16
            .Height = 16
            .Visible = True
            .ForGraphicsScreen = True
            .MouseOverText = "Minimize"
        End With

        ' The same myToolBars object is also added to the topless collection later, with identical
        ' geometry, so both screens share one toolbar.
        colControlsGraphicsScreen.Add(myToolBars)
        With myToolBars
            .Left = 5
            .Top = 5
            .Width = 640
            .Height = 24
            .PropertyName = "myToolBars"
        End With
    End Sub

    Public Sub CreateControlsGraphicsScreenTopless()
        colControlsGraphicsScreenTopless.Clear()

        'Add first to set the index for future controls
        colControlsGraphicsScreenTopless.Add(FormFrameGraphicsScreenTopless)
        With FormFrameGraphicsScreenTopless
            ' The topless frame matches the non-tethered one except that Top is 4 instead of 0.
            .Left = Form1.Width - 22
            .Top = 4
            .Width = 16
            .Height = 16
            .Width = frmGearTrax.Width
            .Height = frmGearTrax.Height
        End With

        ' myToolBars receives the same settings again here, so the order of the two
        ' graphics-screen builders does not change its final placement.
        colControlsGraphicsScreenTopless.Add(myToolBars)
        With myToolBars
            .Left = 5
            .Top = 5
            .Width = 640
            .Height = 24
            .PropertyName = "myToolBars"
        End With
    End Sub

    Public Sub CreateControlsOptions()
        ' The clear happens only when the collection exists, but the Add calls below use it either
        ' way, so it must already be created before this runs.
        If colControlsOptions IsNot Nothing Then colControlsOptions.Clear()
        Dim smallColumnWidth As Int16 = 10                          'this determines the offset of the dropdown button from the text box
        Dim optionsColumn1 As Int16 = 70
        ' The three column x positions are 70, 300 and 530; each control is 160 wide, which leaves
        ' a 70-pixel gap between columns.
        Dim optionsColumn2 As Int16 = optionsColumn1 + 230
        Dim optionsColumn3 As Int16 = optionsColumn2 + 230

        ' Column 1 starts at y = 60; columns 2 and 3 reset to the same value, so all three columns
        ' line up at the top.
        columnY = 60

        Dim ctrlLabel1 As New LabelKC
        colControlsOptions.Add(ctrlLabel1)
        With ctrlLabel1
            .Text = Default1.objOptions.Language.Involute_Precision.ToString + ":"
            .PropertyName = "Involute_Precision"
            .Left = optionsColumn1
            ' Each label sits on its own row, 3 pixels below the cursor, and its control goes on
            ' the next row. In column 1 this gives label 63, combo 81, label 105, combo 123, and
            ' so on.
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        colControlsOptions.Add(cboInvolutePrecision)
        With cboInvolutePrecision
            .Left = optionsColumn1
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            ' The combo boxes are shared module-level objects that persist across calls, so their
            ' old items must be removed before refilling them from the enum.
            .Items.Clear()
            ' The items are the enum values themselves, so the displayed list follows the enum's
            ' declaration order.
            For Each item In System.Enum.GetValues(GetType(Options.InvolutePrecision))
                .Items.Add(item)
            Next
            ' The text is the current option's enum name, which matches one of the item strings
            ' added above.
            .Text = Default1.objOptions.Involute_Precision.ToString
            ' The control is linked to the options object, and PropertyName holds the member name
            ' it corresponds to, for example Involute_Precision.
            .Components.Add(Default1.objOptions)
            .PropertyName = "Involute_Precision"
            .FontStyle = FontStyle.Regular
        End With
        columnY = columnY + columnSpacingY

        Dim ctrlLabel2 As New LabelKC
        colControlsOptions.Add(ctrlLabel2)
        With ctrlLabel2
            .Text = Default1.objOptions.Language.Decimal_Places.ToString + ":"
            .PropertyName = "Decimal_Places"
            .Left = optionsColumn1
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        colControlsOptions.Add(cboDecimalPlaces)
        With cboDecimalPlaces
            .Left = optionsColumn1
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(Options.enmDecimalPlaces))
                .Items.Add(item)
            Next
            .Text = Default1.objOptions.Decimal_Places.ToString
            .Components.Add(Default1.objOptions)
            .PropertyName = "Decimal_Places"
            .FontStyle = FontStyle.Regular
        End With
        columnY = columnY + columnSpacingY


        Dim ctrlLabel3 As New LabelKC
        colControlsOptions.Add(ctrlLabel3)
        With ctrlLabel3
            .Text = Default1.objOptions.Language.Default_Units.ToString + ":"
            .PropertyName = "Default_Units"
            .Left = optionsColumn1
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        colControlsOptions.Add(cboDefaultUnits)
        With cboDefaultUnits
            .Left = optionsColumn1
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(ciUnits))
                .Items.Add(item)
            Next
            .Text = Default1.objOptions.Default_Units.ToString
            .Components.Add(Default1.objOptions)
            .PropertyName = "Default_Units"
            .FontStyle = FontStyle.Regular
        End With
        columnY = columnY + columnSpacingY


        Dim ctrlLabel4 As New LabelKC
        colControlsOptions.Add(ctrlLabel4)
        With ctrlLabel4
            .Text = Default1.objOptions.Language.Line_Weight.ToString + ":"
            .PropertyName = "Line_Weight"
            .Left = optionsColumn1
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        colControlsOptions.Add(cboLineWeight)
        With cboLineWeight
            .Left = optionsColumn1
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(Options.LineWeight))
                .Items.Add(item)
            Next
            ' The starting text is the enum's second value, so Options.LineWeight needs at least
            ' two members or this index throws.
            .Text = cboLineWeight.Items(1).ToString
            .Components.Add(Default1.objOptions.Style)
            ' Unlike the combos above, this one is linked to objOptions.Style, and its
            ' PropertyName is the control's own name rather than an options member name.
            .PropertyName = "cboLineWeight"
            .FontStyle = FontStyle.Regular
        End With
        columnY = columnY + columnSpacingY


        Dim ctrlLabel5 As New LabelKC
        colControlsOptions.Add(ctrlLabel5)
        With ctrlLabel5
            .Text = Default1.objOptions.Language.Image_Quality.ToString + ":"
            .PropertyName = "Image_Quality"
            .Left = optionsColumn1
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        colControlsOptions.Add(cboImageQuality)
        With cboImageQuality
            .Left = optionsColumn1
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(Options.Smoothing))
                .Items.Add(item)
            Next
            .Text = cboImageQuality.Items(1).ToString
            .Components.Add(Default1.objOptions)
            .PropertyName = "cboImageQuality"
            .FontStyle = FontStyle.Regular
        End With
        columnY = columnY + columnSpacingY


        Dim ctrlLabel6 As New LabelKC
        colControlsOptions.Add(ctrlLabel6)
        With ctrlLabel6
            .Text = Default1.objOptions.Language.Max_Number_of_Teeth
            .PropertyName = "Max_Number_of_Teeth"
            .Left = optionsColumn1
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        Dim ctrlText6 As New TextBoxKC
        colControlsOptions.Add(ctrlText6)
        With ctrlText6
            .IsReadOnly = False
            ' A TextBoxKC is created new on every call, so its text always starts from the stored
            ' Max_Number_of_Teeth value.
            .Text = Default1.objOptions.Max_Number_of_Teeth
            .Top = columnY
            .Left = optionsColumn1
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(Default1.objOptions)
            .PropertyName = "Max_Number_of_Teeth"
        End With
        columnY = columnY + columnSpacingY

        Dim ctrlLabel7 As New LabelKC
        colControlsOptions.Add(ctrlLabel7)
        With ctrlLabel7
            .Text = Default1.objOptions.Language.Language_Selector.ToString + ":"
            .PropertyName = "Language_Selector"
            .Left = optionsColumn1
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        colControlsOptions.Add(cboLanguages)
        With cboLanguages
            .Left = optionsColumn1
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(Languages))
                .Items.Add(item)
            Next
            .Text = Default1.objOptions.CurrentLanguage.ToString
            .Components.Add(Default1.objOptions)
            .PropertyName = "Language_Selector"
            .FontStyle = FontStyle.Regular
        End With
        columnY = columnY + columnSpacingY
        ' The half row is 21 / 2 = 10.5. Storing 354 + 10.5 in an Int16 rounds half to even, which
        ' gives 364, so the checkbox sits at y 364.
        columnY = columnY + columnSpacingY / 2


        ' The checkbox is set back to unchecked each time the controls are rebuilt, whatever its
        ' state was before.
        colControlsOptions.Add(chkEnableLabelEdit)
        With chkEnableLabelEdit
            .Left = optionsColumn1
            .Top = columnY
            .Text = "Enable Label Edit (Ctrl key)"
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(Default1.objOptions)
            .PropertyName = "chkEnableLabelEdit"
            .VisibleEnabledOnExpandedOnly = False
            .Checked = False
            .Enabled = True
        End With
        columnY = columnY + columnSpacingY

        Dim ctrlButtonTxt2 As New ButtonTxtKC
        colControlsOptions.Add(ctrlButtonTxt2)
        With ctrlButtonTxt2
            .Text1 = "Save Currect Language"
            .Text2 = ""
            .Width = defaultWidth * 2
            .Height = 22
            ' The save button is linked to objFormControls rather than the options object, and
            ' UniqueName is the key that identifies which button it is.
            .Components.Add(objFormControls)
            .PropertyName = "Save_Language"
            .UniqueName = "Save_Language"
            .Left = optionsColumn1
            .Top = columnY
        End With


        ' Column 2 starts again at y = 60, so the font label is at 63 and its combo at 81, level
        ' with column 1's first pair.
        columnY = 60

        Dim objCtrlLabelFontStyle As New LabelKC
        colControlsOptions.Add(objCtrlLabelFontStyle)
        With objCtrlLabelFontStyle
            .Text = Default1.objOptions.Language.Font_Options.ToString + ":"
            .PropertyName = "Font_Options"
            .Left = optionsColumn2
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        ' These style combos are new local instances each call, so they start with no items and
        ' need no earlier state.
        Dim ctrlComboBoxFontStyle As New ComboBoxKC
        colControlsOptions.Add(ctrlComboBoxFontStyle)
        With ctrlComboBoxFontStyle
            .Left = optionsColumn2
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(FontOptions))
                .Items.Add(item)
            Next
            ' The text is a prompt, not one of the enum items, so nothing appears selected until
            ' the user picks an option.
            .Text = "Select a font option"
            .Components.Add(Default1.objOptions.Style)
            .PropertyName = "cboFontOptions"
            .FontStyle = FontStyle.Regular
        End With
        columnY = columnY + columnSpacingY

        Dim objCtrlLabelColorsStyle As New LabelKC
        colControlsOptions.Add(objCtrlLabelColorsStyle)
        With objCtrlLabelColorsStyle
            .Text = Default1.objOptions.Language.Color_Options.ToString + ":"
            .PropertyName = "Color_Options"
            .Left = optionsColumn2
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        Dim ctrlComboBoxColorsStyle As New ComboBoxKC
        colControlsOptions.Add(ctrlComboBoxColorsStyle)
        With ctrlComboBoxColorsStyle
            .Left = optionsColumn2
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(ColorOptions))
                .Items.Add(item)
            Next
            .Text = "Select a color option"
            .Components.Add(Default1.objOptions.Style)
            .PropertyName = "cboColorsOption"
            .FontStyle = FontStyle.Regular
        End With
        ' Adding 31 instead of 21 leaves extra space before the gradient label. Here 123 + 31 puts
        ' the label at 154, with no +3 offset.
        columnY = columnY + (columnSpacingY + 10)

        Dim ctrlSliderAOAColorGradient As New LabelKC
        colControlsOptions.Add(ctrlSliderAOAColorGradient)
        With ctrlSliderAOAColorGradient
            .Text = Default1.objOptions.Language.Gradient_Control.ToString
            .PropertyName = "Gradient_Control"
            .Left = optionsColumn2
            .Top = columnY
        End With
        ' Adding 11 places the slider just below its label: 154 + 11 = 165, and with the +5 below
        ' the slider top is 170.
        columnY = columnY + (columnSpacingY - 10)

        colControlsOptions.Add(slrColorGradient)
        With slrColorGradient
            ' NameOf keeps UniqueName equal to the field's name even if the field is renamed.
            .UniqueName = NameOf(slrColorGradient)
            .ForeColor = Color.LightSteelBlue
            .SliderColor = Color.DodgerBlue
            .Left = optionsColumn2
            ' The slider is 25 pixels tall, taller than a 21-pixel row, so it extends past the
            ' next row step.
            .Top = columnY + 5
            .Height = 25
            .Width = defaultWidth * 2
        End With
        columnY = columnY + columnSpacingY

        ' Two steps here (21 then 31) move the cursor from 165 to 217, which becomes the top of
        ' the Save button; one more pair of rows puts the Load button at 259.
        columnY = columnY + (columnSpacingY + 10)
        Dim ctrlButtonTxt3 As New ButtonTxtKC
        colControlsOptions.Add(ctrlButtonTxt3)
        With ctrlButtonTxt3
            .Text1 = "Save Color & Font Style"
            .Text2 = ""
            .Width = defaultWidth * 2
            .Height = 24
            .Components.Add(objFormControls)
            .PropertyName = "Save_Color_Font_Style"
            .UniqueName = "Save_Color_Font_Style"
            .Left = optionsColumn2
            .Top = columnY
        End With
        columnY = columnY + columnSpacingY

        columnY = columnY + columnSpacingY

        Dim ctrlButtonTxt4 As New ButtonTxtKC
        colControlsOptions.Add(ctrlButtonTxt4)
        With ctrlButtonTxt4
            .Text1 = "Load Color & Font Style"
            .Text2 = ""
            .Width = defaultWidth * 2
            .Height = 24
            .Components.Add(objFormControls)
            .PropertyName = "Load_Color_Font_Style"
            .UniqueName = "Load_Color_Font_Style"
            .Left = optionsColumn2
            .Top = columnY
        End With


        ' Column 3 restarts at y = 60, like columns 1 and 2.
        columnY = 60

        Dim ctrlLabelCADVersion As New LabelKC
        colControlsOptions.Add(ctrlLabelCADVersion)
        With ctrlLabelCADVersion
            .Text = Default1.objOptions.Language.CAD_Version.ToString + ":"
            .PropertyName = "CAD_Version"
            .Left = optionsColumn3
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        colControlsOptions.Add(cboCADVersion)
        With cboCADVersion
            .Left = optionsColumn3
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(Options.SWVersion))
                .Items.Add(item)
            Next
            ' The initial CAD version text is the second enum value, which requires
            ' Options.SWVersion to have at least two members.
            .Text = cboCADVersion.Items(1).ToString
            .Components.Add(Default1.objOptions)
            .PropertyName = "cboCADVersion"
            .FontStyle = FontStyle.Regular
        End With
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        ' This checkbox belongs to DefaultGTX and is reset to checked on every rebuild. It sits 4
        ' pixels below the cursor, at 123 + 4 = 127.
        colControlsOptions.Add(DefaultGTX.chkConstrainInvoluteSketch)
        With DefaultGTX.chkConstrainInvoluteSketch
            .Left = optionsColumn3
            .Top = columnY + 4
            .Text = Default1.objOptions.Language.Constrain_Involute_Sketch.ToString
            .Width = defaultWidth * 2
            .Height = 12
            .Components.Add(Default1.objOptions)
            .PropertyName = "chkConstrainInvoluteSketch"
            .VisibleEnabledOnExpandedOnly = False
            .Checked = True
            .Enabled = True
        End With
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim ctrlLabel9 As New LabelKC
        colControlsOptions.Add(ctrlLabel9)
        With ctrlLabel9
            .Text = Default1.objOptions.Language.Assembly_Template_File.ToString + ":"
            .PropertyName = "Assembly_Template_File"
            .Top = columnY + 3
            .Left = optionsColumn3
        End With
        columnY = columnY + columnSpacingY

        colControlsOptions.Add(txtAssemblyTemplateFile)
        With txtAssemblyTemplateFile
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            ' The text box starts smallColumnWidth to the right of the column and is narrowed by
            ' the same amount: x 540, width 150. Together with the 10-wide side button at x 530,
            ' the pair spans the usual 160 pixels.
            .Left = optionsColumn3 + smallColumnWidth
            .Width = defaultWidth * 2 - smallColumnWidth
            ' 1.5 rows is 31.5, and CInt rounds half to even, so the height is 32. The side button
            ' uses the same expression, so both are the same height.
            .Height = CInt(defaultHeight * 1.5)
            .Components.Add(Default1.objOptions)
            .PropertyName = "txtAssemblyTemplateFile"
        End With

        ' The browse button fills the 10-pixel gap to the left of the text box and shares its Top,
        ' so the two line up as one control.
        Dim ctrlSideButtonAssemblyDirectory As New SideButtonKC
        colControlsOptions.Add(ctrlSideButtonAssemblyDirectory)
        With ctrlSideButtonAssemblyDirectory
            .Width = smallColumnWidth
            .Left = optionsColumn3
            .Top = columnY
            .Height = CInt(defaultHeight * 1.5)
            .Components.Add(Default1.objOptions)
            .UniqueName = "btnAssemblyTemplateFile"
            .ArrowInCenter = True
            .MouseOverText = "Browse Assembly Template File"
        End With
        ' Two row steps follow the 32-pixel-tall text box; 42 pixels is enough to keep the next
        ' label from overlapping it.
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim ctrlLabel10 As New LabelKC
        colControlsOptions.Add(ctrlLabel10)
        With ctrlLabel10
            .Text = Default1.objOptions.Language.Part_Template_File.ToString + ":"
            .PropertyName = "Part_Template_File"
            .Top = columnY + 3
            .Left = optionsColumn3
        End With
        columnY = columnY + columnSpacingY

        colControlsOptions.Add(txtPartTemplateFile)
        With txtPartTemplateFile
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = optionsColumn3 + smallColumnWidth
            .Width = defaultWidth * 2 - smallColumnWidth
            .Height = CInt(defaultHeight * 1.5)
            .Components.Add(Default1.objOptions)
            .PropertyName = "txtPartTemplateFile"
        End With

        Dim ctrlSideButtonPart2 As New SideButtonKC
        colControlsOptions.Add(ctrlSideButtonPart2)
        With ctrlSideButtonPart2
            .Width = smallColumnWidth
            .Left = optionsColumn3
            .Top = columnY
            .Height = CInt(defaultHeight * 1.5)
            .Components.Add(Default1.objOptions)
            .UniqueName = "btnPartTemplateFile"
            .ArrowInCenter = True
            .MouseOverText = "Browse Part Template File"
        End With
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim ctrlLabel40 As New LabelKC
        colControlsOptions.Add(ctrlLabel40)
        With ctrlLabel40
            .Text = Default1.objOptions.Language.Tooth_Creation.ToString + ":"
            .PropertyName = "Tooth_Creation"
            .Left = optionsColumn3
            .Top = columnY + 3
        End With
        columnY = columnY + columnSpacingY

        colControlsOptions.Add(cboToothCreation)
        With cboToothCreation
            .Left = optionsColumn3
            .Top = columnY
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Items.Clear()
            For Each item In System.Enum.GetValues(GetType(Options.enmToothCreation))
                .Items.Add(item)
            Next
            ' Tooth creation also starts on the enum's second value, so Options.enmToothCreation
            ' must have at least two members for this index to work.
            .Text = cboToothCreation.Items(1).ToString
            .Components.Add(Default1.objOptions)
            .PropertyName = "Tooth_Creation"
            .FontStyle = FontStyle.Regular
        End With
        columnY = columnY + columnSpacingY
    End Sub

End Module
