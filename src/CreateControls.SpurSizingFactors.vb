' Builds the spur-gear sizing-factor tab by creating labels and text boxes, placing them on a grid
' of rows, and adding each one to colSpurExpSizingFactors after the tab page and the refresh
' button. Each editable box is tied to objSpurGear1, objSpurGear2 or both through its Components
' list. PropertyName names the factor the box edits, and ForPinionGearBoth says which gear it
' applies to. Layout depends on shared module-level state: defaultHeight and columnSpacingY are
' shrunk for this tab and restored at the end, while columnY is left at the last row's position.
' The method only creates, configures and collects controls; nothing here attaches them to a
' parent.
Partial Module CreateControls

    ''' <summary>
    ''' Rows run top to bottom: a header row, then two per-gear rows (KB and YN), then ten shared
    ''' rows from Ko to KR. Every row label sits spurCenterX (190) units left of the pinion column,
    ''' with its top 3 units below its box's top.
    ''' </summary>
    Public Sub CreateControlsSpurSizingFactors()
        '///AGMA915-D03

        'SPUR SIZING FACTORS TAB
        colSpurExpSizingFactors.Add(mySpurSizingTab)
        colSpurExpSizingFactors.Add(btnSpurSizingRefresh)

        ' Saves the shared defaultHeight and columnSpacingY because both are overwritten below.
        ' They are only put back at the end, so any early exit added in between would pass the
        ' smaller sizes on to whatever runs next.
        Dim intMultiDefaultHeight As Short = defaultHeight
        ' Boxes on this tab are 2 units shorter than the shared default, and this reduced height
        ' also becomes the base row pitch below.
        defaultHeight -= 2
        Dim intMultiVerticalSpacing As Short = columnSpacingY
        ' Moves the pinion column right of intFormWidthStandard(1). Row labels start 190 left of
        ' that column, so they begin 20 units left of intFormWidthStandard(1) (170 - 190 = -20).
        Const spurSizingHorizontalSpacing As Short = 170
        Dim spurCenterX As Short = 190
        Dim spurCorrectionX As Short = intFormWidthStandard(1) + spurSizingHorizontalSpacing
        ' The gear column is one columnSpacingX to the right of the pinion column. Shared boxes
        ' later use half that step, which centres them between the two columns.
        Dim spurGearX As Short = spurCorrectionX + columnSpacingX
        ' From here the row step equals the reduced box height; for example, with a starting
        ' defaultHeight of 20, boxes are 18 high and the base pitch is 18.
        columnSpacingY = defaultHeight
        ' The header row top is fixed at 60, whatever value columnY had before.
        columnY = 60

        'Spur Sizing Factors
        Dim lblSpurPinion As New LabelKC()
        colSpurExpSizingFactors.Add(lblSpurPinion)
        With lblSpurPinion
            .Text = objOptions.Language.PINION.ToString()
            .PropertyName = "PINION"
            ' Headers are offset by half a box width and centre-aligned over their column. The /
            ' operator returns a Double, so an odd defaultWidth gives a fractional offset that is
            ' converted when stored in Left.
            .Left = spurCorrectionX + (defaultWidth / 2)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With
        Dim lblSpurGear As New LabelKC()
        colSpurExpSizingFactors.Add(lblSpurGear)
        With lblSpurGear
            .Text = objOptions.Language.GEAR.ToString()
            .PropertyName = "GEAR"
            .Left = spurGearX + (defaultWidth / 2)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' The first step after the headers adds only the pitch, without the extra 5 used later;
        ' with a pitch of 18, the KB row starts at 78.
        columnY += columnSpacingY

        ' Row label Text comes from a Language member, and PropertyName repeats that member's name
        ' as a string.
        Dim labelZN As New LabelKC()
        colSpurExpSizingFactors.Add(labelZN)
        With labelZN
            .Text = objOptions.Language.KB_Rim_Thickness_Factor
            .PropertyName = "KB_Rim_Thickness_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        ' KB gets two boxes that share the PropertyName "KB". They differ only in the gear object
        ' in Components (objSpurGear1 or objSpurGear2), in ForPinionGearBoth, and in their column.
        Dim txt_x1y1 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y1)
        With txt_x1y1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "KB"
        End With
        Dim txt_x2y1 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x2y1)
        With txt_x2y1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurGearX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "KB"
        End With

        ' Every later step adds 5 to the pitch, and CShort keeps columnY a Short, raising an
        ' OverflowException if the sum passes 32767. With a pitch of 18, the YN row starts at 78 +
        ' 18 + 5 = 101.
        columnY = CShort(columnY + (columnSpacingY) + 5)

        Dim labelYN As New LabelKC()
        colSpurExpSizingFactors.Add(labelYN)
        With labelYN
            .Text = objOptions.Language.YN_Bending_Stress_Cycle_Factors_Factor
            .PropertyName = "YN_Bending_Stress_Cycle_Factors_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        ' YN mirrors KB: the pinion box sits at spurCorrectionX with objSpurGear1, and the gear
        ' box sits at spurGearX with objSpurGear2.
        Dim txt_x1y2 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y2)
        With txt_x1y2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "YN"
        End With
        Dim txt_x2y2 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x2y2)
        With txt_x2y2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurGearX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "YN"
        End With

        columnY = CShort(columnY + (columnSpacingY) + 5)

        Dim labelKo As New LabelKC()
        colSpurExpSizingFactors.Add(labelKo)
        With labelKo
            .Text = objOptions.Language.Ko_Overload_Factor
            .PropertyName = "Ko_Overload_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        ' From Ko on, each factor has a single box that lists both gears in Components and uses
        ' PinionGearBoth.Both. It sits half a column step right of the pinion column, so it
        ' straddles the two per-gear columns.
        Dim txt_x1y3 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y3)
        With txt_x1y3
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX + (columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Ko"
        End With

        ' Rows keep stepping by pitch plus 5; with a pitch of 18, Ko sits at 124, Kv at 147 and Ks
        ' at 170, moving down in steps of 23.
        columnY = CShort(columnY + (columnSpacingY) + 5)

        Dim labelKv As New LabelKC()
        colSpurExpSizingFactors.Add(labelKv)
        With labelKv
            .Text = objOptions.Language.Kv_Dynamic_Factor
            .PropertyName = "Kv_Dynamic_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        Dim txt_x1y4 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y4)
        With txt_x1y4
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX + (columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Kv"
        End With

        columnY = CShort(columnY + (columnSpacingY) + 5)

        Dim labelKs As New LabelKC()
        colSpurExpSizingFactors.Add(labelKs)
        With labelKs
            .Text = objOptions.Language.Ks_Size_Factor
            .PropertyName = "Ks_Size_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        Dim txt_x1y5 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y5)
        With txt_x1y5
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX + (columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Ks"
        End With

        columnY = CShort(columnY + (columnSpacingY) + 5)

        ' Km follows the same single shared-box pattern; with a pitch of 18, its row top is 193.
        Dim labelKm2 As New LabelKC()
        colSpurExpSizingFactors.Add(labelKm2)
        With labelKm2
            .Text = objOptions.Language.Km_Load_Distribution_Factor
            .PropertyName = "Km_Load_Distribution_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        Dim txt_x1y6 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y6)
        With txt_x1y6
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX + (columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Km"
        End With

        columnY = CShort(columnY + (columnSpacingY) + 5)

        Dim labelCf As New LabelKC()
        colSpurExpSizingFactors.Add(labelCf)
        With labelCf
            .Text = objOptions.Language.Cf_Surface_Condition_Factor
            .PropertyName = "Cf_Surface_Condition_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        Dim txt_x1y7 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y7)
        With txt_x1y7
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX + (columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Cf"
        End With

        columnY = CShort(columnY + (columnSpacingY) + 5)

        ' This label carries the ZN stress-cycle text, while the variable labelZN above carries
        ' the KB text. Rely on the Text and PropertyName values rather than the variable names.
        Dim labelZN3 As New LabelKC()
        colSpurExpSizingFactors.Add(labelZN3)
        With labelZN3
            .Text = objOptions.Language.ZN_Stress_Cycle_Factor
            .PropertyName = "ZN_Stress_Cycle_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        Dim txt_x1y8 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y8)
        With txt_x1y8
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX + (columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "ZN"
        End With

        columnY = CShort(columnY + (columnSpacingY) + 5)

        ' With a pitch of 18, the CH row lands at 262 and SH at 285.
        Dim labelCH As New LabelKC()
        colSpurExpSizingFactors.Add(labelCH)
        With labelCH
            .Text = objOptions.Language.CH_Hardness_Ratio_Factor
            .PropertyName = "CH_Hardness_Ratio_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        Dim txt_x1y9 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y9)
        With txt_x1y9
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX + (columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "CH"
        End With

        columnY = CShort(columnY + (columnSpacingY) + 5)

        Dim labelSH As New LabelKC()
        colSpurExpSizingFactors.Add(labelSH)
        With labelSH
            .Text = objOptions.Language.SH_Safety_Factor
            .PropertyName = "SH_Safety_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        Dim txt_x1y10 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y10)
        With txt_x1y10
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX + (columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "SH"
        End With

        columnY = CShort(columnY + (columnSpacingY) + 5)

        Dim labelKT As New LabelKC()
        colSpurExpSizingFactors.Add(labelKT)
        With labelKT
            .Text = objOptions.Language.KT_Temperature_Factor
            .PropertyName = "KT_Temperature_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        Dim txt_x1y11 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y11)
        With txt_x1y11
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX + (columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "KT"
        End With

        columnY = CShort(columnY + (columnSpacingY) + 5)

        Dim labelKR As New LabelKC()
        colSpurExpSizingFactors.Add(labelKR)
        With labelKR
            .Text = objOptions.Language.KR_Reliability_Factor
            .PropertyName = "KR_Reliability_Factor"
            .Top = columnY + 3
            .Left = spurCorrectionX - spurCenterX
        End With
        ' KR is the last row, at 331 with a pitch of 18. Its top stays as the final value of
        ' columnY, so the next code that uses columnY starts from there unless it resets it.
        Dim txt_x1y12 As New TextBoxKC()
        colSpurExpSizingFactors.Add(txt_x1y12)
        With txt_x1y12
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = spurCorrectionX + (columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "KR"
        End With

        ' Restoring both shared sizes keeps the shorter boxes and tighter pitch limited to this
        ' tab. Only these two values are saved and restored.
        defaultHeight = intMultiDefaultHeight
        columnSpacingY = intMultiVerticalSpacing
        '/AGMA915-D03
    End Sub
End Module
