' Builds the worm gear set inspection layout by creating labels and text boxes and adding them, in
' display order, to colWormGearsExpInspect. Positions come from the column bounds in
' intFormWidthWGSInspect and from the shared columnY, which each row advances by columnSpacingY,
' so the routine depends on and changes module state. Each text box gets objWorm01 as a component
' and a PropertyName. Editable boxes take the pin and ball diameters, and read-only boxes hold the
' over-pins and over-balls measurements.
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars

Partial Module CreateControls

    Public Sub CreateControlsWormGearSetInspect()


        'Title: Inspect Worm Gear Set
        Dim objLabelName As New LabelKC
        ' Adding to the collection before configuring is fine because the collection holds the
        ' object; setting the local to Nothing afterwards only drops the variable's reference.
        colWormGearsExpInspect.Add(objLabelName)
        With objLabelName
            .Text = objOptions.Language.Single_Enveloping_Worm.ToString
            .PropertyName = "Single_Enveloping_Worm"
            ' Headings are centred between the two column bounds, shifted 10 left; for bounds 0
            ' and 400 this gives 0 + 200 - 10 = 190.
            .Left = intFormWidthWGSInspect(1) + ((intFormWidthWGSInspect(2) - intFormWidthWGSInspect(1)) / 2) - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            ' Only the four heading labels set this flag; the input rows below leave it at its
            ' default.
            .VisibleEnabledOnExpandedOnly = True
        End With
        objLabelName = Nothing

        objLabelName = New LabelKC
        colWormGearsExpInspect.Add(objLabelName)
        With objLabelName
            .Text = objOptions.Language.Measurement_Over_3_Pins.ToString
            .PropertyName = "Measurement_Over_3_Pins"
            .Left = intFormWidthWGSInspect(1) + ((intFormWidthWGSInspect(2) - intFormWidthWGSInspect(1)) / 2) - 10
            .Top = 60
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With
        objLabelName = Nothing

        'Variables that are to be used below to setup the control positions
        Dim shtLabelLeftIMP As Short
        ' Fixed gap reserved for row labels to the left of the text boxes.
        shtLabelLeftIMP = 120
        Dim shtTextBoxLeftIMP As Short
        ' Short holds this sum, so a column bound above 32647 makes the assignment overflow; with
        ' a bound of 20 the boxes start at 140.
        shtTextBoxLeftIMP = intFormWidthWGSInspect(1) + shtLabelLeftIMP + 0
        ' Resets the shared row cursor, so rows laid out by earlier calls are not continued here;
        ' the first input row sits at 100.
        columnY = 100


        'Pin Diameter
        Dim objLabelPinDiameter As New LabelKC
        colWormGearsExpInspect.Add(objLabelPinDiameter)
        With objLabelPinDiameter
            .Text = objOptions.Language.Pin_Diameter.ToString & ":"
            .PropertyName = "Pin_Diameter"
            ' Works out to the left column bound minus 10, e.g. 140 - 120 - 10 = 10.
            .Left = shtTextBoxLeftIMP - shtLabelLeftIMP - 10
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
        End With
        objLabelPinDiameter = Nothing


        'Pin Diameter
        Dim objPinDiameter As New TextBoxKC
        colWormGearsExpInspect.Add(objPinDiameter)
        With objPinDiameter
            ' Editable, unlike the measurement box below, so the pin diameter is the value entered
            ' for this section.
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = shtTextBoxLeftIMP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Pin_Diameter"
        End With
        objPinDiameter = Nothing
        ' Advancing after each row keeps the next row from overlapping this one; with a spacing of
        ' 30 the Over 3 Pins row lands at 160.
        columnY += columnSpacingY


        'Blank Line
        columnY += columnSpacingY


        'Over 3 Pins
        Dim objLabelOver3Pins As New LabelKC
        colWormGearsExpInspect.Add(objLabelOver3Pins)
        With objLabelOver3Pins
            .Text = objOptions.Language.Over_3_Pins.ToString & ":"
            .PropertyName = "Over_3_Pins"
            ' The 3 pixel offset and missing -10 set this label slightly lower and further right
            ' than the Pin Diameter label.
            .Top = columnY + 3
            .Left = shtTextBoxLeftIMP - shtLabelLeftIMP
        End With
        objLabelOver3Pins = Nothing


        'Over 3 Pins
        Dim objOver3Pins As New TextBoxKC
        colWormGearsExpInspect.Add(objOver3Pins)

        With objOver3Pins
            ' Read-only because this box shows a measurement rather than taking input.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = shtTextBoxLeftIMP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Worm_Measurement_Over_3_Pins"
        End With
        objOver3Pins = Nothing

        ' Four steps of spacing separate the worm section from the wheel section, placing the
        ' wheel heading at 100 plus six spacings.
        columnY += columnSpacingY
        columnY += columnSpacingY

        columnY += columnSpacingY
        columnY += columnSpacingY


        Dim objLabelWheelMeasurment As New LabelKC
        colWormGearsExpInspect.Add(objLabelWheelMeasurment)
        With objLabelWheelMeasurment
            .Text = objOptions.Language.Wheel_Measurement.ToString
            .PropertyName = "Wheel_Measurement"
            .Left = intFormWidthWGSInspect(1) + ((intFormWidthWGSInspect(2) - intFormWidthWGSInspect(1)) / 2) - 10
            .Top = columnY
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With
        objLabelWheelMeasurment = Nothing

        Dim objLabelOver2Balls As New LabelKC
        colWormGearsExpInspect.Add(objLabelOver2Balls)
        With objLabelOver2Balls
            .Text = objOptions.Language.Over_2_Balls.ToString
            .PropertyName = "Over_2_Balls"
            .Left = intFormWidthWGSInspect(1) + ((intFormWidthWGSInspect(2) - intFormWidthWGSInspect(1)) / 2) - 10
            ' Sits 20 below the wheel heading, matching the 40 and 60 pair of worm headings.
            .Top = columnY + 20
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With
        objLabelOver2Balls = Nothing

        ' Three more spacings clear both wheel headings, so Ball Diameter sits at 100 plus nine
        ' spacings.
        columnY += columnSpacingY
        columnY += columnSpacingY

        columnY += columnSpacingY


        'Ball Diameter
        Dim objLabelBallDiameter As New LabelKC
        colWormGearsExpInspect.Add(objLabelBallDiameter)
        With objLabelBallDiameter
            .Text = objOptions.Language.Ball_Diameter.ToString & ":"
            .PropertyName = "Ball_Diameter"
            .Left = shtTextBoxLeftIMP - shtLabelLeftIMP - 10
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
        End With
        objLabelBallDiameter = Nothing


        'Ball Diameter
        Dim objBallDiameter As New TextBoxKC
        colWormGearsExpInspect.Add(objBallDiameter)
        With objBallDiameter
            ' Editable like the Pin Diameter box.
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = shtTextBoxLeftIMP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Pin_Diameter"
        End With
        objBallDiameter = Nothing
        columnY += columnSpacingY


        'Blank Line
        columnY += columnSpacingY


        'Over 2 Balls
        Dim objLabelOver2Balls2 As New LabelKC
        colWormGearsExpInspect.Add(objLabelOver2Balls2)
        With objLabelOver2Balls2
            .Text = objOptions.Language.Over_2_Balls.ToString & ":"
            .PropertyName = "Over_2_Balls"
            ' Same offsets as the Over 3 Pins label, so both result rows line up.
            .Top = columnY + 3
            .Left = shtTextBoxLeftIMP - shtLabelLeftIMP
        End With
        objLabelOver2Balls2 = Nothing


        'Pin Measurement Over Balls Wheel
        Dim objPinMeasurmentOverBallsWheel As New TextBoxKC
        colWormGearsExpInspect.Add(objPinMeasurmentOverBallsWheel)
        With objPinMeasurmentOverBallsWheel
            ' Read-only so the over-balls result is shown but not typed over.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = shtTextBoxLeftIMP
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Measurement_Over_Balls_Wheel"
        End With
        objPinMeasurmentOverBallsWheel = Nothing
        columnY += columnSpacingY


        'Blank Line
        columnY += columnSpacingY


    End Sub


End Module
