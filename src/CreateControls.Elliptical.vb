' Builds the elliptical-gear screen as three collections of custom controls: a two-column
' parameter panel, a CAD-export panel and an annotation panel that share one tab strip. Each label
' and input is placed using a running vertical cursor, the module-level columnY, which every
' builder resets before use. Each input is linked to a member through Components.Add plus a
' PropertyName string; the member belongs to DefaultGTX.objEllipticalGear, objFormControls or
' Default1.objOptions. CreateControlsElliptical calls the CAD and annotation builders first and
' then fills its own collection, so one call rebuilds all three panels. Several controls are
' module-level objects that are reused on each rebuild, while the rest are recreated as locals
' every time.
Partial Module CreateControls

    ''' <summary>
    ''' Rebuilds the main panel. The left column holds editable inputs from Major_Radius down to
    ''' Units. The right column holds read-only boxes from Pitch_Diametral to Minor_Outside_Radius.
    ''' A narrow vertical CAD button sits near the form's right edge. Every row follows the same
    ''' pattern: the input's top is the cursor, the label's top is the cursor plus 3, and then the
    ''' cursor moves down.
    ''' </summary>
    Sub CreateControlsElliptical()

        ' The two sub-panels are built before this collection is cleared. Each of them resets
        ' columnY itself, and whatever value they leave behind is overwritten by the reset to 60
        ' below.
        CreateControlsEllipticalExpCAD()
        CreateControlsEllipticalExpAnnotate()
        ' Clear runs only when the collection exists; the Add calls that follow assume it has
        ' already been created.
        If colControlsElliptical Is Nothing = False Then colControlsElliptical.Clear()

        'column 1 - parameters
        Dim columnX As Short = 10
        'column 2 - values
        Dim columnX2 As Short = 210
        ' Row tops follow 60 + n × (columnSpacingY + 5) for the nth row counted from zero, because
        ' every row adds the module spacing plus an extra 5 pixels.
        columnY = 60

        'rightjustify label on
        Dim widthLabel As Short = 160

        'column 1 - Labels

        Dim labMajor_Pitch_Radius As New LabelKC
        colControlsElliptical.Add(labMajor_Pitch_Radius)
        With labMajor_Pitch_Radius
            .Text = objOptions.Language.Major_Pitch_Radius.ToString & ":"
            .PropertyName = "Major_Pitch_Radius"
            ' Labels start at 210 − 160 = 50, so each label occupies the 160 pixels to the left of
            ' its input, and its top sits 3 pixels below the input's top edge.
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        'major radius ellipse
        Dim txtEllipseMajorRad As New TextBoxKC
        colControlsElliptical.Add(txtEllipseMajorRad)
        With txtEllipseMajorRad
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            ' The pairing of Components and PropertyName is what ties the box to a member of
            ' DefaultGTX.objEllipticalGear. The label's PropertyName (Major_Pitch_Radius) differs
            ' from the box's (Major_Radius), so the label and box strings cannot be swapped for
            ' each other.
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Major_Radius"
        End With

        columnY = columnY + columnSpacingY
        ' These 5 pixels come on top of columnSpacingY, and each later row repeats the same
        ' two-step advance.
        columnY = columnY + 5

        Dim labMinor_Pitch_Radius As New LabelKC
        colControlsElliptical.Add(labMinor_Pitch_Radius)
        With labMinor_Pitch_Radius
            .Text = objOptions.Language.Minor_Pitch_Radius.ToString & ":"
            .PropertyName = "Minor_Pitch_Radius"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        'minor radius ellipse
        Dim txtEllipseMinorRad As New TextBoxKC
        colControlsElliptical.Add(txtEllipseMinorRad)
        With txtEllipseMinorRad
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Minor_Radius"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labNumberofTeeth As New LabelKC
        colControlsElliptical.Add(labNumberofTeeth)
        With labNumberofTeeth
            .Text = objOptions.Language.Number_of_Teeth.ToString & ":"
            .PropertyName = "Number_of_Teeth"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        ' nudNumberofTeeth is a module-level control rather than a local. The same instance is
        ' re-added on every rebuild, and its value is reset to 30 here each time.
        colControlsElliptical.Add(nudNumberofTeeth)
        With nudNumberofTeeth
            .IsReadOnly = False
            .Increment = 4
            .intValue = 30
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "intNumberOfTeeth"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labNumberofLobes As New LabelKC
        colControlsElliptical.Add(labNumberofLobes)
        With labNumberofLobes
            .Text = objOptions.Language.Number_of_Lobes.ToString & ":"
            .PropertyName = "Number_of_Lobes"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        ' Unlike the teeth control, the lobes control is a fresh local on each call, starting at 2
        ' with a step of 1.
        Dim numNumberofLobes As New NumericUpDownBoxKC
        colControlsElliptical.Add(numNumberofLobes)
        With numNumberofLobes
            .IsReadOnly = False
            .Increment = 1
            .intValue = 2
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "intLobes"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labThickness As New LabelKC
        colControlsElliptical.Add(labThickness)
        With labThickness
            .Text = objOptions.Language.Thickness.ToString & ":"
            .PropertyName = "Thickness"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        'thickness
        Dim txtThickness As New TextBoxKC
        colControlsElliptical.Add(txtThickness)
        With txtThickness
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Thickness"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labCoefficient_Addendum As New LabelKC
        colControlsElliptical.Add(labCoefficient_Addendum)
        With labCoefficient_Addendum
            .Text = objOptions.Language.Coefficient_Addendum.ToString & ":"
            .PropertyName = "Coefficient_Addendum"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        'addendum
        Dim txtAddendum As New TextBoxKC
        colControlsElliptical.Add(txtAddendum)
        With txtAddendum
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Coefficient_Addendum"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labCoefficient_Clearance As New LabelKC
        colControlsElliptical.Add(labCoefficient_Clearance)
        With labCoefficient_Clearance
            .Text = objOptions.Language.Coefficient_Clearance.ToString & ":"
            .PropertyName = "Coefficient_Clearance"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        'clearance
        Dim txtCoefficient_Clearance As New TextBoxKC
        colControlsElliptical.Add(txtCoefficient_Clearance)
        With txtCoefficient_Clearance
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Coefficient_Clearance"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labBacklash As New LabelKC
        colControlsElliptical.Add(labBacklash)
        With labBacklash
            .Text = objOptions.Language.Backlash.ToString & ":"
            .PropertyName = "Backlash"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        Dim txtBacklash As New TextBoxKC
        colControlsElliptical.Add(txtBacklash)
        With txtBacklash
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Backlash"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labPressure_Angle As New LabelKC
        colControlsElliptical.Add(labPressure_Angle)
        With labPressure_Angle
            .Text = objOptions.Language.Pressure_Angle.ToString & ":"
            .PropertyName = "Pressure_Angle"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        Dim txtPressureAngle As New TextBoxKC
        colControlsElliptical.Add(txtPressureAngle)
        With txtPressureAngle
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Pressure_Angle"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labBore As New LabelKC
        colControlsElliptical.Add(labBore)
        With labBore
            .Text = objOptions.Language.Bore_Diameter.ToString & ":"
            .PropertyName = "Bore_Diameter"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        Dim txtBore As New TextBoxKC
        colControlsElliptical.Add(txtBore)
        With txtBore
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Bore"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labUnits As New LabelKC
        colControlsElliptical.Add(labUnits)
        With labUnits
            .Text = objOptions.Language.Units.ToString & ":"
            .PropertyName = "Units"
            .Top = columnY + 3
            .Left = columnX2 - widthLabel
        End With

        Dim cboUnits As New ComboBoxKC
        colControlsElliptical.Add(cboUnits)
        With cboUnits
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            ' The list receives every ciUnits value, in the order Enum.GetValues returns them
            ' (ascending underlying value); no item is preselected here.
            For Each enumObj In [Enum].GetValues(GetType(ciUnits))
                .Items.Add(enumObj)
            Next
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Units"
            .FontStyle = FontStyle.Regular
        End With

        'column 2 - Labels
        columnX2 = 500
        ' Second column: labels sit at 500 − 160 = 340 and boxes at 500. The cursor restarts at
        ' 60, so each right-hand row lines up with the matching left-hand row.
        columnY = 60

        Dim labDiameteralPitch As New LabelKC
        colControlsElliptical.Add(labDiameteralPitch)
        With labDiameteralPitch
            .Text = objOptions.Language.Diametral_Pitch.ToString & ":"
            .PropertyName = "Diametral_Pitch"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        'pitch
        Dim txtPitchDia As New TextBoxKC
        colControlsElliptical.Add(txtPitchDia)
        With txtPitchDia
            ' Every box in this column is read-only, so its bound member is only displayed and
            ' never edited from here.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Pitch_Diametral"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labModule_ As New LabelKC
        colControlsElliptical.Add(labModule_)
        With labModule_
            .Text = objOptions.Language.Module_.ToString & ":"
            .PropertyName = "Module_"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        'module
        Dim txtModule As New TextBoxKC
        colControlsElliptical.Add(txtModule)
        With txtModule
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Module_"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labPitch_Circular As New LabelKC
        colControlsElliptical.Add(labPitch_Circular)
        With labPitch_Circular
            .Text = objOptions.Language.Circular_Pitch.ToString & ":"
            .PropertyName = "Circular_Pitch"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        Dim txtPitchCircular As New TextBoxKC
        colControlsElliptical.Add(txtPitchCircular)
        With txtPitchCircular
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Pitch_Circular"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labPitch_Curve_Length As New LabelKC
        colControlsElliptical.Add(labPitch_Curve_Length)
        With labPitch_Curve_Length
            .Text = objOptions.Language.Pitch_Curve_Length.ToString & ":"
            .PropertyName = "Pitch_Curve_Length"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        'pitch curve length
        Dim txtPitchCurveLength As New TextBoxKC
        colControlsElliptical.Add(txtPitchCurveLength)
        With txtPitchCurveLength
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Pitch_Length_of_Curve"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labMajor_Outside_Radius As New LabelKC
        colControlsElliptical.Add(labMajor_Outside_Radius)
        With labMajor_Outside_Radius
            .Text = objOptions.Language.Major_Outside_Radius.ToString & ":"
            .PropertyName = "Major_Outside_Radius"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        Dim txtOutsideMajorRadius As New TextBoxKC
        colControlsElliptical.Add(txtOutsideMajorRadius)
        With txtOutsideMajorRadius
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Major_Outside_Radius"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        Dim labMinor_Outside_Radius As New LabelKC
        colControlsElliptical.Add(labMinor_Outside_Radius)
        With labMinor_Outside_Radius
            .Text = objOptions.Language.Minor_Outside_Radius.ToString & ":"
            .PropertyName = "Minor_Outside_Radius"
            .Left = columnX2 - widthLabel
            .Top = columnY + 3
        End With

        Dim txtOutsideMinorRadius As New TextBoxKC
        colControlsElliptical.Add(txtOutsideMinorRadius)
        With txtOutsideMinorRadius
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Minor_Outside_Radius"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 5 'add whitespace prior to each new parameter

        ' formWidth is an inset, not a width: the button's left edge sits 18 pixels inside
        ' Form1.Width.
        Dim formWidth As Short = 18
        Dim buttonWidth As Short = 70
        Dim buttonHeight As Short = 14
        Dim buttonTop As Short = 24

        colControlsElliptical.Add(btnCADelliptical)
        With btnCADelliptical
            .Left = Form1.Width - formWidth
            .Top = buttonTop
            ' Width takes buttonHeight and Height takes buttonWidth, so the button stands upright
            ' at 14 wide and 70 tall, with its caption drawn vertically by the DirectionVertical
            ' alignment.
            .Width = buttonHeight
            .Height = buttonWidth
            .Text = "CAD"
            ' Bound to objFormControls rather than the gear object. Its UniqueName, EllipticalCAD,
            ' is the same string the tab strip in the CAD panel carries.
            .Components.Add(objFormControls)
            .UniqueName = "EllipticalCAD"
            .FontStyle = System.Drawing.FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        buttonTop = buttonTop + buttonWidth

    End Sub

    ''' <summary>
    ''' Builds the annotation panel: the shared tab strip, a property grid on the left, and four
    ''' two-line buttons stacked in a column roughly centred in the space to the grid's right.
    ''' </summary>
    Sub CreateControlsEllipticalExpAnnotate()

        'tabs
        If colEllipticalExpAnnotate Is Nothing = False Then colEllipticalExpAnnotate.Clear()
        ' myEllipticalTabCAD is the same instance the CAD panel holds, so both panels show one tab
        ' strip. Its Create and Annotate tabs are set up in CreateControlsEllipticalExpCAD.
        colEllipticalExpAnnotate.Add(myEllipticalTabCAD)

        Dim mypps As New PropertyGridKC
        colEllipticalExpAnnotate.Add(mypps)
        With mypps
            .Left = intFormWidthStandard(1)
            .Width = 225
            .Top = 50
            ' Height works out to 500 − 50 − 10 = 440, so the grid ends at y = 490.
            .Height = CShort(500 - .Top - 10)
        End With

        'column 2 - Labels
        Dim columnX2 As Short = intFormWidthStandard(1)
        ' The cursor starts at 90 and moves down three spacings before the first button is placed.
        columnY = 90
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        'calculate center
        columnX2 = intFormWidthStandard(1) + mypps.Width
        columnX2 = CShort((intFormWidthStandard(2) + columnX2) / 2)
        ' The 35 + 20 offset moves the left edge 55 pixels left of the midpoint. Continuing the
        ' example, the buttons start at 857, and with a width of 90 their centre lands at 902, 10
        ' pixels left of 912.
        columnX2 = CShort(columnX2 - 35 - 20)

        Dim btnEllipticalLoadDefaultAnno As New ButtonTxtKC
        colEllipticalExpAnnotate.Add(btnEllipticalLoadDefaultAnno)
        With btnEllipticalLoadDefaultAnno
            ' Text1 and Text2 are the button's two caption lines. The identical PropertyName and
            ' UniqueName string is what identifies each button within objFormControls.
            .Text1 = "Load Default"
            .Text2 = "Annotation"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnEllipticalLoadDefaultAnno"
            .UniqueName = "btnEllipticalLoadDefaultAnno"
            .Left = columnX2
            .Top = columnY
        End With
        ' Each button is followed by three spacings, so consecutive button tops differ by 3 ×
        ' columnSpacingY, while each button itself is 36 tall.
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim btnEllipticalSaveAsDefault As New ButtonTxtKC
        colEllipticalExpAnnotate.Add(btnEllipticalSaveAsDefault)
        With btnEllipticalSaveAsDefault
            .Text1 = "Save as"
            .Text2 = "Default"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnEllipticalSaveasDefault"
            .UniqueName = "btnEllipticalSaveasDefault"
            .Left = columnX2
            .Top = columnY
        End With
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim btnEllipticalInsertasTable As New ButtonTxtKC
        colEllipticalExpAnnotate.Add(btnEllipticalInsertasTable)
        With btnEllipticalInsertasTable
            .Text1 = "Insert as"
            .Text2 = "Table"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnEllipticalInsertasTable"
            .UniqueName = "btnEllipticalInsertasTable"
            .Left = columnX2
            .Top = columnY
        End With
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim btnEllipticalInsertasText As New ButtonTxtKC
        colEllipticalExpAnnotate.Add(btnEllipticalInsertasText)
        With btnEllipticalInsertasText
            .Text1 = "Insert as"
            .Text2 = "Text"
            .Width = 90
            .Height = 36
            .Components.Add(objFormControls)
            .PropertyName = "btnEllipticalInsertasText"
            .UniqueName = "btnEllipticalInsertasText"
            .Left = columnX2
            .Top = columnY
        End With

    End Sub

    ''' <summary>
    ''' Builds the CAD panel: the tab strip, a creation-method combo box, the CAD creation button, a
    ''' DXF export button and a basic-DXF checkbox, all stacked from columnX downward.
    ''' </summary>
    Sub CreateControlsEllipticalExpCAD()

        'tabs
        If colEllipticalExpCAD Is Nothing = False Then colEllipticalExpCAD.Clear()
        colEllipticalExpCAD.Add(myEllipticalTabCAD)
        With myEllipticalTabCAD
            ' The tab list is cleared before the two tabs are added, so repeated rebuilds keep
            ' exactly Create then Annotate, named from the current language.
            .colTabs.Clear()
            Dim tabCreate As New TabKC
            tabCreate.Name = objOptions.Language.Create
            tabCreate.PropertyName = "Create"
            .colTabs.Add(tabCreate)
            Dim tabAnnotate As New TabKC
            tabAnnotate.Name = objOptions.Language.Annotate
            tabAnnotate.PropertyName = "Annotate"
            .colTabs.Add(tabAnnotate)
            .UniqueName = "EllipticalCAD"
            .Top = 26
            .Height = 20
            .Left = intFormWidthStandard(1)
            ' The strip spans from intFormWidthStandard(1) to 10 pixels short of
            ' intFormWidthStandard(2).
            .Width = intFormWidthStandard(2) - intFormWidthStandard(1) - 10
            .TextCentered = True
        End With

        columnY = 90

        ' columnX is 70 pixels in from the panel's left standard. The button Left values below
        ' centre each button on the combo box's width, measured from this point.
        Dim columnX As Short = intFormWidthStandard(1) + 70

        Dim labEllipticalCreateInCAD As New LabelKC
        colEllipticalExpCAD.Add(labEllipticalCreateInCAD)
        With labEllipticalCreateInCAD
            .Text = objOptions.Language.Create_in_CAD.ToString & ":"
            .PropertyName = "Create_in_CAD"
            .Top = columnY
            .Left = columnX
        End With

        columnY = columnY + columnSpacingY
        colEllipticalExpCAD.Add(cboEllipticalCreateInCAD)
        With cboEllipticalCreateInCAD
            .Left = columnX
            .Top = columnY
            .Width = CShort(defaultWidth * 2.2)
            .Height = defaultHeight
            ' cboEllipticalCreateInCAD is module-level, so clearing its items first keeps the enum
            ' values from being listed twice after a rebuild.
            .Items.Clear()
            For Each enumObj In [Enum].GetValues(GetType(EllipticalCreation))
                .Items.Add(enumObj)
            Next
            ' Items(1) is the second enum value, so EllipticalCreation needs at least two members
            ' or this index is out of range.
            .Text = .Items(1).ToString 'creation in CAD - default to macro
            .Components.Add(DefaultGTX.objEllipticalGear)
            .PropertyName = "Create_in_CAD"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 50

        colEllipticalExpCAD.Add(btnEllipticalCreateInCAD)
        With btnEllipticalCreateInCAD
            ' The CAD button uses ImageListSW index 0 for its enabled state and index 1 for its
            ' disabled state.
            .Image = Form1.ImageListSW.Images(0)
            .ImageDisabled = Form1.ImageListSW.Images(1)
            .Top = columnY
            .Width = 111
            .Height = 32
            ' Centres the 111-pixel button under the combo, which is defaultWidth × 2.2 wide. With
            ' a defaultWidth of 100 the combo is 220 wide, and (220 − 111) / 2 = 54.5. CShort then
            ' rounds columnX + 54.5 to the even neighbour.
            .Left = CShort((columnX + ((defaultWidth * 2.2) - .Width) / 2))
            .FontStyle = System.Drawing.FontStyle.Regular
            .UniqueName = "btnEllipticalCreateInCAD"
            .MouseOverText = "Create in SOLIDWORKS"
        End With

        columnY = columnY + columnSpacingY
        columnY = columnY + 90

        colEllipticalExpCAD.Add(btnEllipticalCreateDXF)
        With btnEllipticalCreateDXF
            ' Flagged as a PRO feature, like the checkbox below. The enabled and disabled states
            ' both use image index 7 from ImageList1.
            .IsPROFeature = True
            .Image = Form1.ImageList1.Images(7)
            .ImageDisabled = Form1.ImageList1.Images(7)
            .Top = columnY
            ' 100 / 2.7 is about 37.04, so the button is roughly 37 wide, and the centring formula
            ' below uses that narrower width.
            .Width = 100 / 2.7
            .Height = 27
            .Left = CShort((columnX + ((defaultWidth * 2.2) - .Width) / 2))
            .FontStyle = System.Drawing.FontStyle.Regular
            .UniqueName = "btnEllipticalCreateDXF"
            .MouseOverText = "Create a DXF file"
        End With

        ' Only 35 pixels below the 27-tall DXF button, so the checkbox sits just under it.
        columnY = columnY + 35

        colEllipticalExpCAD.Add(chkEllipticalCreateDXFSimple)
        With chkEllipticalCreateDXFSimple
            .IsPROFeature = True
            ' Left-aligned with the combo box rather than centred like the two buttons above.
            .Left = columnX + 0
            .Top = columnY
            .Text = "Basic DXF (for Autodesk products)"
            .MouseOverText = "Creates a single tooth."
            .MouseOverText = ""
            .Width = defaultWidth * 2
            .Height = 12
            ' Bound to Default1.objOptions instead of the gear object, so BasicDXF names a member
            ' of the options object rather than a gear parameter.
            .Components.Add(Default1.objOptions)
            .PropertyName = "BasicDXF"
            .PropertyName = "BasicDXF"
            .VisibleEnabledOnExpandedOnly = True
        End With

    End Sub


End Module
