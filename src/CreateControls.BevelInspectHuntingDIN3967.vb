' Builds the controls for the three bevel gear expansion panels: inspection (chordal addendum and
' thickness), hunting mesh with contact ratio, and DIN 3967 allowance and tolerance. Each builder
' creates LabelKC, TextBoxKC and ComboBoxKC instances, lays them out from shared module values
' (intFormWidthStandard, defaultWidth, defaultHeight, columnSpacingY and the running cursor
' columnY), and appends each instance to that panel's collection. Each text box and combo is tied
' to calculation objects through Components.Add and named through PropertyName; where pinion and
' gear columns exist, pinion controls use objBevel01 and gear controls objBevel02. Labels take
' their text from objOptions.Language.
Imports Gears
Imports System.Array
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Partial Module CreateControls

#Region "Bevel"

#Region "Bevel Inspection"
    ''' <summary>
    ''' Builds the inspection panel: a centered title, PINION and GEAR column headings, a section
    ''' heading, then a chordal addendum row and a chordal thickness row, each with a label and one
    ''' read-only box per side. Every control is appended to colBevelExpInspect in creation order.
    ''' Both boxes in a row share one PropertyName, so only Components and ForPinionGearBoth tell
    ''' the pinion box from the gear box.
    ''' </summary>
    Public Sub CreateControlsBevelInspect()

        ' Reused handle: each new text box is assigned here, added to the collection, then given a
        ' descriptive alias for its With block, so this variable only ever refers to the latest
        ' one.
        Dim objITextbox As TextBoxKC

        Dim objILabel As LabelKC

        ' Short offsets and column positions; col1Header is an offset from the form edge, while
        ' col2Header and col3Header are absolute left edges.
        Dim col1Header As Short
        Dim col2Header As Short
        Dim col3Header As Short

        objILabel = New LabelKC
        colBevelExpInspect.Add(objILabel)

        Dim objLabel1 As LabelKC = objILabel   'Needed because With blocks do not allow Dim statement.
        With objLabel1
            .Text = objOptions.Language.Bevel_Inspection.ToString
            .PropertyName = "Bevel_Inspection"
            ' Places the title midway between the first two standard form widths, less 10. With
            ' intFormWidthStandard(1)=20 and intFormWidthStandard(2)=620 the left edge is 20 + 300
            ' - 10 = 310.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With


        ' The pinion column starts 170 right of intFormWidthStandard(1), and the gear column
        ' starts a further columnSpacingX to the right. With intFormWidthStandard(1)=20 and
        ' columnSpacingX=120, col2Header is 190 and col3Header is 310.
        col1Header = 170
        col2Header = intFormWidthStandard(1) + col1Header + 0  'Center of first column
        col3Header = col2Header + columnSpacingX 'Center of second column

        ' columnY is the shared vertical cursor. It is set absolutely here, so the rows below do
        ' not depend on where another builder left it, and each later row moves it down.
        columnY = 100


        objILabel = New LabelKC
        colBevelExpInspect.Add(objILabel)

        Dim objPinionHeader As LabelKC = objILabel   'Needed because With blocks do not allow Dim statement.
        With objPinionHeader
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' Left is the column start plus half of defaultWidth, the middle of the text boxes
            ' below. For example, 190 + 80 / 2 = 230.
            .Left = col2Header + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        objILabel = New LabelKC
        colBevelExpInspect.Add(objILabel)
        Dim objGearHeader As LabelKC = objILabel   'Needed because With blocks do not allow Dim statement.
        With objGearHeader
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = col3Header + defaultWidth / 2  'Center of text box.
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        columnY += columnSpacingY
        objILabel = New LabelKC
        colBevelExpInspect.Add(objILabel)

        Dim objOverPin1Header As LabelKC = objILabel    'Needed because With blocks do not allow Dim statement.
        With objOverPin1Header
            .Text = objOptions.Language.Chordal_Measurement_at_Pitch_Diameter.ToString + ":"
            .PropertyName = "Chordal_Measurement_at_Pitch_Diameter"
            ' Subtracting col1Header cancels the 170 offset, leaving intFormWidthStandard(1) - 10.
            ' This section heading therefore starts 10 left of the row labels, which sit at
            ' intFormWidthStandard(1).
            .Left = col2Header - col1Header - 10
            .Top = columnY
            .Text_Alignment = TextAlignment.Left
            .FontSize = 14
        End With


        ' Moves to a new row, so the section heading and the addendum row do not overlap.
        columnY += columnSpacingY
        objITextbox = New TextBoxKC
        colBevelExpInspect.Add(objITextbox)

        Dim objChordalAddendum1Pinion As TextBoxKC = objITextbox    'Needed because With blocks do not allow Dim statement.
        With objChordalAddendum1Pinion

            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col2Header
            .Width = defaultWidth
            .Height = defaultHeight
            ' The gear box in this row carries the same PropertyName "Chordal_Addendum" with
            ' objBevel02 and PinionGearBoth.Gear. These two settings are the only ones that
            ' distinguish the pinion and gear boxes.
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Chordal_Addendum"
        End With

        objILabel = New LabelKC
        colBevelExpInspect.Add(objILabel)

        Dim objChordalAddendum1Header As LabelKC = objILabel    'Needed because With blocks do not allow Dim statement.
        With objChordalAddendum1Header
            .Text = objOptions.Language.Chordal_Addendum.ToString() + ":"
            .PropertyName = "Chordal_Addendum"
            ' Row labels sit 3 below columnY, which is the Top of the text boxes in the same row,
            ' and at col2Header - col1Header, i.e. intFormWidthStandard(1). No FontSize is set
            ' here, unlike the headings.
            .Top = columnY + 3
            .Left = col2Header - col1Header

        End With

        objITextbox = New TextBoxKC
        colBevelExpInspect.Add(objITextbox)

        Dim objChordalAddendum1Gear As TextBoxKC = objITextbox   'Needed because With blocks do not allow Dim statement.
        With objChordalAddendum1Gear
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col3Header
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Chordal_Addendum"
        End With


        ' The extra 5 added after the normal step leaves a slightly wider gap before the thickness
        ' row than between the earlier rows.
        columnY += columnSpacingY
        columnY += 5

        objITextbox = New TextBoxKC
        colBevelExpInspect.Add(objITextbox)

        Dim objChordalThickness1Pinion As TextBoxKC = objITextbox   'Needed because With blocks do not allow Dim statement.
        With objChordalThickness1Pinion
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col2Header
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Same pairing as the addendum row: objBevel01 with Pinion here, and objBevel02 with
            ' Gear on the matching gear box below.
            .PropertyName = "Chordal_Thickness"
        End With


        objILabel = New LabelKC
        colBevelExpInspect.Add(objILabel)

        Dim objChordalThickness1Header As LabelKC = objILabel    'Needed because With blocks do not allow Dim statement.
        With objChordalThickness1Header
            .Text = objOptions.Language.Chordal_Thickness.ToString() + ":"
            .PropertyName = "Chordal_Thickness"
            .Top = columnY + 3
            .Left = col2Header - col1Header

        End With


        objITextbox = New TextBoxKC
        colBevelExpInspect.Add(objITextbox)

        Dim objChordalThickness1Gear As TextBoxKC = objITextbox 'Needed because With blocks do not allow Dim statement.
        With objChordalThickness1Gear
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col3Header
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Chordal_Thickness"

        End With

    End Sub
#End Region

#Region "Bevel Hunting"

    ''' <summary>
    ''' Builds the hunting panel: a title, five single-column label and box rows, then a Contact
    ''' Ratio heading and one more row, all appended to colBevelExpHunting. Boxes are twice
    ''' defaultWidth and set no ForPinionGearBoth. They are registered with objAPBevel01,
    ''' objAPBevel02 or both, rather than the objBevel objects used by the other panels.
    ''' </summary>
    Public Sub CreateControlsBevelHunting()

        Dim objInputLabel As LabelKC
        Dim objInputTextbox As TextBoxKC

        Dim col1HeaderX As Short

        ' Resets the cursor for the title, then advances it by multiples of columnSpacingY: 2
        ' after the title, 1.5 between rows, 2 before the Contact Ratio heading and 1.5 after it.
        columnY = 40

        objInputLabel = New LabelKC
        colBevelExpHunting.Add(objInputLabel)

        With objInputLabel
            .Text = objOptions.Language.Hunting_Mesh.ToString
            .PropertyName = "Hunting_Mesh"
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = columnY
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With


        ' Boxes start 150 right of intFormWidthStandard(1). Labels use col1HeaderX - 150, which
        ' cancels back to intFormWidthStandard(1), so every label-to-box gap in this panel is 150.
        col1HeaderX = intFormWidthStandard(1) + 150
        columnY += columnSpacingY * 2

        objInputTextbox = New TextBoxKC
        colBevelExpHunting.Add(objInputTextbox)

        Dim objDeterminationBevel As TextBoxKC = objInputTextbox    'Needed because With blocks do not allow Dim statement.
        With objDeterminationBevel
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col1HeaderX
            .Width = defaultWidth * 2
            .Height = defaultHeight
            ' The determination, hunting mesh cycle and tooth frequency boxes are registered only
            ' with objAPBevel01. The common factors and contact ratio boxes are registered only
            ' with objAPBevel02.
            .Components.Add(objAPBevel01)
            .PropertyName = "Determination_Bevel"

        End With


        objInputLabel = New LabelKC
        colBevelExpHunting.Add(objInputLabel)

        Dim objDetermination As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objDetermination
            .Text = objOptions.Language.Determination.ToString() + ":"
            .PropertyName = "Determination"
            .Top = columnY + 3
            .Left = col1HeaderX - 150
        End With

        ' A step of 1.5 rows gives the double-width boxes more vertical spacing than the one-row
        ' steps used in the other panels.
        columnY = columnY + columnSpacingY * 1.5

        objInputTextbox = New TextBoxKC
        colBevelExpHunting.Add(objInputTextbox)

        Dim objHuntingMeshCycleBevel As TextBoxKC = objInputTextbox    'Needed because With blocks do not allow Dim statement.
        With objHuntingMeshCycleBevel
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col1HeaderX
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPBevel01)
            .PropertyName = "HuntingMeshCycleBevel"

        End With

        objInputLabel = New LabelKC
        colBevelExpHunting.Add(objInputLabel)

        Dim objHuntingMeshCycle As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objHuntingMeshCycle
            .Text = objOptions.Language.Hunting_Mesh_Cycle.ToString() + ":"
            .PropertyName = "Hunting_Mesh_Cycle"
            .Top = columnY + 3
            .Left = col1HeaderX - 150
        End With

        columnY = columnY + columnSpacingY * 1.5

        objInputTextbox = New TextBoxKC
        colBevelExpHunting.Add(objInputTextbox)

        Dim objCommonsBevel As TextBoxKC = objInputTextbox    'Needed because With blocks do not allow Dim statement.
        With objCommonsBevel
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col1HeaderX
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPBevel02)
            .PropertyName = "CommonsBevel"

        End With


        objInputLabel = New LabelKC
        colBevelExpHunting.Add(objInputLabel)

        Dim objCommonFactors As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objCommonFactors
            .Text = objOptions.Language.Common_Factors.ToString() + ":"
            .PropertyName = "Common_Factors"
            .Top = columnY + 3
            .Left = col1HeaderX - 150
        End With



        columnY = columnY + columnSpacingY * 1.5

        objInputTextbox = New TextBoxKC
        colBevelExpHunting.Add(objInputTextbox)

        Dim objRPM As TextBoxKC = objInputTextbox    'Needed because With blocks do not allow Dim statement.
        With objRPM
            ' This is the only box in the panel with IsReadOnly False. It is also the only one
            ' registered with both objAPBevel01 and objAPBevel02.
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = col1HeaderX
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPBevel01)
            .Components.Add(objAPBevel02)
            .PropertyName = "RPM_Bevel01"
        End With

        objInputLabel = New LabelKC
        colBevelExpHunting.Add(objInputLabel)

        Dim objPinionRPM As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objPinionRPM
            .Text = objOptions.Language.Pinion_RPM.ToString() + ":"
            .PropertyName = "Pinion_RPM"
            .Top = columnY + 3
            .Left = col1HeaderX - 150
        End With


        columnY = columnY + columnSpacingY * 1.5

        objInputTextbox = New TextBoxKC
        colBevelExpHunting.Add(objInputTextbox)

        Dim objToothFrequencyBevel As TextBoxKC = objInputTextbox    'Needed because With blocks do not allow Dim statement.
        With objToothFrequencyBevel
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col1HeaderX
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPBevel01)
            .PropertyName = "ToothFrequencyBevel"

        End With

        objInputLabel = New LabelKC
        colBevelExpHunting.Add(objInputLabel)

        Dim objFrequency As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objFrequency
            .Text = objOptions.Language.Frequency.ToString() + ":"
            .PropertyName = "Frequency"
            .Top = columnY + 3
            .Left = col1HeaderX - 150
        End With

        columnY = columnY + columnSpacingY * 2

        objInputLabel = New LabelKC
        colBevelExpHunting.Add(objInputLabel)

        Dim objContactRatioHeader As LabelKC = objInputLabel
        With objContactRatioHeader
            .Text = objOptions.Language.Contact_Ratio.ToString
            .PropertyName = "Contact_Ratio"
            ' Uses the same centering formula, font size and VisibleEnabledOnExpandedOnly as the
            ' panel title, so this heading appears as a second title. Its PropertyName
            ' "Contact_Ratio" is also used by the row label below.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = columnY
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        columnY = columnY + columnSpacingY * 1.5

        objInputTextbox = New TextBoxKC
        colBevelExpHunting.Add(objInputTextbox)

        Dim objContactRatioBevel As TextBoxKC = objInputTextbox    'Needed because With blocks do not allow Dim statement.
        With objContactRatioBevel
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col1HeaderX
            .Width = defaultWidth * 2
            .Height = defaultHeight
            .Components.Add(objAPBevel02)
            .PropertyName = "Contact_Ratio_Bevel"

        End With

        objInputLabel = New LabelKC
        colBevelExpHunting.Add(objInputLabel)

        Dim objContactRatio As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objContactRatio
            .Text = objOptions.Language.Contact_Ratio.ToString() + ":"
            .PropertyName = "Contact_Ratio"
            .Top = columnY + 3
            .Left = col1HeaderX - 150
        End With

    End Sub
#End Region

#Region "Bevel DIN3967"
    ''' <summary>
    ''' Builds the DIN 3967 panel: a title, PINION and GEAR headings, then an allowance block and a
    ''' tolerance block, all appended to colBevelExpDIN. Each block has a combo row for choosing a
    ''' series, followed by a read-only text box row, with one control per side. Pinion controls are
    ''' registered with objBevel01 and gear controls with objBevel02.
    ''' </summary>
    Public Sub CreateControlsBevelDIN3967()

        Dim TextBoxWidth As Short

        Dim objInputLabel As LabelKC
        Dim col1Header As Short
        Dim col2Header As Short
        Dim col3Header As Short

        objInputLabel = New LabelKC
        colBevelExpDIN.Add(objInputLabel)

        With objInputLabel
            ' The title is a fixed string joined with the module value um rather than an
            ' objOptions.Language entry. Unlike the other titles in this module, it sets no
            ' PropertyName.
            .Text = "DIN 3967 Allowance and Tolerance, " + um
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 10
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With


        ' In this panel the gear column sits right beside the pinion column. col2Header is
        ' intFormWidthStandard(1) + 175, and col3Header adds the box width plus a gap of 5.
        col1Header = 200

        ' TextBoxWidth copies defaultWidth into a Short that is used for the combo widths and the
        ' column gap; the text boxes still use defaultWidth directly. With
        ' intFormWidthStandard(1)=40 and defaultWidth=80, col2Header is 215 and col3Header is 300.
        TextBoxWidth = defaultWidth
        col2Header = intFormWidthStandard(1) + col1Header - 25
        col3Header = col2Header + TextBoxWidth + 5

        ' The column headings start at 70, closer to the title at 40 than the inspection panel's
        ' 100.
        columnY = 70

        objInputLabel = New LabelKC
        colBevelExpDIN.Add(objInputLabel)

        Dim objPinionHeader As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objPinionHeader
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            .Left = col2Header + defaultWidth / 2
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        objInputLabel = New LabelKC
        colBevelExpDIN.Add(objInputLabel)

        Dim objGearHeader As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objGearHeader
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = col3Header + defaultWidth / 2  'Center of text box.
            .Top = columnY
            .Text_Alignment = TextAlignment.Center

        End With

        columnY = columnY + columnSpacingY

        objInputLabel = New LabelKC
        colBevelExpDIN.Add(objInputLabel)

        Dim objDIN3967_AllowanceSeriesHeader As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objDIN3967_AllowanceSeriesHeader
            .Text = objOptions.Language.Series_Allowance.ToString & ":"
            .PropertyName = "Series_Allowance"
            ' Row labels start 200 left of the pinion column, i.e. at intFormWidthStandard(1) -
            ' 25. With the example values above, that is 15.
            .Left = col2Header - 200
            .Top = columnY + 3
        End With

        Dim objInputCombo As ComboBoxKC
        objInputCombo = New ComboBoxKC
        colBevelExpDIN.Add(objInputCombo)

        Dim objDIN3967AllowanceSeriesEntryPinion As ComboBoxKC = objInputCombo    'Needed because With blocks do not allow Dim statement.
        With objDIN3967AllowanceSeriesEntryPinion
            .Left = col2Header
            .Top = columnY
            .Width = TextBoxWidth
            .Height = defaultHeight
            ' Clearing first means the list holds only what the loop below adds.
            .Items.Clear()


            ' Enum.GetValues returns the members in ascending order of their unsigned values.
            ' Because itm is Object, the < 200 test is a late-bound numeric comparison on each
            ' member's value, so members valued 200 or more never appear. For example, members 5,
            ' 6 and 200 yield a list of only 5 and 6.
            For Each itm As Object In [Enum].GetValues(GetType(Spur.DINAllowanceSeries))
                If itm < 200 Then
                    .Items.Add(itm)
                End If
            Next

            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "DIN3967_AllowanceSeries"
            .FontStyle = FontStyle.Regular

        End With

        objInputCombo = New ComboBoxKC
        colBevelExpDIN.Add(objInputCombo)

        Dim objDIN3967_AllowanceSeriesEntryGear As ComboBoxKC = objInputCombo   'Needed because With blocks do not allow Dim statement.
        With objDIN3967_AllowanceSeriesEntryGear
            .Left = col3Header
            .Top = columnY
            .Width = TextBoxWidth
            .Height = defaultHeight
            .Items.Clear()


            For Each itm As Object In [Enum].GetValues(GetType(Bevel.DINAllowanceSeries))
                If itm < 200 Then
                    .Items.Add(itm)
                End If
            Next

            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "DIN3967_AllowanceSeries"
            .FontStyle = FontStyle.Regular
        End With


        columnY = columnY + columnSpacingY

        objInputLabel = New LabelKC
        colBevelExpDIN.Add(objInputLabel)

        Dim objUpperToothThicknessAllowanceHeader As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objUpperToothThicknessAllowanceHeader
            .Text = objOptions.Language.Upper_Tooth_Thickness_Allowance.ToString & ":"
            .PropertyName = "Upper_Tooth_Thickness_Allowance"
            .Top = columnY + 3
            .Left = col2Header - 200
        End With
        Dim objTextBox As TextBoxKC
        objTextBox = New TextBoxKC
        colBevelExpDIN.Add(objTextBox)

        ' The read-only allowance boxes sit on the row after the series combos, in the same two
        ' columns.
        Dim objDIN3967_UpperToothThicknessAllowancePinion As TextBoxKC = objTextBox  'Needed because With blocks do not allow Dim statement.
        With objDIN3967_UpperToothThicknessAllowancePinion
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col2Header
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' This PropertyName has an "int" prefix, unlike the row label's
            ' "Upper_Tooth_Thickness_Allowance". The pinion and gear boxes share it and differ
            ' only in Components and ForPinionGearBoth.
            .PropertyName = "intDIN3967UpperToothThicknessAllowance"
        End With


        objTextBox = New TextBoxKC
        colBevelExpDIN.Add(objTextBox)

        Dim objDIN3967_UpperToothThicknessAllowanceGear As TextBoxKC = objTextBox  'Needed because With blocks do not allow Dim statement.
        With objDIN3967_UpperToothThicknessAllowanceGear
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col3Header
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "intDIN3967UpperToothThicknessAllowance"
        End With

        columnY = columnY + columnSpacingY

        ' The second step leaves an empty row between the allowance block and the tolerance block.
        columnY = columnY + columnSpacingY

        objInputLabel = New LabelKC
        colBevelExpDIN.Add(objInputLabel)

        Dim objDIN3967ToleranceSeriesHeader As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objDIN3967ToleranceSeriesHeader
            .Text = objOptions.Language.Series_Tolerance.ToString & ":"
            .PropertyName = "Series_Tolerance"
            .Left = col2Header - 200
            .Top = columnY + 3

        End With

        objInputCombo = New ComboBoxKC
        colBevelExpDIN.Add(objInputCombo)

        Dim objDIN3967_ToleranceSeriesEntryPinion As ComboBoxKC = objInputCombo   'Needed because With blocks do not allow Dim statement.
        With objDIN3967_ToleranceSeriesEntryPinion
            .Left = col2Header
            .Top = columnY
            .Width = TextBoxWidth
            .Height = defaultHeight
            .Items.Clear()

            ' Uses the same below-200 filter as the allowance lists. The pinion and gear tolerance
            ' combos both list Bevel.DINToleranceSeries.
            For Each itm As Object In [Enum].GetValues(GetType(Bevel.DINToleranceSeries))
                If itm < 200 Then
                    .Items.Add(itm)
                End If
            Next

            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "DIN3967_ToleranceSeries"
            .FontStyle = FontStyle.Regular
        End With


        objInputCombo = New ComboBoxKC
        colBevelExpDIN.Add(objInputCombo)

        Dim objDIN3967_ToleranceSeriesEntryGear As ComboBoxKC = objInputCombo     'Needed because With blocks do not allow Dim statement.
        With objDIN3967_ToleranceSeriesEntryGear
            .Left = col3Header
            .Top = columnY
            .Width = TextBoxWidth
            .Height = defaultHeight
            .Items.Clear()

            For Each itm As Object In [Enum].GetValues(GetType(Bevel.DINToleranceSeries))
                If itm < 200 Then
                    .Items.Add(itm)
                End If
            Next

            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "DIN3967_ToleranceSeries"
            .FontStyle = FontStyle.Regular
        End With

        columnY = columnY + columnSpacingY

        objInputLabel = New LabelKC
        colBevelExpDIN.Add(objInputLabel)

        Dim objToothThicknessToleranceHeader As LabelKC = objInputLabel    'Needed because With blocks do not allow Dim statement.
        With objToothThicknessToleranceHeader
            .Text = objOptions.Language.Tooth_Thickness_Tolerance.ToString & ":"
            .PropertyName = "Tooth_Thickness_Tolerance"
            .Top = columnY + 3
            .Left = col2Header - 200
        End With
        objTextBox = New TextBoxKC
        colBevelExpDIN.Add(objTextBox)

        Dim objDIN3967_ToothThicknessTolerancePinion As TextBoxKC = objTextBox   'Needed because With blocks do not allow Dim statement.
        With objDIN3967_ToothThicknessTolerancePinion
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col2Header
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Like the allowance boxes, the pinion and gear boxes share one "int"-prefixed
            ' PropertyName and differ only in Components and ForPinionGearBoth.
            .PropertyName = "intDIN3967_ToothThicknessTolerance"
        End With


        objTextBox = New TextBoxKC
        colBevelExpDIN.Add(objTextBox)

        Dim objDIN3967_ToothThicknessToleranceGear As TextBoxKC = objTextBox   'Needed because With blocks do not allow Dim statement.
        With objDIN3967_ToothThicknessToleranceGear
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = col3Header
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "intDIN3967_ToothThicknessTolerance"
        End With

        ' Leaves columnY one row below the tolerance row; nothing after this in the Sub reads it.
        columnY = columnY + columnSpacingY

    End Sub

#End Region


#Region "Bevel create controls"

    ''' <summary>
    ''' Creates no controls and changes no shared layout state, so calling it has no effect.
    ''' </summary>
    Public Sub CreateControlsBevelOptions()



    End Sub
#End Region


#End Region
    End Module
