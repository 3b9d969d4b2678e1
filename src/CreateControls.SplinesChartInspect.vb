' Builds the control sets for the spline chart view and for the two spline inspection forms,
' creating labels, text boxes, a chart and a tab strip and appending each to colSplinesExpChart,
' colSplinesExpExternalInspect or colSplinesExpInternalInspect. Every value box is tied to a
' spline object, objSplineEXT or objSplineINT, through its Components list and a PropertyName
' naming the value it shows or edits, and most captions are read from objOptions.Language. Rows
' are placed by advancing the module-level cursor columnY by columnSpacingY. Each Sub resets that
' cursor at its start, so no layout depends on where an earlier Sub left it. The shared tab strip
' mySplineInspectTab is configured only in CreateControlsSplinesInternalExpInspect, while the
' external Sub just adds the same object to its own collection.
Partial Module CreateControls

    ''' <summary>
    ''' Lays out a 300 by 300 chart of both splines on the left and a column of read-only deviation
    ''' readouts to its right, hub values first, then shaft values. Horizontal positions hang off
    ''' intFormWidthSplineChart(1): the chart spans +20 to +320, captions sit at +350 and value
    ''' boxes at +400, leaving a 30 unit gap after the chart.
    ''' </summary>
    Sub CreateControlsSplinesExpChart()

        '===============================================
        'INSERT CHART OBJECT
        '===============================================

        Dim myLabel As New LabelKC
        With myLabel
            colSplinesExpChart.Add(myLabel)
            .Text = objOptions.Language.Space_Width_Tooth_Thickness_Fit.ToString & ":"
            .PropertyName = "Space_Width_Tooth_Thickness_Fit"
            ' Centers the caption over the chart area: with bounds 400 and 1000 the half width is
            ' (1000 - 400) / 2 = 300, so Left is 400 + 300 - 10 = 690.
            .Left = intFormWidthSplineChart(1) + ((intFormWidthSplineChart(2) - intFormWidthSplineChart(1)) / 2) - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With


        Dim mySpline As New ChartKC
        With mySpline
            colSplinesExpChart.Add(mySpline)
            .Width = 300
            .Height = 300
            .Title = "HUB       SHAFT"
            .FontSize = 14
            .Top = 100
            .Left = intFormWidthSplineChart(1) + 20
            ' The chart receives both splines, external first and internal second, so shaft and
            ' hub data are available to the same chart.
            .Components.Add(objSplineEXT)
            .Components.Add(objSplineINT)
            .SubText = "Deviations, in um"
        End With

        ' Both columns are Short, so intFormWidthSplineChart(1) has to stay at or below 32367 for
        ' the larger sum (+400) to fit the Short range.
        Dim maxHubColumn As Short = intFormWidthSplineChart(1) + 350
        Dim maxShaftColumn As Short = intFormWidthSplineChart(1) + 400

        ' Resets the shared row cursor for this layout; as a trace with a spacing of 25, columnY
        ' takes the values HUB 120, Tact 150, Teff 180, Ae 210, SHAFT 285, As 315, Teff 345 and
        ' Tact 375.
        columnY = 120

        '===============================================
        'HUB
        '===============================================
        colSplinesExpChart.Add(lblHubFit)
        With lblHubFit
            .Text = "HUB:"
            ' Captions are drawn 3 below the row so their text lines up with the text box that
            ' sits at columnY itself.
            .Top = columnY + 3
            .Left = maxHubColumn
            .FontSize = 14
        End With

        'Tact
        columnY += columnSpacingY
        ' Each value row in this view advances by columnSpacingY plus an extra 5, whereas the
        ' inspection forms step by columnSpacingY alone.
        columnY += 5

        colSplinesExpChart.Add(lblAee)
        With lblAee
            .Text = "Tact:"
            .Top = columnY + 3
            .Left = maxHubColumn
        End With
        'Display tact value
        colSplinesExpChart.Add(txtAee)
        With txtAee
            ' Read-only because these boxes only display values; Text starts empty.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            ' Hub readouts are bound to objSplineINT while the shaft readouts below use
            ' objSplineEXT, so the same PropertyName, such as Tact_um, refers to a different
            ' spline depending on the component added here.
            .Components.Add(objSplineINT)
            .PropertyName = "Tact_um"
        End With

        columnY += columnSpacingY

        'Teff
        columnY += 5
        colSplinesExpChart.Add(lblAeiE)
        With lblAeiE
            .Text = "Teff:"
            .Top = columnY + 3
            .Left = maxHubColumn
        End With
        'Display teff value
        colSplinesExpChart.Add(txtAeiE)
        With txtAeiE
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Teff_um is also the property of the shaft Teff box; only the component in Components
            ' tells the two apart.
            .PropertyName = "Teff_um"
        End With

        'Ae
        columnY += columnSpacingY
        columnY += 5
        colSplinesExpChart.Add(lblAei)
        With lblAei
            .Text = "Ae:"
            .Top = columnY + 3
            .Left = maxHubColumn
        End With
        'Display ae value
        colSplinesExpChart.Add(txtAei)
        With txtAei
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Ae_um"
        End With

        columnY += columnSpacingY

        '===============================================
        'SHAFT
        '===============================================
        columnY += columnSpacingY
        columnY += columnSpacingY

        colSplinesExpChart.Add(lblShaftFit)
        With lblShaftFit
            .Text = "SHAFT:"
            .Top = columnY + 3
            .Left = maxHubColumn
            .FontSize = 14
        End With

        columnY += columnSpacingY

        'As
        columnY += 5
        colSplinesExpChart.Add(lblAse)
        With lblAse
            .Text = "As:"
            .Top = columnY + 3
            .Left = maxHubColumn
        End With

        colSplinesExpChart.Add(txtAse)
        With txtAse
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            ' From this row on, every readout is bound to objSplineEXT instead of objSplineINT.
            .Components.Add(objSplineEXT)
            .PropertyName = "As_um"
        End With

        columnY += columnSpacingY


        'Teff
        columnY += 5
        colSplinesExpChart.Add(lblAseE)
        With lblAseE
            .Text = "Teff:"
            .Top = columnY + 3
            .Left = maxHubColumn
        End With
        'Display teff value
        colSplinesExpChart.Add(txtAseE)
        With txtAseE
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Teff_um"
        End With

        'Tact
        columnY += columnSpacingY
        columnY += 5
        colSplinesExpChart.Add(lblAsi)
        With lblAsi
            .Text = "Tact:"
            .Top = columnY + 3
            .Left = maxHubColumn
        End With

        colSplinesExpChart.Add(txtAsi)
        With txtAsi
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Tact_um"
        End With

        columnY += columnSpacingY

    End Sub

    ''' <summary>
    ''' Lays out the inputs for measurement over pins on the external spline, followed by a span
    ''' measurement section whose min and max boxes are read-only, all bound to objSplineEXT and
    ''' appended to colSplinesExpExternalInspect. Each row puts its caption at
    ''' intFormWidthSplineInspect(1) and its text box maxHubColumn (170) further right.
    ''' </summary>
    Sub CreateControlsSplinesExternalExpInspect()

        ' The tab strip is added first but nothing in this Sub configures it; its tabs, size and
        ' position come from CreateControlsSplinesInternalExpInspect, which sets up the same
        ' object.
        colSplinesExpExternalInspect.Add(mySplineInspectTab)
        Dim maxHubColumn As Short = 170
        ' With intFormWidthSplineInspect(1) = 500, maxShaftColumn is 670, captions sit at 670 -
        ' 170 = 500 and section headings at 490.
        Dim maxShaftColumn As Short = intFormWidthSplineInspect(1) + maxHubColumn + 0

        columnY = 60
        ' Content begins one spacing below 60, which keeps it below the tab strip placed at Top 26
        ' with Height 20.
        columnY += columnSpacingY - 0

        'MEASUREMENT OVER PINS
        Dim myLabel As New LabelKC
        With myLabel
            colSplinesExpExternalInspect.Add(myLabel)
            .Text = objOptions.Language.Measurement_Over_Pins.ToString & ":"
            ' Headings and captions carry a PropertyName equal to the objOptions.Language member
            ' their text came from, while text boxes carry the name of the spline property they
            ' edit.
            .PropertyName = "Measurement_Over_Pins"
            .Left = maxShaftColumn - maxHubColumn - 10
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
            .FontSize = 14
        End With

        columnY += columnSpacingY

        'PIN DIAMETER
        Dim myTextBox1 As New TextBoxKC
        With myTextBox1
            colSplinesExpExternalInspect.Add(myTextBox1)
            ' Inputs in the pin section are editable, unlike the span min and max further down.
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Pin_Diameter"
        End With
        Dim myHubLabel1 As New LabelKC
        With myHubLabel1
            colSplinesExpExternalInspect.Add(myHubLabel1)
            .Text = objOptions.Language.Pin_Diameter.ToString & ":"
            .PropertyName = "Pin_Diameter"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'NUMBER OF TEETH M OVER/OVER (ENTER)
        Dim myTextBox2 As New TextBoxKC
        With myTextBox2
            colSplinesExpExternalInspect.Add(myTextBox2)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            ' The caption uses Teeth_to_Gage_Over but the box binds strNumberOfTeethMOWOver;
            ' renaming the spline property means changing the box's PropertyName, not the
            ' caption's.
            .PropertyName = "strNumberOfTeethMOWOver"
        End With

        Dim myLabel2 As New LabelKC
        With myLabel2
            colSplinesExpExternalInspect.Add(myLabel2)
            .Text = objOptions.Language.Teeth_to_Gage_Over.ToString & ":"
            .PropertyName = "Teeth_to_Gage_Over"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'ACTUAL MAX
        Dim myTextBox3 As New TextBoxKC
        With myTextBox3
            colSplinesExpExternalInspect.Add(myTextBox3)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            ' Actual maximum and minimum are separate bound properties,
            ' Measurement_Over_Pins_Act_Max and Measurement_Over_Pins_Act_Min, each edited in its
            ' own box.
            .PropertyName = "Measurement_Over_Pins_Act_Max"
        End With
        Dim myLabel3 As New LabelKC
        With myLabel3
            colSplinesExpExternalInspect.Add(myLabel3)
            .Text = objOptions.Language.Actual_Maximum.ToString & ":"
            .PropertyName = "Actual_Maximum"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'ACTUAL MIN
        Dim myTextBox4 As New TextBoxKC
        With myTextBox4
            colSplinesExpExternalInspect.Add(myTextBox4)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Measurement_Over_Pins_Act_Min"
        End With
        Dim myLabel4 As New LabelKC
        With myLabel4
            colSplinesExpExternalInspect.Add(myLabel4)
            .Text = objOptions.Language.Actual_Minimum.ToString & ":"
            .PropertyName = "Actual_Minimum"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'EFF MAX
        Dim myTextBox5 As New TextBoxKC
        With myTextBox5
            colSplinesExpExternalInspect.Add(myTextBox5)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            ' The external form asks only for an effective maximum; the internal form asks for an
            ' effective minimum in its place.
            .PropertyName = "Measurement_Over_Pins_Eff_Max"
        End With
        Dim myLabel5 As New LabelKC
        With myLabel5
            colSplinesExpExternalInspect.Add(myLabel5)
            .Text = objOptions.Language.Effective_Maximum.ToString & ":"
            .PropertyName = "Effective_Maximum"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY
        ' An extra 10 on top of the normal step separates the span heading from the pin section
        ' above it.
        columnY += 10

        'SPAN MEASUREMENT
        Dim myLabelX As New LabelKC
        With myLabelX
            colSplinesExpExternalInspect.Add(myLabelX)
            .Text = objOptions.Language.Span_Measurement.ToString & ":"
            .PropertyName = "Span_Measurement"
            .Left = maxShaftColumn - maxHubColumn - 10
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
            .FontSize = 14
        End With

        columnY += columnSpacingY

        'NUMBER OF TEETH OVER
        Dim myTextBox6 As New TextBoxKC
        With myTextBox6
            colSplinesExpExternalInspect.Add(myTextBox6)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            ' Chordal_Measurement_Teeth_to_Gage_Over is also used on the internal form, where it
            ' is captioned as spaces rather than teeth; the spline in Components decides which
            ' object the value belongs to.
            .PropertyName = "Chordal_Measurement_Teeth_to_Gage_Over"
        End With
        Dim myLabel6 As New LabelKC
        With myLabel6
            colSplinesExpExternalInspect.Add(myLabel6)
            .Text = objOptions.Language.Teeth_to_Gage_Over.ToString & ":"
            .PropertyName = "Teeth_to_Gage_Over"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'MIN
        Dim myTextBox7 As New TextBoxKC
        With myTextBox7
            colSplinesExpExternalInspect.Add(myTextBox7)
            ' Span min and max are read-only outputs showing Chordal_Measurement_Min and
            ' Chordal_Measurement_Max of objSplineEXT.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Chordal_Measurement_Min"
        End With
        Dim myLabel7 As New LabelKC
        With myLabel7
            colSplinesExpExternalInspect.Add(myLabel7)
            .Text = objOptions.Language.Measurement_Minimum.ToString & ":"
            .PropertyName = "Measurement_Minimum"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'MAX
        Dim myTextBox8 As New TextBoxKC
        With myTextBox8
            colSplinesExpExternalInspect.Add(myTextBox8)
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineEXT)
            .PropertyName = "Chordal_Measurement_Max"
        End With
        Dim myLabel8 As New LabelKC
        With myLabel8
            colSplinesExpExternalInspect.Add(myLabel8)
            .Text = objOptions.Language.Measurement_Maximum.ToString & ":"
            .PropertyName = "Measurement_Maximum"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

    End Sub

    ''' <summary>
    ''' Configures the shared tab strip, then builds the internal counterpart of the external form:
    ''' the same row layout and mostly the same property names, but measurement between pins, an
    ''' effective minimum instead of a maximum, a spaces caption for the span count, and every box
    ''' bound to objSplineINT.
    ''' </summary>
    Sub CreateControlsSplinesInternalExpInspect()

        colSplinesExpInternalInspect.Add(mySplineInspectTab)

        'Create split between external and internal tabs
        With mySplineInspectTab
            ' Clearing first leaves the strip with exactly two tabs, INTERNAL then EXTERNAL,
            ' however many times this Sub runs; without it each call would append another pair.
            .colTabs.Clear()
            Dim myTab As New TabKC
            With myTab
                ' Name takes the translated caption while PropertyName keeps a fixed key that does
                ' not change with the selected language.
                .Name = objOptions.Language.INTERNAL
                .PropertyName = "INTERNAL"
            End With
            .colTabs.Add(myTab)
            Dim myTab2 As New TabKC
            With myTab2
                .Name = objOptions.Language.EXTERNAL
                .PropertyName = "EXTERNAL"
            End With
            .colTabs.Add(myTab2)
            .UniqueName = "SplineInspect"
            .Top = 26
            .Height = 20
            .Left = intFormWidthSplineInspect(1)
            ' The strip spans the inspect area less 10: with bounds 500 and 1100 it starts at 500
            ' and is 590 wide, ending at 1090.
            .Width = intFormWidthSplineInspect(2) - intFormWidthSplineInspect(1) - 10
            .TextCentered = True
        End With

        Dim maxHubColumn As Short = 170
        ' Same column arithmetic as the external form, so captions and boxes line up at the same
        ' positions on both tabs.
        Dim maxShaftColumn As Short = intFormWidthSplineInspect(1) + maxHubColumn + 0

        columnY = 60
        columnY += columnSpacingY

        'MEASUREMENT BETWEEN PINS
        Dim myLabel As New LabelKC
        With myLabel
            colSplinesExpInternalInspect.Add(myLabel)
            .Text = objOptions.Language.Measurement_Between_Pins.ToString
            .PropertyName = "Measurement_Between_Pins"
            .Left = maxShaftColumn - maxHubColumn - 10
            .Top = columnY
            .FontSize = 14
        End With

        columnY += columnSpacingY

        'PIN DIAMETER
        Dim myTextBox1 As New TextBoxKC
        With myTextBox1
            colSplinesExpInternalInspect.Add(myTextBox1)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            ' All internal inputs bind to objSplineINT; because several property names match the
            ' external form's, the spline object chosen here is what separates the two sets of
            ' values.
            .Components.Add(objSplineINT)
            .PropertyName = "Pin_Diameter"
        End With
        Dim myHubLabel1 As New LabelKC
        With myHubLabel1
            colSplinesExpInternalInspect.Add(myHubLabel1)
            .Text = objOptions.Language.Pin_Diameter.ToString & ":"
            .PropertyName = "Pin_Diameter"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'NUMBER OF TEETH M OVER/OVER (ENTER)
        Dim myTextBox2 As New TextBoxKC
        With myTextBox2
            colSplinesExpInternalInspect.Add(myTextBox2)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "strNumberOfTeethMOWOver"
        End With

        Dim myLabel2 As New LabelKC
        With myLabel2
            colSplinesExpInternalInspect.Add(myLabel2)
            .Text = objOptions.Language.Teeth_to_Gage_Over.ToString & ":"
            .PropertyName = "Teeth_to_Gage_Over"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'ACTUAL MAX
        Dim myTextBox3 As New TextBoxKC
        With myTextBox3
            colSplinesExpInternalInspect.Add(myTextBox3)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Between-pins actual limits use their own property names, separate from the over-pins
            ' ones on the external form.
            .PropertyName = "Measurement_Between_Pins_Act_Max"
        End With
        Dim myLabel3 As New LabelKC
        With myLabel3
            colSplinesExpInternalInspect.Add(myLabel3)
            .Text = objOptions.Language.Actual_Maximum.ToString & ":"
            .PropertyName = "Actual_Maximum"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'ACTUAL MIN
        Dim myTextBox4 As New TextBoxKC
        With myTextBox4
            colSplinesExpInternalInspect.Add(myTextBox4)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Measurement_Between_Pins_Act_Min"
        End With
        Dim myLabel4 As New LabelKC
        With myLabel4
            colSplinesExpInternalInspect.Add(myLabel4)
            .Text = objOptions.Language.Actual_Minimum.ToString & ":"
            .PropertyName = "Actual_Minimum"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'EFF MIN
        Dim myTextBox5 As New TextBoxKC
        With myTextBox5
            colSplinesExpInternalInspect.Add(myTextBox5)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Effective minimum here, in the row where the external form has its effective
            ' maximum.
            .PropertyName = "Measurement_Between_Pins_Eff_Min"
        End With
        Dim myLabel5 As New LabelKC
        With myLabel5
            colSplinesExpInternalInspect.Add(myLabel5)
            .Text = objOptions.Language.Effective_Minimum.ToString & ":"
            .PropertyName = "Effective_Minimum"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY
        ' Same extra 10 before the span heading as on the external form.
        columnY += 10

        'SPAN MEASUREMENT
        Dim myLabelX As New LabelKC
        With myLabelX
            colSplinesExpInternalInspect.Add(myLabelX)
            .Text = objOptions.Language.Span_Measurement.ToString & ":"
            .PropertyName = "Span_Measurement"
            .Left = maxShaftColumn - maxHubColumn - 10
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
            .FontSize = 14
        End With

        columnY += columnSpacingY

        'NUMBER OF GAPS OVER
        Dim myTextBox6 As New TextBoxKC
        With myTextBox6
            colSplinesExpInternalInspect.Add(myTextBox6)
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            ' Bound to the same property name as the external teeth count, but captioned from
            ' Spaces_to_Gage_Over.
            .PropertyName = "Chordal_Measurement_Teeth_to_Gage_Over"
        End With
        Dim myLabel6 As New LabelKC
        With myLabel6
            colSplinesExpInternalInspect.Add(myLabel6)
            .Text = objOptions.Language.Spaces_to_Gage_Over.ToString & ":"
            .PropertyName = "Spaces_to_Gage_Over"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'MIN
        Dim myTextBox7 As New TextBoxKC
        With myTextBox7
            colSplinesExpInternalInspect.Add(myTextBox7)
            ' Read-only output, matching the span min and max on the external form.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Chordal_Measurement_Min"
        End With
        Dim myLabel7 As New LabelKC
        With myLabel7
            colSplinesExpInternalInspect.Add(myLabel7)
            .Text = objOptions.Language.Measurement_Minimum.ToString & ":"
            .PropertyName = "Measurement_Minimum"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With

        columnY += columnSpacingY

        'MAX
        Dim myTextBox8 As New TextBoxKC
        With myTextBox8
            colSplinesExpInternalInspect.Add(myTextBox8)
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = maxShaftColumn
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSplineINT)
            .PropertyName = "Chordal_Measurement_Max"
        End With
        Dim myLabel8 As New LabelKC
        With myLabel8
            colSplinesExpInternalInspect.Add(myLabel8)
            .Text = objOptions.Language.Measurement_Maximum.ToString & ":"
            .PropertyName = "Measurement_Maximum"
            .Top = columnY + 3
            .Left = maxShaftColumn - maxHubColumn
        End With


    End Sub

End Module
