' Builds two screens of form controls: a read-only grid of spline space-width and tooth-thickness
' values, and the gear belt pulley panel with its inputs, read-only results and two side buttons.
' Each control is added to a module-level collection (colSplinesExpWidths or colControlsGearBelt)
' in creation order. Each control is tagged with a PropertyName string and with the object it
' serves through Components.Add. Vertical placement uses the shared running cursor columnY, which
' each sub resets and then advances by columnSpacingY per row. CreateControlsGearBelt runs three
' other belt creators first, then empties and refills its own collection.
Option Compare Binary
Option Explicit On
Option Strict Off

Partial Module CreateControls


    ''' <summary>
    ''' Lays out a two-column table: the internal column holds boxes tied to objSplineINT
    ''' (Space_Width_*), and the external column holds boxes tied to objSplineEXT
    ''' (Tooth_Thickness_*). Each row has one row label on the left. colSplinesExpWidths is never
    ''' cleared here, so each call appends another full set of controls to it.
    ''' </summary>
    Public Sub CreateControlsSplinesExpWidths()

        Dim objControl As New LabelKC
        colSplinesExpWidths.Add(objControl)

        With objControl
            .Text = objOptions.Language.Space_Width_and_Tooth_Thickness.ToString
            .PropertyName = "Space_Width_and_Tooth_Thickness"
            ' Centres the heading between the two diameter breakpoints, shifted 10 left; for
            ' example, with breakpoints 200 and 400 the Left is 200 + (400 - 200) / 2 - 10 = 290.
            ' The division gives a Double, and Option Strict Off lets it convert implicitly to the
            ' integer position.
            .Left = intFormWidthSplineDiameter(1) + (intFormWidthSplineDiameter(2) - intFormWidthSplineDiameter(1)) / 2 - 10
            .Top = 40
            .Text_Alignment = TextAlignment.Center
            ' Only this heading sets VisibleEnabledOnExpandedOnly; every other control in this
            ' grid leaves the flag at its default.
            .VisibleEnabledOnExpandedOnly = True
        End With

        ' left1 is the gap between a row label and the internal column, so every row label lands
        ' at left2 - left1, which is intFormWidthSplineDiameter(1). For example, with that value
        ' at 200 and columnSpacingX at 100, the internal boxes sit at 320, the external boxes at
        ' 420 and the labels at 200. These are Short locals, so the sums must stay within Short's
        ' range.
        Dim left1 As Short = 120
        Dim left2 As Short = intFormWidthSplineDiameter(1) + left1
        Dim left3 As Short = left2 + columnSpacingX

        ' columnY is module-level state shared with the other creators, so it must be reset here;
        ' otherwise this grid would start wherever the previous layout left the cursor.
        columnY = 80
        Dim objControl20 As New LabelKC
        colSplinesExpWidths.Add(objControl20)
        With objControl20
            .Text = objOptions.Language.INTERNAL.ToString + ":"
            .PropertyName = "INTERNAL"
            ' Adding half of defaultWidth shifts the centred column heading to the middle of the
            ' text boxes below it.
            .Left = left2 + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        Dim objControl21 As New LabelKC
        colSplinesExpWidths.Add(objControl21)
        With objControl21
            .Text = objOptions.Language.EXTERNAL.ToString + ":"
            .PropertyName = "EXTERNAL"
            .FontSize = 14
            .Left = left3 + defaultWidth / 2
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' The first data row sits one step below the headings; every later row is two steps
        ' further down.
        columnY = columnY + columnSpacingY
        Dim objControl22 As New TextBoxKC
        colSplinesExpWidths.Add(objControl22)
        With objControl22
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            ' Every box in the internal column gets objSplineINT as its component, and every box
            ' in the external column gets objSplineEXT; the PropertyName prefix matches that side.
            .Components.Add(objSplineINT)
            .PropertyName = "Space_Width_Basic"
        End With

        Dim objControl25 As New LabelKC
        colSplinesExpWidths.Add(objControl25)
        With objControl25
            .Text = objOptions.Language.Basic.ToString + ":"
            .PropertyName = "Basic"
            ' The 3-pixel drop lines the label text up with the text inside the box on the same
            ' row.
            .Top = columnY + 3
            .Left = left2 - left1
        End With

        Dim objControl23 As New TextBoxKC
        colSplinesExpWidths.Add(objControl23)
        With objControl23
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Tooth_Thickness_Basic"
        End With

        ' The two back-to-back advances leave an empty row between data rows. For example, with
        ' columnSpacingY = 25 the rows fall at 105, 155, 205, 255 and 305.
        columnY = columnY + columnSpacingY

        columnY = columnY + columnSpacingY
        ' Unlike the Basic row, the remaining eight boxes are module-level fields rather than
        ' local New instances. They must already exist when this runs, and the same objects are
        ' repositioned and re-added on every call.
        colSplinesExpWidths.Add(txtSplineSpaceWidthActualMaximumINT)
        With txtSplineSpaceWidthActualMaximumINT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Space_Width_Actual_Maximum"
        End With

        Dim objControl26 As New LabelKC
        colSplinesExpWidths.Add(objControl26)
        With objControl26
            .Text = objOptions.Language.Actual_Maximum.ToString + ":"
            .PropertyName = "Actual_Maximum"
            .Top = columnY + 3
            .Left = left2 - left1
        End With

        colSplinesExpWidths.Add(txtSplineSpaceWidthActualMaximumEXT)
        With txtSplineSpaceWidthActualMaximumEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Tooth_Thickness_Actual_Maximum"
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + columnSpacingY
        ' Same row pattern as the maximum row: internal box, row label, then external box, all
        ' sharing one columnY.
        colSplinesExpWidths.Add(txtSplineSpaceWidthActualMinimumINT)
        With txtSplineSpaceWidthActualMinimumINT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Space_Width_Actual_Minimum"
        End With

        Dim objControl27 As New LabelKC
        colSplinesExpWidths.Add(objControl27)
        With objControl27
            .Text = objOptions.Language.Actual_Minimum.ToString + ":"
            .PropertyName = "Actual_Minimum"
            .Top = columnY + 3
            .Left = left2 - left1
        End With

        colSplinesExpWidths.Add(txtSplineSpaceWidthActualMinimumEXT)
        With txtSplineSpaceWidthActualMinimumEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Tooth_Thickness_Actual_Minimum"
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + columnSpacingY
        ' The Effective rows repeat the Actual rows' layout; only the field, the label key and the
        ' PropertyName suffix change.
        colSplinesExpWidths.Add(txtSplineSpaceWidthEffectiveMaximumINT)
        With txtSplineSpaceWidthEffectiveMaximumINT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Space_Width_Effective_Maximum"
        End With

        Dim objControl28 As New LabelKC
        colSplinesExpWidths.Add(objControl28)
        With objControl28
            .Text = objOptions.Language.Effective_Maximum.ToString + ":"
            .PropertyName = "Effective_Maximum"
            .Top = columnY + 3
            .Left = left2 - left1
        End With

        colSplinesExpWidths.Add(txtSplineSpaceWidthEffectiveMaximumEXT)
        With txtSplineSpaceWidthEffectiveMaximumEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Tooth_Thickness_Effective_Maximum"
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + columnSpacingY
        colSplinesExpWidths.Add(txtSplineSpaceWidthEffectiveMinimumINT)
        With txtSplineSpaceWidthEffectiveMinimumINT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Space_Width_Effective_Minimum"
        End With

        Dim objControl29 As New LabelKC
        colSplinesExpWidths.Add(objControl29)
        With objControl29
            .Text = objOptions.Language.Effective_Minimum.ToString + ":"
            .PropertyName = "Effective_Minimum"
            .Top = columnY + 3
            .Left = left2 - left1
        End With

        colSplinesExpWidths.Add(txtSplineSpaceWidthEffectiveMinimumEXT)
        With txtSplineSpaceWidthEffectiveMinimumEXT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Tooth_Thickness_Effective_Minimum"
        End With

        ' Leaves columnY one step below the last row, and the cursor is not reset before
        ' returning.
        columnY = columnY + columnSpacingY

    End Sub


    ''' <summary>
    ''' Builds the belt pulley panel as two columns: inputs on the left (pitch, tooth count, units,
    ''' width, flange method) and read-only results on the right (diameters, flange sizes, tooth and
    ''' pulley widths), plus two vertical side buttons. The CAD, Hub and Annotate creators run
    ''' before the clear, so clearing this collection does not discard their controls.
    ''' </summary>
    Public Sub CreateControlsGearBelt()

        CreateControlsGearBeltCAD()
        CreateControlsGearBeltHub()
        CreateControlsGearBeltAnnotate()

        ' The clear runs only when the collection exists, and it empties the collection so that a
        ' repeated call rebuilds the panel instead of stacking duplicates.
        If colControlsGearBelt IsNot Nothing Then colControlsGearBelt.Clear()

        ' In the left column, inputs sit at left2 = 210 and labels sit at left2 - left3 = 50.
        Dim left1 As Short = 10
        Dim left2 As Short = 210
        columnY = 60
        Dim left3 As Short = 160

        Dim objControlLabel1 As New LabelKC
        colControlsGearBelt.Add(objControlLabel1)
        With objControlLabel1
            .Text = objOptions.Language.Belt_Pitch.ToString + ":"
            .PropertyName = "Belt_Pitch"
            .Top = columnY + 3
            .Left = left2 - left3
        End With
        ' The pitch selector goes on its own row beneath its label, at the label's x and three
        ' box-widths wide. Belt width and flange creation use the same pattern, while
        ' Number_of_Teeth and Units sit beside their labels at x = 210.
        columnY = columnY + columnSpacingY
        Dim objControl1 As New ComboBoxKC
        colControlsGearBelt.Add(objControl1)
        With objControl1
            .Left = left2 - left3
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            ' Enum.GetValues returns one boxed value per BeltPitch member, so the list always
            ' mirrors the enum. Each item displays as its member name.
            For Each objType In System.Enum.GetValues(GetType(BeltPitch))
                .Items.Add(objType)
            Next objType
            .Components.Add(objGearBelt01)
            .PropertyName = "Belt_Pitch"
            .FontStyle = Drawing.FontStyle.Regular
        End With

        columnY = columnY + columnSpacingY
        ' The extra 10 pixels on top of the normal step separate this block of inputs from the one
        ' above.
        columnY = columnY + 10
        Dim objControlLabel2 As New LabelKC
        colControlsGearBelt.Add(objControlLabel2)
        With objControlLabel2
            .Text = objOptions.Language.Number_of_Teeth.ToString + ":"
            .PropertyName = "Number_of_Teeth"
            .Left = left2 - left3
            .Top = columnY + 3
        End With
        Dim objControl3 As New NumericUpDownBoxKC
        colControlsGearBelt.Add(objControl3)
        With objControl3
            .IsReadOnly = False
            ' Seeds the tooth count with 20 so that the panel opens with a usable value.
            .intValue = 20
            .Left = left2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objGearBelt01)
            .PropertyName = "Number_of_Teeth"
            .TabIndex = 3
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 5
        Dim objControlLabel3 As New LabelKC
        colControlsGearBelt.Add(objControlLabel3)
        With objControlLabel3
            .Text = objOptions.Language.Units.ToString + ":"
            .PropertyName = "Units"
            .Top = columnY + 3
            .Left = left2 - left3
        End With
        Dim objControl2 As New ComboBoxKC
        colControlsGearBelt.Add(objControl2)
        With objControl2
            .Left = left2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            ' The Units list is filled from ciUnits the same way, one item per enum member.
            For Each objType In System.Enum.GetValues(GetType(ciUnits))
                .Items.Add(objType)
            Next objType
            .Components.Add(objGearBelt01)
            .PropertyName = "Units"
            .FontStyle = Drawing.FontStyle.Regular
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 5
        Dim objControlLabel4 As New LabelKC
        colControlsGearBelt.Add(objControlLabel4)
        With objControlLabel4
            .Text = objOptions.Language.Belt_Width.ToString + ":"
            .PropertyName = "Belt_Width"
            .Top = columnY + 3
            .Left = left2 - left3
        End With

        columnY = columnY + columnSpacingY
        Dim objControl4 As New ComboBoxKC
        colControlsGearBelt.Add(objControl4)
        With objControl4
            .Left = left2 - left3
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            ' These three width choices are fixed literal strings, not enum members or language
            ' entries, so their display text is not translated.
            .Items.Add("0.500in Belt Width")
            .Items.Add("0.750in Belt Width")
            .Items.Add("1.000in Belt Width")
            .Components.Add(objGearBelt01)
            .PropertyName = "Belt_Width"
            .FontStyle = Drawing.FontStyle.Regular
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 10
        Dim objControlLabel5 As New LabelKC
        colControlsGearBelt.Add(objControlLabel5)
        With objControlLabel5
            .Text = objOptions.Language.Flange_Creation.ToString + ":"
            .PropertyName = "Flange_Creation"
            .Top = columnY + 3
            .Left = left2 - left3
        End With

        columnY = columnY + columnSpacingY
        Dim objControl5 As New ComboBoxKC
        colControlsGearBelt.Add(objControl5)
        With objControl5
            .Left = left2 - left3
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            ' Flange methods come from the FlangeCreation enum nested in GearBelt.
            For Each objMethod In System.Enum.GetValues(GetType(GearBelt.FlangeCreation))
                .Items.Add(objMethod)
            Next objMethod
            .Components.Add(objGearBelt01)
            .PropertyName = "Flange_Creation"
            .FontStyle = Drawing.FontStyle.Regular
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 10

        ' Starts the results column: left2 moves to 500 and left3 to 120, so labels sit at 380.
        ' columnY restarts at 80, which drops the left column's cursor and lines the results up
        ' from near the top.
        left2 = 500
        columnY = 80
        left3 = 120
        Dim objControlLabel8 As New LabelKC
        colControlsGearBelt.Add(objControlLabel8)
        With objControlLabel8
            .Text = objOptions.Language.Pitch_Diameter.ToString + ":"
            .PropertyName = "Pitch_Diameter"
            .Left = left2 - left3
            .Top = columnY + 3
        End With
        Dim objControl8PD As New TextBoxKC
        colControlsGearBelt.Add(objControl8PD)
        With objControl8PD
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objGearBelt01)
            ' The label's PropertyName matches its language key, but the box's PropertyName is a
            ' separate string; in this row the two differ ("Pitch_Diameter" versus
            ' "Diameter_Pitch").
            .PropertyName = "Diameter_Pitch"
            .TabIndex = 1
        End With

        ' Each result row advances by columnSpacingY + 10, giving the right column a looser pitch
        ' than the spline grid.
        columnY = columnY + columnSpacingY

        columnY = columnY + 10
        Dim objControlLabel8OD As New LabelKC
        colControlsGearBelt.Add(objControlLabel8OD)
        With objControlLabel8OD
            .Text = objOptions.Language.Outside_Diameter.ToString + ":"
            .PropertyName = "Outside_Diameter"
            .Left = left2 - left3
            .Top = columnY + 3
        End With
        Dim objControl8OD As New TextBoxKC
        colControlsGearBelt.Add(objControl8OD)
        With objControl8OD
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objGearBelt01)
            .PropertyName = "Outside_Diameter"
            .TabIndex = 1
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 10
        Dim objControlLabel8FT As New LabelKC
        colControlsGearBelt.Add(objControlLabel8FT)
        With objControlLabel8FT
            .Text = objOptions.Language.Flange_Thickness.ToString + ":"
            .PropertyName = "Flange_Thickness"
            .Left = left2 - left3
            .Top = columnY + 3
        End With
        Dim objControl8FT As New TextBoxKC
        colControlsGearBelt.Add(objControl8FT)
        With objControl8FT
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objGearBelt01)
            .PropertyName = "Flange_Thickness"
            .TabIndex = 1
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 10
        Dim objControlLabel8FOD As New LabelKC
        colControlsGearBelt.Add(objControlLabel8FOD)
        With objControlLabel8FOD
            .Text = objOptions.Language.Flange_OD.ToString + ":"
            .PropertyName = "Flange_OD"
            .Left = left2 - left3
            .Top = columnY + 3
        End With
        Dim objControl8FOD As New TextBoxKC
        colControlsGearBelt.Add(objControl8FOD)
        With objControl8FOD
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objGearBelt01)
            .PropertyName = "Flange_OD"
            .TabIndex = 1
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 10
        Dim objControlLabel8FID As New LabelKC
        colControlsGearBelt.Add(objControlLabel8FID)
        With objControlLabel8FID
            .Text = objOptions.Language.Flange_ID.ToString + ":"
            .PropertyName = "Flange_ID"
            .Left = left2 - left3
            .Top = columnY + 3
        End With
        Dim objControl8FID As New TextBoxKC
        colControlsGearBelt.Add(objControl8FID)
        With objControl8FID
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objGearBelt01)
            .PropertyName = "Flange_ID"
            .TabIndex = 1
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 10
        Dim objControlLabel8TW As New LabelKC
        colControlsGearBelt.Add(objControlLabel8TW)
        With objControlLabel8TW
            .Text = objOptions.Language.Tooth_Width.ToString + ":"
            .PropertyName = "Tooth_Width"
            .Left = left2 - left3
            .Top = columnY + 3
        End With
        Dim objControl8TW As New TextBoxKC
        colControlsGearBelt.Add(objControl8TW)
        With objControl8TW
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objGearBelt01)
            .PropertyName = "Tooth_Width"
            .TabIndex = 1
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 10
        Dim objControlLabel8PW As New LabelKC
        colControlsGearBelt.Add(objControlLabel8PW)
        With objControlLabel8PW
            .Text = objOptions.Language.Pulley_Width.ToString + ":"
            .PropertyName = "Pulley_Width"
            .Left = left2 - left3
            .Top = columnY + 3
        End With
        Dim objControl8PW As New TextBoxKC
        colControlsGearBelt.Add(objControl8PW)
        With objControl8PW
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = left2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objGearBelt01)
            .PropertyName = "Pulley_Width"
            .TabIndex = 1
        End With

        columnY = columnY + columnSpacingY

        columnY = columnY + 10
        ' The side buttons hug the form's right edge: Left = Form1.Width - 18 and Width = 14
        ' (taken from sideButtonSpacing). For example, with a form 800 wide the buttons start at x
        ' 782. The form width is read only at the moment this runs.
        Dim sideButtonWidth As Short = 18
        Dim sideButtonHeight As Short = 70
        Dim sideButtonSpacing As Short = 14
        Dim sideButtonTop As Short = 24

        ' btnCADGearBelt is an existing module-level field, like the spline text boxes, so it is
        ' configured in place rather than created here. Its only component is objFormControls, not
        ' the belt object.
        colControlsGearBelt.Add(btnCADGearBelt)
        With btnCADGearBelt
            .Left = Form1.Width - sideButtonWidth
            .Top = sideButtonTop
            .Width = sideButtonSpacing
            .Height = sideButtonHeight
            .Text = "CAD"
            .Components.Add(objFormControls)
            .UniqueName = "GearBeltCAD"
            .FontStyle = Drawing.FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            ' DirectionVertical draws the caption top to bottom, which is what lets "CAD" fit on a
            ' 14-pixel-wide button.
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        ' Stacking adds each button's height to sideButtonTop, so the Hub button starts at 24 + 70
        ' = 94, directly under CAD.
        sideButtonTop += sideButtonHeight
        colControlsGearBelt.Add(btnHubGearBelt)
        With btnHubGearBelt
            .Left = Form1.Width - sideButtonWidth
            .Top = sideButtonTop
            .Width = sideButtonSpacing
            .Height = sideButtonHeight
            .Text = "Hub"
            .Components.Add(objFormControls)
            ' UniqueName distinguishes the two buttons, which share every other setting except
            ' Text and Top.
            .UniqueName = "GearBeltHub"
            .FontStyle = Drawing.FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        sideButtonTop += sideButtonHeight

    End Sub


End Module
