Partial Module CreateControls
    ''' <summary>
    ''' Builds every control of the spline screen into colControlsSplines in four columns: shared
    ''' inputs on the left, internal and external values side by side, then coefficients and
    ''' visibility, then vertical buttons at the right edge. colControlsSplines must already exist,
    ''' because the Nothing check guards only Clear and every Add below needs a live collection.
    ''' </summary>
    Public Sub CreateControlsSplines()
        ' The twelve builders take no arguments and nothing they return is used here, so anything
        ' they set up can reach this method only through state outside it. The two shared pieces
        ' this layout uses, colControlsSplines and columnY, are both reset further down, so this
        ' layout does not depend on anything the builders leave in them.
        CreateControlsSplinesExpCAD()
        CreateControlsSplinesExpAnnotate()
        CreateControlsSplinesExpGoNoGo()
        CreateControlsSplinesExpGoNoGoINT()
        CreateControlsSplinesExpGoNoGoEXT()
        CreateControlsSplinesExpChart()
        CreateControlsSplinesInternalExpInspect()
        CreateControlsSplinesExternalExpInspect()
        CreateControlsSplinesExpOptions()
        CreateControlsSplinesExpDiameters()
        CreateControlsSplineEXTTipRadius()
        CreateControlsSplinesExpWidths()

        ' This Clear runs after the CreateControlsSplinesExp builders above, so anything those
        ' calls placed in colControlsSplines does not survive it. Keep additions for this screen
        ' below this line.
        If colControlsSplines IsNot Nothing Then colControlsSplines.Clear()

        ' This is the width of the small arrow buttons. Each side button below sets its Width from
        ' this value before it computes Left. Changing the value therefore moves every button left
        ' or right so that its right edge still touches the field it sits beside.
        Dim intSideButtonWidth As Int16 = 10
        ' Despite the name, this is used as an X position and never as a width. The value fields
        ' of the first column start at 200, and each first-column label starts intLabelWidth to
        ' the left of that.
        Dim intControlWidth As Int16 = 200
        ' columnY is the top edge of the next row and is not declared in this method, so it lives
        ' outside it. Setting it to 45 here discards whatever value the builder calls above left
        ' in it. Each row then moves it down by columnSpacingY.
        columnY = 45
        ' This label width applies to the first column only. It is set to 120 before the second
        ' block, and every label's Left reads the value current at the moment that label is
        ' placed.
        Dim intLabelWidth As Int16 = 170

        ' The control is added to colControlsSplines first and configured afterwards. Every
        ' control in this method follows that same add-then-set order.
        Dim lblINTSplineStandardDesign As New LabelKC
        colControlsSplines.Add(lblINTSplineStandardDesign)


        'Spline_Standard
        lblINTSplineStandardDesign.Text = objOptions.Language.Spline_Standard.ToString & ":"
        ' Each label's PropertyName matches the objOptions.Language member its text comes from.
        ' The field's PropertyName names a different property (here "Standard"), so the two names
        ' are not interchangeable.
        lblINTSplineStandardDesign.PropertyName = "Spline_Standard"
        ' The first row starts at 45, the value columnY was just given.
        lblINTSplineStandardDesign.Top = columnY
        ' Labels and full-width lists start at 200 - 170 = 30. A full-width list is defaultWidth +
        ' 170 wide, so its right edge lands at 200 + defaultWidth, the same as the value fields
        ' that start at 200.
        lblINTSplineStandardDesign.Left = intControlWidth - intLabelWidth
        ' For the three lists the label takes a row of its own, so columnY moves down before the
        ' list is placed. The rows further down put label and field on one row instead.
        columnY += columnSpacingY

        ' The list goes on the row below its label and at the same left edge, so label and list
        ' form a stacked pair rather than sitting side by side.
        Dim cboINTSplineStandard As New ComboBoxKC
        colControlsSplines.Add(cboINTSplineStandard)
        With cboINTSplineStandard
            .Left = intControlWidth - intLabelWidth
            .Top = columnY
            .Width = defaultWidth + intLabelWidth
            .Height = defaultHeight
            .Items.Clear()

            ' The items are the boxed enum values themselves, so SelectedItem is the enum, not its
            ' text. Enum.GetValues returns them ordered by value, not by declaration.
            For Each objStandard In [Enum].GetValues(GetType(SplineInherit.InternationalStandard))
                ' Every value of the enum becomes an item, so a member added to
                ' SplineInherit.InternationalStandard shows up in this list without any change
                ' here.
                .Items.Add(objStandard)
            Next

            ' Registered with both spline objects, so this single field serves the internal and
            ' external spline alike. Fields meant for one side register only that side's object.
            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)

            .PropertyName = "Standard"
            ' The lists set FontStyle.Regular explicitly. The text fields further down set no font
            ' style at all.
            .FontStyle = FontStyle.Regular
        End With
        ' The standard group takes the label row, the list row and the 5 px gap, that is 2 ×
        ' columnSpacingY + 5. The root-and-fit label therefore starts at 45 + 2 × columnSpacingY +
        ' 5.
        columnY += columnSpacingY
        ' An extra 5 px gap separates groups of rows, and the same pattern recurs below.
        columnY += 5


        ' Root and fit repeats the stacked label-and-list pattern of the standard group. The next
        ' group starts a further 2 × columnSpacingY + 5 lower.
        Dim lblINTSplineRootAndFit As New LabelKC
        colControlsSplines.Add(lblINTSplineRootAndFit)


        'Root_and_Fit
        lblINTSplineRootAndFit.Text = objOptions.Language.Root_and_Fit.ToString & ":"
        lblINTSplineRootAndFit.PropertyName = "Root_and_Fit"
        lblINTSplineRootAndFit.Top = columnY
        lblINTSplineRootAndFit.Left = intControlWidth - intLabelWidth
        columnY += columnSpacingY

        Dim cboINTRootAndFit As New ComboBoxKC
        colControlsSplines.Add(cboINTRootAndFit)
        With cboINTRootAndFit
            .Left = intControlWidth - intLabelWidth
            .Top = columnY
            .Width = defaultWidth + intLabelWidth
            .Height = defaultHeight
            .Items.Clear()

            ' The items are the SplineInherit.RootAndFit values, which come from the same
            ' container as the standard list. As with that list, the entries are enum values
            ' rather than text.
            For Each objStyle In [Enum].GetValues(GetType(SplineInherit.RootAndFit))
                .Items.Add(objStyle)
            Next

            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)

            ' Here the list and its label share the name "Root_and_Fit". The standard pair uses
            ' two different names.
            .PropertyName = "Root_and_Fit"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 5


        ' Manufacturing method is the last of the three stacked label-and-list groups. From Units
        ' onward, each label and its field share one row.
        Dim lblINTSplineManufacturingMethod As New LabelKC
        colControlsSplines.Add(lblINTSplineManufacturingMethod)


        'Manufacturing_Method_DIN_only
        lblINTSplineManufacturingMethod.Text = objOptions.Language.Manufacturing_Method_DIN_only.ToString & ":"
        ' The label's name keeps the "_only" suffix of its language member. The list below is tied
        ' to "Manufacturing_Method_DIN", so the two names differ by that suffix.
        lblINTSplineManufacturingMethod.PropertyName = "Manufacturing_Method_DIN_only"
        lblINTSplineManufacturingMethod.Top = columnY
        lblINTSplineManufacturingMethod.Left = intControlWidth - intLabelWidth
        columnY += columnSpacingY

        Dim cboINTManufacturingMethod As New ComboBoxKC
        colControlsSplines.Add(cboINTManufacturingMethod)
        With cboINTManufacturingMethod
            .Left = intControlWidth - intLabelWidth
            .Top = columnY
            .Width = defaultWidth + intLabelWidth
            .Height = defaultHeight
            .Items.Clear()

            ' The items come from SplineExternal.ManufacturingMethod, unlike the two lists above,
            ' whose enums come from SplineInherit.
            For Each objStyle In [Enum].GetValues(GetType(SplineExternal.ManufacturingMethod))
                .Items.Add(objStyle)
            Next

            ' Only objSplineEXT is registered and the enum comes from SplineExternal, so this list
            ' belongs to the external spline alone.
            .Components.Add(objSplineEXT)

            .PropertyName = "Manufacturing_Method_DIN" 'never add this property to objoptions
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 5


        'Units
        Dim lblSplineUnits As New LabelKC
        ' Units is the first label that shares its row with its field. For that reason columnY is
        ' not advanced between this label and the list.
        colControlsSplines.Add(lblSplineUnits)
        lblSplineUnits.Text = objOptions.Language.Units.ToString & ":"
        lblSplineUnits.PropertyName = "Units"
        ' The 3 px offset lines the label text up with the field that shares its row.
        lblSplineUnits.Top = columnY + 3
        ' The label starts at 200 - 170 = 30, like every label in the first column.
        lblSplineUnits.Left = intControlWidth - intLabelWidth


        Dim cboSplineUnits As New ComboBoxKC
        colControlsSplines.Add(cboSplineUnits)
        With cboSplineUnits
            ' Unlike the lists above, Units sits on its label's row and starts at 200, the value
            ' column.
            .Left = intControlWidth
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()

            ' Each ciUnits value becomes an item, so the list reflects that enum as it stands.
            For Each objStyle In [Enum].GetValues(GetType(ciUnits))
                .Items.Add(objStyle)
            Next

            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)

            .PropertyName = "Units"
            .FontStyle = FontStyle.Regular
        End With
        ' Units gets one row plus the 5 px gap, so the pitch rows below start 5 px lower than a
        ' plain row step would put them.
        columnY += columnSpacingY
        columnY += 5


        'Diametral_Pitch
        Dim lblSplineDP As New LabelKC
        ' The rows from diametral pitch down to pressure angle are single-row label-and-field
        ' pairs. No group gap separates them.
        colControlsSplines.Add(lblSplineDP)
        lblSplineDP.Text = objOptions.Language.Diametral_Pitch.ToString & ":"
        lblSplineDP.PropertyName = "Diametral_Pitch"
        lblSplineDP.Left = intControlWidth - intLabelWidth
        lblSplineDP.Top = columnY + 3

        Dim txtSplineDP As New TextBoxKC
        colControlsSplines.Add(txtSplineDP)
        With txtSplineDP
            ' Each text field in this method starts with empty text. Among the value inputs, only
            ' the teeth count is given a starting value.
            .Text = ""
            .Top = columnY
            .Left = intControlWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)
            ' The field's name reverses the word order of its label ("Pitch_Diametral" against
            ' "Diametral_Pitch"). The label's name follows its language member, while the field's
            ' names what the field is tied to.
            .PropertyName = "Pitch_Diametral"
            ' Every text field in the first column gets TabIndex 1 and the teeth count gets 3.
            ' TabIndex alone therefore does not order these text fields among themselves.
            .TabIndex = 1
        End With
        columnY += columnSpacingY

        'Diametral_Pitch_Stub
        Dim lblSplineDPStub As New LabelKC
        colControlsSplines.Add(lblSplineDPStub)
        lblSplineDPStub.Text = objOptions.Language.Diametral_Pitch_Stub.ToString & ":"
        ' The stub row follows the plain diametral pitch row directly, with the same layout and
        ' the same two spline objects.
        lblSplineDPStub.PropertyName = "Diametral_Pitch_Stub"
        lblSplineDPStub.Left = intControlWidth - intLabelWidth
        lblSplineDPStub.Top = columnY + 3

        Dim txtSplineDPStub As New TextBoxKC
        colControlsSplines.Add(txtSplineDPStub)
        With txtSplineDPStub
            .Text = ""
            .Top = columnY
            .Left = intControlWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)
            ' The name adds "_Stub" to the reversed form "Pitch_Diametral" used one row above.
            .PropertyName = "Pitch_Diametral_Stub"
            .TabIndex = 1
        End With
        columnY += columnSpacingY


        'Module_
        Dim lblSplineModule As New LabelKC
        colControlsSplines.Add(lblSplineModule)
        lblSplineModule.Text = objOptions.Language.Module_.ToString & ":"
        lblSplineModule.PropertyName = "Module_"
        lblSplineModule.Left = intControlWidth - intLabelWidth
        lblSplineModule.Top = columnY + 3

        Dim txtSplineModule As New TextBoxKC
        colControlsSplines.Add(txtSplineModule)
        With txtSplineModule
            .Text = ""
            .Top = columnY
            .Left = intControlWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)
            ' This field is tied to "Modular", which differs from both its label's name "Module_"
            ' and the language member the label reads.
            .PropertyName = "Modular"
            .TabIndex = 1
        End With
        columnY += columnSpacingY


        'Circular_Pitch
        Dim lblSplineCP As New LabelKC
        colControlsSplines.Add(lblSplineCP)
        lblSplineCP.Text = objOptions.Language.Circular_Pitch.ToString & ":"
        lblSplineCP.PropertyName = "Circular_Pitch"
        lblSplineCP.Left = intControlWidth - intLabelWidth
        lblSplineCP.Top = columnY + 3

        Dim txtSplineCP As New TextBoxKC
        colControlsSplines.Add(txtSplineCP)
        With txtSplineCP
            .Text = ""
            .Top = columnY
            .Left = intControlWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)
            ' The same reversal as diametral pitch applies here: the field uses "Pitch_Circular"
            ' while the label uses "Circular_Pitch".
            .PropertyName = "Pitch_Circular"
            .TabIndex = 1
        End With
        columnY += columnSpacingY

        'Number of Teeth
        Dim lblNT As New LabelKC
        colControlsSplines.Add(lblNT)
        lblNT.Text = objOptions.Language.Number_of_Teeth.ToString & ":"
        lblNT.PropertyName = "Number_of_Teeth"
        lblNT.Left = intControlWidth - intLabelWidth
        lblNT.Top = columnY + 3

        ' The teeth count uses a numeric up-down control instead of a text field. It is the only
        ' such control on this screen.
        Dim nudNT As New NumericUpDownBoxKC
        colControlsSplines.Add(nudNT)
        With nudNT
            ' The starting count of 20 is assigned before either spline object is added to
            ' Components.
            .intValue = 20
            .Left = intControlWidth
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)
            .PropertyName = "Number_of_teeth"
            ' TabIndex 3 sets the teeth count apart from the surrounding text fields, which all
            ' use 1.
            .TabIndex = 3
        End With
        columnY += columnSpacingY


        'Pitch_Diameter
        Dim lblSplinePD As New LabelKC
        colControlsSplines.Add(lblSplinePD)
        lblSplinePD.Text = objOptions.Language.Pitch_Diameter.ToString & ":"
        lblSplinePD.PropertyName = "Pitch_Diameter"
        lblSplinePD.Left = intControlWidth - intLabelWidth
        lblSplinePD.Top = columnY + 3

        Dim txtSplinePD As New TextBoxKC
        colControlsSplines.Add(txtSplinePD)
        With txtSplinePD
            .Text = ""
            .Top = columnY
            .Left = intControlWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)
            ' Again the words are reversed: the field uses "Diameter_Pitch" and its label
            ' "Pitch_Diameter".
            .PropertyName = "Diameter_Pitch"
            .TabIndex = 1
        End With
        columnY += columnSpacingY

        'Diameter_Nominal_SAE
        Dim lblDiameterNominalSAE As New LabelKC
        colControlsSplines.Add(lblDiameterNominalSAE)
        lblDiameterNominalSAE.Text = objOptions.Language.Diameter_Nominal_SAE.ToString & ":"
        lblDiameterNominalSAE.PropertyName = "Diameter_Nominal_SAE"
        lblDiameterNominalSAE.Left = intControlWidth - intLabelWidth
        lblDiameterNominalSAE.Top = columnY + 3

        Dim txtDiameterNominalSAE As New TextBoxKC
        colControlsSplines.Add(txtDiameterNominalSAE)
        With txtDiameterNominalSAE
            .Text = ""
            .Top = columnY
            .Left = intControlWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)
            ' Here the label and the field both use "Diameter_Nominal_SAE".
            .PropertyName = "Diameter_Nominal_SAE"
            .TabIndex = 1
        End With
        columnY += columnSpacingY


        'Pressure Angle
        Dim lblPA As New LabelKC
        colControlsSplines.Add(lblPA)
        lblPA.Text = objOptions.Language.Pressure_Angle.ToString & ":"
        lblPA.PropertyName = "Pressure_Angle"
        lblPA.Left = intControlWidth - intLabelWidth
        lblPA.Top = columnY + 3

        Dim txtPA As New TextBoxKC
        colControlsSplines.Add(txtPA)
        With txtPA
            .Text = ""
            .Top = columnY
            .Left = intControlWidth
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)
            ' The pressure angle field and its label share the name "Pressure_Angle", as the
            ' nominal diameter pair does.
            .PropertyName = "Pressure_Angle"
            .TabIndex = 1
        End With
        columnY += columnSpacingY


        'Designation
        Dim lblSplineDesignationINT As New LabelKC
        colControlsSplines.Add(lblSplineDesignationINT)


        'designation
        lblSplineDesignationINT.Text = objOptions.Language.Internal_Designation.ToString & ":"
        lblSplineDesignationINT.PropertyName = "Internal_Designation"
        lblSplineDesignationINT.Left = intControlWidth - intLabelWidth
        ' Unlike the three list labels, this label keeps the 3 px offset even though its field
        ' goes on the next row, so it sits 3 px lower within its own row.
        lblSplineDesignationINT.Top = columnY + 3
        columnY += columnSpacingY

        Dim txtSplineDesignationINT As New TextBoxKC
        colControlsSplines.Add(txtSplineDesignationINT)
        With txtSplineDesignationINT
            ' The designation is read-only, so it can only be displayed and not typed. It spans
            ' the full first-column width, like the lists.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intControlWidth - intLabelWidth
            .Width = defaultWidth + intLabelWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Both designation fields use the PropertyName "Designation" and are told apart only
            ' by the spline object each registers: objSplineINT here and objSplineEXT below. Keep
            ' each to a single object.
            .PropertyName = "Designation"
            .TabIndex = 1
            ' FontSize 10 is set on the two designation fields only. No other text field in this
            ' method sets a font size.
            .FontSize = 10
        End With
        columnY += columnSpacingY


        'Designation
        Dim lblSplineDesignationEXT As New LabelKC
        colControlsSplines.Add(lblSplineDesignationEXT)


        'designation
        lblSplineDesignationEXT.Text = objOptions.Language.External_Designation.ToString & ":"
        ' The external designation mirrors the internal one: a label row followed by a read-only
        ' full-width field.
        lblSplineDesignationEXT.PropertyName = "External_Designation"
        lblSplineDesignationEXT.Left = intControlWidth - intLabelWidth
        lblSplineDesignationEXT.Top = columnY + 3
        columnY += columnSpacingY

        Dim txtSplineDesignationEXT As New TextBoxKC
        colControlsSplines.Add(txtSplineDesignationEXT)
        With txtSplineDesignationEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intControlWidth - intLabelWidth
            .Width = defaultWidth + intLabelWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Designation"
            .TabIndex = 1
            .FontSize = 10
        End With
        ' This final advance of the first column is never read, because columnY is set back to 45
        ' right after for the second block.
        columnY += columnSpacingY

        ' The second block starts back at the top (columnY 45) in two columns: internal at X = 420
        ' and external at X2 = 420 + columnSpacingX. Row labels sit at X - 120 = 300.
        Dim X As Int16 = 420 'spline X coordinate
        ' X2 follows X by columnSpacingX. For example, with a spacing of 100 the external column
        ' would start at 520.
        Dim X2 As Int16 = X + columnSpacingX
        ' Resetting to 45 puts the headings level with the first row of the first column, the
        ' standard label.
        columnY = 45
        ' This must come before any label of the second block, because each label reads
        ' intLabelWidth at the moment it is placed.
        intLabelWidth = 120

        'add Labels INTERNAL and EXTERNAL
        Dim lblSplineIntHead As New LabelKC
        colControlsSplines.Add(lblSplineIntHead)
        ' A heading's text has no ":" appended, unlike the row labels.
        lblSplineIntHead.Text = objOptions.Language.INTERNAL.ToString
        lblSplineIntHead.PropertyName = "INTERNAL"
        ' "/" is floating-point division, so CShort is needed to store the centre as Int16, and it
        ' rounds halves to even. For example, a defaultWidth of 75 gives 420 + 37.5 = 457.5,
        ' stored as 458.
        lblSplineIntHead.Left = CShort(X + (defaultWidth / 2))
        lblSplineIntHead.Text_Alignment = TextAlignment.Center
        lblSplineIntHead.Top = columnY
        lblSplineIntHead.FontSize = 14

        Dim lblSplineExtHead As New LabelKC
        colControlsSplines.Add(lblSplineExtHead)
        lblSplineExtHead.Text = objOptions.Language.EXTERNAL.ToString
        lblSplineExtHead.PropertyName = "EXTERNAL"
        ' The external heading is centred the same way. For example, a defaultWidth of 80 and a
        ' columnSpacingX of 100 give 520 + 40 = 560, with no rounding needed.
        lblSplineExtHead.Left = CShort(X2 + (defaultWidth / 2))
        lblSplineExtHead.Text_Alignment = TextAlignment.Center
        lblSplineExtHead.Top = columnY
        lblSplineExtHead.FontSize = 14
        ' Both headings share one row, so a single advance moves below them.
        columnY += columnSpacingY

        'add Face Width control
        Dim txtSplineFWInt As New TextBoxKC
        ' In each two-column row the internal field is added first, then the shared label, then
        ' the external field.
        colControlsSplines.Add(txtSplineFWInt)
        With txtSplineFWInt
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Both face-width fields use the name "Face_Width". They are told apart only by the
            ' spline object each registers.
            .PropertyName = "Face_Width"
            ' Throughout the second block, internal fields use TabIndex 3 and external fields use
            ' 4.
            .TabIndex = 3
        End With

        'add Face Width lbl
        Dim lblSplineFW As New LabelKC
        colControlsSplines.Add(lblSplineFW)
        ' The label reads the language member Length even though both fields are tied to
        ' "Face_Width".
        lblSplineFW.Text = objOptions.Language.Length.ToString & ":"
        lblSplineFW.PropertyName = "Length"
        lblSplineFW.Top = columnY + 3
        ' One label serves both the internal and external field of the row, placed left of the
        ' internal column.
        lblSplineFW.Left = X - intLabelWidth

        'add Face Width control
        Dim txtSplineFWExt As New TextBoxKC
        colControlsSplines.Add(txtSplineFWExt)
        With txtSplineFWExt
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Face_Width"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        'add Major Diameter label and controls
        Dim txtSplineMajorDiaMinimumInt As New TextBoxKC
        ' This row pairs different limits: the internal field is tied to "Diameter_Major_Minimum"
        ' and the external field to "Diameter_Major_Maximum".
        colControlsSplines.Add(txtSplineMajorDiaMinimumInt)
        With txtSplineMajorDiaMinimumInt
            ' From this row down, the diameter fields are read-only and only display their values.
            .IsReadOnly = True
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Diameter_Major_Minimum"
            .TabIndex = 3
        End With

        Dim lblSplineMajorDia As New LabelKC
        colControlsSplines.Add(lblSplineMajorDia)
        lblSplineMajorDia.Text = objOptions.Language.Major_Diameter.ToString & ":"
        lblSplineMajorDia.PropertyName = "Major_Diameter"
        lblSplineMajorDia.Top = columnY + 3
        lblSplineMajorDia.Left = X - intLabelWidth

        Dim txtSplineMajorDiaMaximumExt As New TextBoxKC
        colControlsSplines.Add(txtSplineMajorDiaMaximumExt)
        With txtSplineMajorDiaMaximumExt
            .IsReadOnly = True
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Diameter_Major_Maximum"
            .TabIndex = 4
        End With

        ' This button registers only objSplineEXT, yet it sits left of the internal field. It is
        ' identified by UniqueName and shows "Diameters" on mouse-over.
        Dim sbSplineDiameterMajorEXT As New SideButtonKC
        colControlsSplines.Add(sbSplineDiameterMajorEXT)
        With sbSplineDiameterMajorEXT
            .Width = intSideButtonWidth
            ' .Width is set first because Left is computed from it. With the 10 px width, Left =
            ' 420 - 10 = 410, flush against the left edge of the internal field.
            .Left = X - .Width
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .UniqueName = "SplineEXTDiameterMajor"
            .ArrowInCenter = True
            .MouseOverText = "Diameters"
        End With
        columnY += columnSpacingY


        'add Minor Diameter label and controls
        Dim txtSplineMinorDiaMinimumInt As New TextBoxKC
        colControlsSplines.Add(txtSplineMinorDiaMinimumInt)
        With txtSplineMinorDiaMinimumInt
            .IsReadOnly = True
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Diameter_Minor_Minimum"
            .TabIndex = 3
        End With

        Dim lblSplineMinorDia As New LabelKC
        colControlsSplines.Add(lblSplineMinorDia)
        lblSplineMinorDia.Text = objOptions.Language.Minor_Diameter.ToString & ":"
        lblSplineMinorDia.PropertyName = "Minor_Diameter"
        lblSplineMinorDia.Top = columnY + 3
        lblSplineMinorDia.Left = X - intLabelWidth

        Dim txtSplineMinorDiaMaximumExt As New TextBoxKC
        colControlsSplines.Add(txtSplineMinorDiaMaximumExt)
        With txtSplineMinorDiaMaximumExt
            .IsReadOnly = True
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Diameter_Minor_Maximum"
            .TabIndex = 4
        End With

        ' The minor-diameter button repeats the major one: it registers objSplineEXT, sits at X -
        ' 10 and shows the same "Diameters" text, and only its UniqueName differs.
        Dim sbSplineDiameterMinorEXT As New SideButtonKC
        colControlsSplines.Add(sbSplineDiameterMinorEXT)
        With sbSplineDiameterMinorEXT
            .Width = intSideButtonWidth
            .Left = X - .Width
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .UniqueName = "SplineEXTDiameterMinor"
            .ArrowInCenter = True
            .MouseOverText = "Diameters"
        End With
        columnY += columnSpacingY


        'add Base Diameter label and controls
        Dim txtSplineBaseDiaMinimumINT As New TextBoxKC
        colControlsSplines.Add(txtSplineBaseDiaMinimumINT)
        With txtSplineBaseDiaMinimumINT
            .IsReadOnly = True
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Base diameter uses the single name "Diameter_Base" on both sides rather than a
            ' minimum/maximum pair, and the row has no side button.
            .PropertyName = "Diameter_Base"
            .TabIndex = 3
        End With

        Dim lblSplineBaseDia As New LabelKC
        colControlsSplines.Add(lblSplineBaseDia)
        lblSplineBaseDia.Text = objOptions.Language.Base_Diameter.ToString & ":"
        lblSplineBaseDia.PropertyName = "Base_Diameter"
        lblSplineBaseDia.Top = columnY + 3
        lblSplineBaseDia.Left = X - intLabelWidth

        Dim txtSplineBaseDiaMaximumEXT As New TextBoxKC
        colControlsSplines.Add(txtSplineBaseDiaMaximumEXT)
        With txtSplineBaseDiaMaximumEXT
            .IsReadOnly = True
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Diameter_Base"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        'add Diameter_True_Involute_Form label and controls
        Dim txtSplineDiameterTIFMinimumINT As New TextBoxKC
        colControlsSplines.Add(txtSplineDiameterTIFMinimumINT)
        With txtSplineDiameterTIFMinimumINT
            .IsReadOnly = True
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Both sides use the full name "Diameter_True_Involute_Form", while the label uses the
            ' short "Diameter_TIF".
            .PropertyName = "Diameter_True_Involute_Form"
            .TabIndex = 3
        End With

        Dim lblSplineDiameterTIF As New LabelKC
        colControlsSplines.Add(lblSplineDiameterTIF)
        lblSplineDiameterTIF.Text = objOptions.Language.Diameter_TIF.ToString & ":"
        lblSplineDiameterTIF.PropertyName = "Diameter_TIF"
        lblSplineDiameterTIF.Top = columnY + 3
        lblSplineDiameterTIF.Left = X - intLabelWidth

        Dim txtSplineDiameterTIFMaximumEXT As New TextBoxKC
        colControlsSplines.Add(txtSplineDiameterTIFMaximumEXT)
        With txtSplineDiameterTIFMaximumEXT
            .IsReadOnly = True
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Diameter_True_Involute_Form"
            .TabIndex = 4
        End With
        ' The true involute form row ends the diameter group, so one row plus the 5 px gap follows
        ' it.
        columnY += columnSpacingY
        columnY += 5

        'add Addendum label and controls
        Dim txtSplineAddendumMinimumINT As New TextBoxKC
        colControlsSplines.Add(txtSplineAddendumMinimumINT)
        With txtSplineAddendumMinimumINT
            .IsReadOnly = True
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Addendum and dedendum use the same name on both sides, and all four of their fields
            ' are read-only.
            .PropertyName = "Addendum"
            .TabIndex = 3
        End With

        Dim lblSplineAddendum As New LabelKC
        colControlsSplines.Add(lblSplineAddendum)
        lblSplineAddendum.Text = objOptions.Language.Addendum.ToString & ":"
        lblSplineAddendum.PropertyName = "Addendum"
        lblSplineAddendum.Top = columnY + 3
        lblSplineAddendum.Left = X - intLabelWidth

        Dim txtSplineAddendumMaximumEXT As New TextBoxKC
        colControlsSplines.Add(txtSplineAddendumMaximumEXT)
        With txtSplineAddendumMaximumEXT
            .IsReadOnly = True
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Addendum"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        'add Dedendum label and controls
        Dim txtSplineDedendumMinimumINT As New TextBoxKC
        colControlsSplines.Add(txtSplineDedendumMinimumINT)
        With txtSplineDedendumMinimumINT
            .IsReadOnly = True
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Dedendum"
            .TabIndex = 3
        End With

        Dim lblSplineDedendum As New LabelKC
        colControlsSplines.Add(lblSplineDedendum)
        lblSplineDedendum.Text = objOptions.Language.Dedendum.ToString & ":"
        lblSplineDedendum.PropertyName = "Dedendum"
        lblSplineDedendum.Top = columnY + 3
        lblSplineDedendum.Left = X - intLabelWidth

        Dim txtSplineDedendumMaximumEXT As New TextBoxKC
        colControlsSplines.Add(txtSplineDedendumMaximumEXT)
        With txtSplineDedendumMaximumEXT
            .IsReadOnly = True
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Dedendum"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        'add Addendum_Modification_Coefficient label and controls
        colControlsSplines.Add(txtAddModCoefINT)
        With txtAddModCoefINT
            ' IsReadOnly is set to False explicitly, so the addendum modification rows stay
            ' editable inputs whatever state the control had before.
            .IsReadOnly = False
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Addendum_Modification_Coefficient"
            .TabIndex = 3
        End With

        Dim lblTextureAddMod As New LabelKC
        colControlsSplines.Add(lblTextureAddMod)
        lblTextureAddMod.Text = objOptions.Language.Add_Mod_Coef.ToString & ":"
        ' The label reads the language member Add_Mod_Coef. Both fields are tied to the long name
        ' "Addendum_Modification_Coefficient".
        lblTextureAddMod.PropertyName = "Add_Mod_Coef"
        lblTextureAddMod.Top = columnY + 3
        lblTextureAddMod.Left = X - intLabelWidth

        ' The external coefficient field is also an existing control. It registers objSplineEXT
        ' only.
        colControlsSplines.Add(txtAddModCoefEXT)
        With txtAddModCoefEXT
            .IsReadOnly = False
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Addendum_Modification_Coefficient"
            .TabIndex = 4
        End With
        columnY += columnSpacingY


        'Addendum_Modification 
        colControlsSplines.Add(txtModificationINT)
        With txtModificationINT
            .IsReadOnly = False
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Addendum_Modification"
            .TabIndex = 3
        End With

        Dim lblSplineMod As New LabelKC
        colControlsSplines.Add(lblSplineMod)
        lblSplineMod.Text = objOptions.Language.Addendum_Mod.ToString & ":"
        lblSplineMod.PropertyName = "Addendum_Mod"
        lblSplineMod.Top = columnY + 3
        lblSplineMod.Left = X - intLabelWidth

        colControlsSplines.Add(txtModificationEXT)
        With txtModificationEXT
            .IsReadOnly = False
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Addendum_Modification"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        ' A 5 px gap separates the addendum modification rows from the fillet radius row that
        ' follows.
        columnY += 5

        'Fillet_Radius INT
        colControlsSplines.Add(txtFilletRadiusINT)
        With txtFilletRadiusINT
            .IsReadOnly = True
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Fillet_Radius"
            .TabIndex = 3
        End With

        Dim lblSplineFilletRadius As New LabelKC
        colControlsSplines.Add(lblSplineFilletRadius)
        lblSplineFilletRadius.Text = objOptions.Language.Fillet_Radius.ToString & ":"
        lblSplineFilletRadius.PropertyName = "Fillet_Radius"
        lblSplineFilletRadius.Top = columnY + 3
        lblSplineFilletRadius.Left = X - intLabelWidth

        'Fillet_Radius EXT
        colControlsSplines.Add(txtFilletRadiusEXT)
        With txtFilletRadiusEXT
            .IsReadOnly = True
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Fillet_Radius"
            .TabIndex = 4
        End With


        'add Tooth Tip Radius
        Dim sbSplineTTREXT As New SideButtonKC
        colControlsSplines.Add(sbSplineTTREXT)
        With sbSplineTTREXT
            .Width = intSideButtonWidth
            .Left = X - .Width
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .UniqueName = "ToothTipRadiusEXT"
            .ArrowInCenter = True
            .MouseOverText = "Tooth Tip Radius"
        End With
        columnY += columnSpacingY

        'Space_Width_Basic
        Dim txtSplineSpaceWidthBasicINT As New TextBoxKC
        colControlsSplines.Add(txtSplineSpaceWidthBasicINT)
        With txtSplineSpaceWidthBasicINT
            .IsReadOnly = True
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' The field is tied to "Space_Width_Basic", while its label uses "Space_Width".
            .PropertyName = "Space_Width_Basic"
            .TabIndex = 3
        End With

        'add Space_Width label
        Dim lblSplineSW As New LabelKC
        colControlsSplines.Add(lblSplineSW)
        lblSplineSW.Text = objOptions.Language.Space_Width.ToString & ":"
        lblSplineSW.PropertyName = "Space_Width"
        lblSplineSW.Top = columnY + 3
        lblSplineSW.Left = X - intLabelWidth

        Dim sbSplineSpaceWidthINT As New SideButtonKC
        colControlsSplines.Add(sbSplineSpaceWidthINT)
        With sbSplineSpaceWidthINT
            .Width = intSideButtonWidth
            .Left = X - .Width
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .UniqueName = "SplineSpaceWidth"
            .ArrowInCenter = True
            .MouseOverText = "Space Widths"
        End With
        columnY += columnSpacingY

        'Tooth_Thickness_Basic
        Dim lblSplineTTH As New LabelKC
        colControlsSplines.Add(lblSplineTTH)
        lblSplineTTH.Text = objOptions.Language.Tooth_Thickness.ToString & ":"
        lblSplineTTH.PropertyName = "Tooth_Thickness"
        lblSplineTTH.Top = columnY + 3
        lblSplineTTH.Left = X - intLabelWidth

        Dim txtSplineTTH As New TextBoxKC
        colControlsSplines.Add(txtSplineTTH)
        With txtSplineTTH
            .IsReadOnly = True
            .Text = ""
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            ' The field is tied to "Tooth_Thickness_Basic", while its label uses
            ' "Tooth_Thickness".
            .PropertyName = "Tooth_Thickness_Basic"
            .TabIndex = 4
        End With

        Dim sbSplineToothThicknessEXT As New SideButtonKC
        colControlsSplines.Add(sbSplineToothThicknessEXT)
        With sbSplineToothThicknessEXT
            .Width = intSideButtonWidth
            ' This side button sits at X2 - 10, left of the external field, because the row has no
            ' internal field. The other side buttons sit at X - 10.
            .Left = X2 - .Width
            .Top = columnY
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .UniqueName = "SplineToothThickness"
            .ArrowInCenter = True
            .MouseOverText = "Tooth Thickness"
        End With
        columnY += columnSpacingY


        ' lblSplineToleranceClass is not created in this method, so its text and position are
        ' assigned afresh on each run.
        colControlsSplines.Add(lblSplineToleranceClass)
        With lblSplineToleranceClass
            .Text = objOptions.Language.Tolerance_Class.ToString & ":"
            .PropertyName = "Tolerance_Class"
            .Top = columnY + 3
            .Left = X - intLabelWidth
        End With

        ' cboClassINT is a module-level control, not a new one, so a later run refills the same
        ' list. Items.Clear keeps a second run from doubling its entries, and the same holds for
        ' cboClassEXT, cboFitClassINT and cboFitClassEXT.
        colControlsSplines.Add(cboClassINT)
        With cboClassINT
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()

            ' Internal and external tolerance classes come from separate enums in SplineInternal
            ' and SplineExternal. Their lists can differ even though both write "Tolerance_Class".
            For Each obj In [Enum].GetValues(GetType(SplineInternal.enumTolerance_Class))
                .Items.Add(obj)
            Next

            ' Only objSplineINT is registered here, so this list is tied to the internal spline
            ' alone.
            .Components.Add(objSplineINT)

            .PropertyName = "Tolerance_Class"
            .FontStyle = FontStyle.Regular
        End With


        'add cboClassEXT
        colControlsSplines.Add(cboClassEXT)
        With cboClassEXT
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()

            For Each obj In [Enum].GetValues(GetType(SplineExternal.enumTolerance_Class))
                .Items.Add(obj)
            Next

            ' The external tolerance list registers objSplineEXT only, mirroring the internal
            ' list.
            .Components.Add(objSplineEXT)

            .PropertyName = "Tolerance_Class"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY


        'add Fit_Class
        colControlsSplines.Add(lblSplineFitClass)
        With lblSplineFitClass
            .Text = objOptions.Language.Fit_Class.ToString & ":"
            .PropertyName = "Fit_Class"
            .Top = columnY + 3
            .Left = X - intLabelWidth
        End With

        ' cboFitClassINT is an existing list, and its single entry is added after Items.Clear on
        ' each run.
        colControlsSplines.Add(cboFitClassINT)
        With cboFitClassINT
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            ' The internal fit class list holds only the string "H", while the external list holds
            ' enum values. SelectedItem is therefore a String here and an enum on the external
            ' side, and the two lists write to different property names.
            .Items.Add("H")
            .Components.Add(objSplineINT)
            .PropertyName = "Spline_Fit_Class"
            .FontStyle = FontStyle.Regular
        End With


        'add cboFitClassEXT
        colControlsSplines.Add(cboFitClassEXT)
        With cboFitClassEXT
            .Left = X2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()

            ' The external fit class list takes every value of SplineExternal.enmSplineFitClass.
            For Each obj In [Enum].GetValues(GetType(SplineExternal.enmSplineFitClass))
                .Items.Add(obj)
            Next

            .Components.Add(objSplineEXT)

            .PropertyName = "intClassFitANSI"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY

        'add Blank_OD
        Dim lblBlankOD As New LabelKC
        colControlsSplines.Add(lblBlankOD)
        With lblBlankOD
            .Text = objOptions.Language.Blank_OD.ToString & ":"
            .PropertyName = "Blank_OD"
            .Top = columnY + 3
            .Left = X - intLabelWidth
        End With

        ' Blank OD has only an internal field, and unlike most fields in this column it is
        ' editable.
        Dim txtSplineBlankODINT As New TextBoxKC
        colControlsSplines.Add(txtSplineBlankODINT)
        With txtSplineBlankODINT
            .IsReadOnly = False
            .Text = ""
            .Left = X
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Blank_Diameter"
            ' This internal field uses TabIndex 4, the value the external fields use, rather than
            ' the 3 of the other internal fields.
            .TabIndex = 4
        End With

        'Column 3

        Dim intColumn3 As Int16 = X
        Dim intColumn3RightSideButton As Int16 = intColumn3 + columnSpacingX

        ' intLabelWidth is already 120, so this assignment leaves the labels at 420 - 120 = 300.
        intLabelWidth = 120

        ' columnY was not advanced after the blank OD row, so it moves here, plus the usual 5 px
        ' group gap.
        columnY += columnSpacingY
        columnY += 5

        'add Coefficient_Addendum label and controls
        Dim txtSplineCoefAddInt As New TextBoxKC
        ' All three coefficient rows are read-only, and each uses the same name on both sides,
        ' internal first and external second.
        colControlsSplines.Add(txtSplineCoefAddInt)
        With txtSplineCoefAddInt
            .IsReadOnly = True
            .Text = ""
            .Left = intColumn3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Coefficient_Addendum"
            .TabIndex = 3
        End With

        Dim lblSplineAddendumCoef As New LabelKC
        colControlsSplines.Add(lblSplineAddendumCoef)
        lblSplineAddendumCoef.Text = objOptions.Language.Coefficient_Addendum.ToString & ":"
        lblSplineAddendumCoef.PropertyName = "Coefficient_Addendum"
        lblSplineAddendumCoef.Top = columnY + 3
        lblSplineAddendumCoef.Left = intColumn3 - intLabelWidth

        Dim txtSplineCoefAddex As New TextBoxKC
        colControlsSplines.Add(txtSplineCoefAddex)
        With txtSplineCoefAddex
            .IsReadOnly = True
            .Text = ""
            .Left = intColumn3RightSideButton
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Coefficient_Addendum"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        Dim txtSplineCoefDedInt As New TextBoxKC
        colControlsSplines.Add(txtSplineCoefDedInt)
        With txtSplineCoefDedInt
            .IsReadOnly = True
            .Text = ""
            .Left = intColumn3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' The dedendum coefficient row has the same layout as the addendum coefficient row
            ' just above.
            .PropertyName = "Coefficient_Dedendum"
            .TabIndex = 3
        End With

        'add Coefficient_Dedendum label and controls
        Dim lblSplineDedendumCoef As New LabelKC
        colControlsSplines.Add(lblSplineDedendumCoef)
        lblSplineDedendumCoef.Text = objOptions.Language.Coefficient_Dedendum.ToString & ":"
        lblSplineDedendumCoef.PropertyName = "Coefficient_Dedendum"
        lblSplineDedendumCoef.Top = columnY + 3
        lblSplineDedendumCoef.Left = intColumn3 - intLabelWidth

        Dim txtSplineCoefDedex As New TextBoxKC
        colControlsSplines.Add(txtSplineCoefDedex)
        With txtSplineCoefDedex
            .IsReadOnly = True
            .Text = ""
            .Left = intColumn3RightSideButton
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Coefficient_Dedendum"
            .TabIndex = 4
        End With
        columnY += columnSpacingY

        Dim txtSplineCoefFilletInt As New TextBoxKC
        colControlsSplines.Add(txtSplineCoefFilletInt)
        With txtSplineCoefFilletInt
            .IsReadOnly = True
            .Text = ""
            .Left = intColumn3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' The fillet coefficient is the last of the three coefficient rows.
            .PropertyName = "Coefficient_Fillet"
            .TabIndex = 3
        End With

        'add Coefficient_Fillet label and controls
        Dim lblSplineFilletCoef As New LabelKC
        colControlsSplines.Add(lblSplineFilletCoef)
        lblSplineFilletCoef.Text = objOptions.Language.Coefficient_Fillet.ToString & ":"
        lblSplineFilletCoef.PropertyName = "Coefficient_Fillet"
        lblSplineFilletCoef.Top = columnY + 3
        lblSplineFilletCoef.Left = intColumn3 - intLabelWidth

        Dim txtSplineCoefFilletex As New TextBoxKC
        colControlsSplines.Add(txtSplineCoefFilletex)
        With txtSplineCoefFilletex
            .IsReadOnly = True
            .Text = ""
            .Left = intColumn3RightSideButton
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Coefficient_Fillet"
            .TabIndex = 4
        End With

        ' After the coefficients come one row plus the 5 px gap before the visibility row.
        columnY += columnSpacingY
        columnY += 5

        Dim lblVisible As New LabelKC
        colControlsSplines.Add(lblVisible)
        With lblVisible
            .Text = objOptions.Language.Visible.ToString & ":"
            .PropertyName = "Visible"
            .Top = columnY + 3
            ' The label uses X rather than intColumn3, but both hold 420, so it lines up with the
            ' coefficient labels at 300.
            .Left = X - intLabelWidth
        End With

        Dim chkVisibleSplineINT As New CheckBoxKC
        colControlsSplines.Add(chkVisibleSplineINT)
        With chkVisibleSplineINT
            ' Centres the 12 px box on the internal field: half the field width in, minus half the
            ' box (6). With a defaultWidth of 80 that is 420 + 40 - 6 = 454.
            .Left = CShort(X + (defaultWidth / 2) - 6)
            ' The 2 px offset, rather than the labels' 3 px, places the 12 px box against the
            ' label text.
            .Top = columnY + 2
            .Text = ""
            .Width = 12
            .Height = 12
            .Components.Add(objSplineINT)
            ' Both boxes start checked, and each registers only its own spline object under its
            ' own property name.
            .PropertyName = "VisibleSplineINT"
            ' Checked is set last, after the spline object and property name are in place.
            .Checked = True
        End With

        Dim chkVisibleSplineEXT As New CheckBoxKC
        colControlsSplines.Add(chkVisibleSplineEXT)

        With chkVisibleSplineEXT
            ' The external box is centred the same way. With a defaultWidth of 80 and a
            ' columnSpacingX of 100, that gives 520 + 40 - 6 = 554.
            .Left = CShort(X2 + (defaultWidth / 2) - 6)
            .Top = columnY + 2
            .Text = ""
            .Width = 12
            .Height = 12
            .Components.Add(objSplineEXT)
            .PropertyName = "VisibleSplineEXT"
            .Checked = True
        End With


        'Column 4

        Dim intColumn4RightX As Int16 = 18
        Dim intButtonYheight As Int16 = 70
        Dim intButtonXwidth As Int16 = 14
        ' The buttons start at 24, above the 45 where the field columns begin.
        Dim intColumn4Y As Int16 = 24


        ' btnCADspline is not created in this method, so its position and settings are overwritten
        ' on each run.
        colControlsSplines.Add(btnCADspline)
        With btnCADspline
            ' Buttons are placed from Form1.Width as it is when this runs. Left is set once, so a
            ' later change of form width leaves them where they were.
            .Left = Form1.Width - intColumn4RightX
            .Top = intColumn4Y
            .Width = intButtonXwidth
            .Height = intButtonYheight
            ' "CAD" is fixed text with no PropertyName, unlike the other three buttons, whose text
            ' comes from objOptions.Language.
            .Text = "CAD"

            ' These buttons register objFormControls rather than a spline object and are
            ' identified by UniqueName.
            .Components.Add(objFormControls)

            .UniqueName = "SplineCAD"
            .FontStyle = FontStyle.Regular
            ' All four buttons set VisibleEnabledOnRetractedOnly to False.
            .VisibleEnabledOnRetractedOnly = False
            ' Vertical text lets the caption fit inside a 14 px wide button.
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        ' Buttons stack with no gap: tops at 24, 94, 164 and 234 for 70 px buttons.
        intColumn4Y += intButtonYheight

        colControlsSplines.Add(btnInspectSpline)
        With btnInspectSpline
            .Left = Form1.Width - intColumn4RightX
            .Top = intColumn4Y
            .Width = intButtonXwidth
            .Height = intButtonYheight
            ' As with the row labels, ":" is appended to the language text even on a button.
            .Text = objOptions.Language.Inspect.ToString & ":"
            .PropertyName = "Inspect"

            ' Like the CAD button, this one registers objFormControls only.
            .Components.Add(objFormControls)

            .UniqueName = "SplineInspect"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        intColumn4Y += intButtonYheight


        colControlsSplines.Add(btnChartSpline)
        With btnChartSpline
            .Left = Form1.Width - intColumn4RightX
            .Top = intColumn4Y
            .Width = intButtonXwidth
            .Height = intButtonYheight
            .Text = objOptions.Language.Chart.ToString & ":"
            ' The Chart button follows the Inspect pattern: language text, PropertyName,
            ' objFormControls and its own UniqueName.
            .PropertyName = "Chart"

            .Components.Add(objFormControls)

            .UniqueName = "SplineChart"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        intColumn4Y += intButtonYheight


        colControlsSplines.Add(btnOptionsSpline)
        With btnOptionsSpline
            .Left = Form1.Width - intColumn4RightX
            .Top = intColumn4Y
            .Width = intButtonXwidth
            .Height = intButtonYheight
            .Text = objOptions.Language.Options.ToString & ":"
            ' Options is the fourth and lowest button, with its top at 24 + 3 × 70 = 234.
            .PropertyName = "Options"

            .Components.Add(objFormControls)

            .UniqueName = "SplineOptions"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        ' After four buttons, intColumn4Y stands at 24 + 4 × 70 = 304, the top a further button
        ' would take.
        intColumn4Y += intButtonYheight


    End Sub

End Module
