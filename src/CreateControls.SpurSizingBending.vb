' Builds the read-only results grid for the spur sizing bending view: a pinion column and a gear
' column of text boxes, with a translated caption label to the left of each row. Every control is
' appended to colSpurExpSizingBending, beginning with the existing tab and refresh button, so that
' collection ends up holding the whole view. Rows are stacked by advancing the shared columnY by
' columnSpacingY. Each text box is tied to a results object (objSpurSizingp for the pinion,
' objSpurSizingg for the gear) through Components and a PropertyName naming the value it shows,
' and both boxes of a row carry the same PropertyName.
Imports System.Reflection
Imports Microsoft.VisualBasic.Logging
Imports System.Drawing.Printing

Partial Module CreateControls

#Region "Spur Sizing Bending"
    ''' <summary>
    ''' Lays out a header row and twelve result rows top to bottom, each result row holding one
    ''' label and two text boxes. It reads and overwrites the module-level columnY, so it should not
    ''' run while another builder is relying on that value for its own layout.
    ''' </summary>
    Public Sub CreateControlsSpurSizingBending()
        ' The tab and refresh button are put into the collection before any new control, so the
        ' collection holds them first, ahead of the labels and boxes made below.
        colSpurExpSizingBending.Add(mySpurSizingTab)
        colSpurExpSizingBending.Add(btnSpurSizingRefresh)
        ' Horizontal distance from a text box back to its row caption; every caption's Left is
        ' columnSpurX minus this, e.g. a pinion column at 570 puts the captions at 380.
        Dim lm As Short = 190
        ' The pinion column is placed relative to intFormWidthStandard(1); for example a value of
        ' 400 gives columnSpurX = 570. The sum is stored in a Short, so a width above 32597 would
        ' overflow the conversion.
        Dim columnSpurX As Short = intFormWidthStandard(1) + 170
        ' The gear column sits one columnSpacingX to the right of the pinion column, so both
        ' columns move together when columnSpurX changes.
        Dim columnPinionResultsX As Short = columnSpurX + columnSpacingX
        ' Resetting columnY here makes every call start at the same height instead of continuing
        ' below wherever the last layout left it.
        columnY = 80

        Dim lblPinion As New LabelKC
        colSpurExpSizingBending.Add(lblPinion)
        With lblPinion
            ' Header text comes from the current language object rather than a fixed string, so
            ' the headings follow the selected language.
            .Text = objOptions.Language.PINION.ToString
            ' The label's PropertyName repeats the name of the language member used for its Text;
            ' each caption below follows the same pairing.
            .PropertyName = "PINION"
            ' Half the box width is added to the column's left edge. Because "/" yields a Double,
            ' CShort rounds the result: with defaultWidth 75 and columnSpurX 570, 570 + 37.5 =
            ' 607.5 becomes 608.
            .Left = CShort(columnSpurX + defaultWidth / 2)
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        Dim lblGear As New LabelKC
        colSpurExpSizingBending.Add(lblGear)
        With lblGear
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            ' Same offset as the pinion heading, but measured from the gear column, so the two
            ' headings keep the columns' spacing.
            .Left = CShort(columnPinionResultsX + defaultWidth / 2)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' Each row advance runs through CShort, which throws an OverflowException if columnY ever
        ' passes the Short range; with twelve rows the last row sits at 80 + 12 × columnSpacingY.
        columnY = CShort(columnY + columnSpacingY)
        Dim txtPoiseasRatio As New TextBoxKC
        colSpurExpSizingBending.Add(txtPoiseasRatio)
        With txtPoiseasRatio
            ' Boxes in this view only display computed values, so they are read-only and start
            ' empty until the bound objects supply text.
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            ' Attaching objSpurSizingp links this box to the pinion results; together with
            ' PropertyName it selects which value of that object the box shows.
            .Components.Add(objSpurSizingp)
            ' LoadPAdeg is the bound value for this row, while the caption is built from
            ' anL_Load_Pressure_Angle; the names differ, so match rows by position and not by
            ' name.
            .PropertyName = "LoadPAdeg"
        End With
        Dim lblPoiseasRatio As New LabelKC
        colSpurExpSizingBending.Add(lblPoiseasRatio)
        With lblPoiseasRatio
            .Text = objOptions.Language.anL_Load_Pressure_Angle
            .PropertyName = "anL_Load_Pressure_Angle"
            ' Captions are nudged 3 units down from the box top, a fixed offset every caption in
            ' this method uses to line them up with their boxes.
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtPoiseasRatio2 As New TextBoxKC
        colSpurExpSizingBending.Add(txtPoiseasRatio2)
        With txtPoiseasRatio2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            ' The gear box differs from the pinion box only in its Left and in getting
            ' objSpurSizingg, so the two columns read the same property from different objects.
            .Components.Add(objSpurSizingg)
            .PropertyName = "LoadPAdeg"
        End With

        columnY = CShort(columnY + columnSpacingY)
        Dim lblModulusG As New LabelKC
        colSpurExpSizingBending.Add(lblModulusG)
        With lblModulusG
            .Text = objOptions.Language.hF_Height_of_Lewis_Parabola
            .PropertyName = "hF_Height_of_Lewis_Parabola"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtModulusG1 As New TextBoxKC
        colSpurExpSizingBending.Add(txtModulusG1)
        With txtModulusG1
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            ' Changing this string alone rebinds the box; the gear box below must be given the
            ' same name or the two columns will show different quantities.
            .PropertyName = "hF_HeightofLewisParabola"
        End With
        Dim txtModulusG2 As New TextBoxKC
        colSpurExpSizingBending.Add(txtModulusG2)
        With txtModulusG2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "hF_HeightofLewisParabola"
        End With

        columnY = CShort(columnY + columnSpacingY)
        Dim lblSpurMax As New LabelKC
        colSpurExpSizingBending.Add(lblSpurMax)
        With lblSpurMax

            ' Captions repeat one pattern per row: language text, matching PropertyName, columnY +
            ' 3 and columnSpurX - lm; a new row must copy all four to stay aligned.
            .Text = objOptions.Language.sF_Tooth_Thickness_at_Critical_Section
            .PropertyName = "sF_Tooth_Thickness_at_Critical_Section"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtSpurMax As New TextBoxKC
        colSpurExpSizingBending.Add(txtSpurMax)
        With txtSpurMax
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "sF_ToothThicknessAtCriticalSection"
        End With
        Dim txtGunSG As New TextBoxKC
        colSpurExpSizingBending.Add(txtGunSG)
        With txtGunSG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "sF_ToothThicknessAtCriticalSection"
        End With

        columnY = CShort(columnY + columnSpacingY)
        Dim lblModulusIP As New LabelKC
        colSpurExpSizingBending.Add(lblModulusIP)
        With lblModulusIP
            .Text = objOptions.Language.Tooth_Thickness_Area
            .PropertyName = "Tooth_Thickness_Area"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtModulusIP As New TextBoxKC
        colSpurExpSizingBending.Add(txtModulusIP)
        With txtModulusIP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight

            ' Pinion box for the tooth thickness area row, bound to ToothThicknessArea on the
            ' pinion results.
            .Components.Add(objSpurSizingp)
            .PropertyName = "ToothThicknessArea"
        End With
        Dim txtModulusG As New TextBoxKC
        colSpurExpSizingBending.Add(txtModulusG)
        With txtModulusG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight

            .Components.Add(objSpurSizingg)
            .PropertyName = "ToothThicknessArea"
        End With

        columnY = CShort(columnY + columnSpacingY)
        Dim lblEg As New LabelKC
        colSpurExpSizingBending.Add(lblEg)
        With lblEg
            .Text = objOptions.Language.Ch_Helical_Factor
            .PropertyName = "Ch_Helical_Factor"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtEg As New TextBoxKC
        colSpurExpSizingBending.Add(txtEg)
        With txtEg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            ' Ch is bound on both objects, so pinion and gear can show different Ch values even
            ' though they share one caption.
            .PropertyName = "Ch"
        End With
        Dim txtEg2 As New TextBoxKC
        colSpurExpSizingBending.Add(txtEg2)
        With txtEg2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "Ch"
        End With

        columnY = CShort(columnY + columnSpacingY)
        Dim lblSf As New LabelKC
        colSpurExpSizingBending.Add(lblSf)
        With lblSf
            .Text = objOptions.Language.Kpsi_Helix_Angle_Factor
            .PropertyName = "Kpsi_Helix_Angle_Factor"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtSf As New TextBoxKC
        colSpurExpSizingBending.Add(txtSf)
        With txtSf
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            ' Kpsi is bound here for the pinion and again below for the gear, following the same
            ' pairing as every other row.
            .PropertyName = "Kpsi"
        End With
        Dim txtSf2 As New TextBoxKC
        colSpurExpSizingBending.Add(txtSf2)
        With txtSf2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "Kpsi"
        End With

        columnY = CShort(columnY + columnSpacingY)
        Dim lblAreaP As New LabelKC
        colSpurExpSizingBending.Add(lblAreaP)
        With lblAreaP
            .Text = objOptions.Language.oF_Minimum_Radius_of_Curvature
            .PropertyName = "oF_Minimum_Radius_of_Curvature"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtAreaP As New TextBoxKC
        colSpurExpSizingBending.Add(txtAreaP)
        With txtAreaP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            ' The bound name oF_MinRadOfCurvature is shorter than the caption key
            ' oF_Minimum_Radius_of_Curvature; only the bound name reaches the results objects.
            .PropertyName = "oF_MinRadOfCurvature"
        End With
        Dim txtAreaG As New TextBoxKC
        colSpurExpSizingBending.Add(txtAreaG)
        With txtAreaG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "oF_MinRadOfCurvature"
        End With

        columnY = CShort(columnY + columnSpacingY)
        Dim lblAreaGr As New LabelKC
        colSpurExpSizingBending.Add(lblAreaGr)
        With lblAreaGr
            .Text = objOptions.Language.mN_Load_Sharing_Factor
            .PropertyName = "mN_Load_Sharing_Factor"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtAreaGr As New TextBoxKC
        colSpurExpSizingBending.Add(txtAreaGr)
        With txtAreaGr
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            ' Bound to mN on the pinion results; the gear box repeats the name against
            ' objSpurSizingg.
            .PropertyName = "mN"
        End With
        Dim txtAreaGr2 As New TextBoxKC
        colSpurExpSizingBending.Add(txtAreaGr2)
        With txtAreaGr2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "mN"
        End With

        columnY = CShort(columnY + columnSpacingY)
        Dim lblAreaCZ As New LabelKC
        colSpurExpSizingBending.Add(lblAreaCZ)
        With lblAreaCZ
            .Text = objOptions.Language.CV_Helic_Overlap_Factor
            .PropertyName = "CV_Helic_Overlap_Factor"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtAreaCZ As New TextBoxKC
        colSpurExpSizingBending.Add(txtAreaCZ)
        With txtAreaCZ
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            ' Bound to CV; the caption comes from CV_Helic_Overlap_Factor in the language object.
            .PropertyName = "CV"
        End With
        Dim txtAreaCZ2 As New TextBoxKC
        colSpurExpSizingBending.Add(txtAreaCZ2)
        With txtAreaCZ2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "CV"
        End With
        ' Rows from here on follow directly after the previous one with no blank line in between,
        ' but the spacing is still one columnSpacingY.
        columnY = CShort(columnY + columnSpacingY)
        Dim lblAreaCC As New LabelKC
        colSpurExpSizingBending.Add(lblAreaCC)
        With lblAreaCC
            .Text = objOptions.Language.mF_Axial_Contact_Ratio
            .PropertyName = "mF_Axial_Contact_Ratio"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtAreaCC As New TextBoxKC
        colSpurExpSizingBending.Add(txtAreaCC)
        With txtAreaCC
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            ' Bound to mF on the pinion results, paired with the axial contact ratio caption.
            .PropertyName = "mF"
        End With
        Dim txtAreaCC2 As New TextBoxKC
        colSpurExpSizingBending.Add(txtAreaCC2)
        With txtAreaCC2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "mF"
        End With
        columnY = CShort(columnY + columnSpacingY)
        Dim lblAreaEff As New LabelKC
        colSpurExpSizingBending.Add(lblAreaEff)
        With lblAreaEff
            .Text = objOptions.Language.kF_Stress_Correction_Factor
            .PropertyName = "kF_Stress_Correction_Factor"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtAreaEff As New TextBoxKC
        colSpurExpSizingBending.Add(txtAreaEff)
        With txtAreaEff
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            ' The bound name starts with "Kf" while the caption key starts with "kF"; the binding
            ' uses the string exactly as written here.
            .PropertyName = "Kf_StressCorrectionFactor"
        End With
        Dim txtAreaEff2 As New TextBoxKC
        colSpurExpSizingBending.Add(txtAreaEff2)
        With txtAreaEff2
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "Kf_StressCorrectionFactor"
        End With

        ' Last row of the grid; after this step columnY holds the top of the bending stress row,
        ' which is the value left in the shared variable when the method returns.
        columnY = CShort(columnY + columnSpacingY)
        Dim lblStP As New LabelKC
        colSpurExpSizingBending.Add(lblStP)
        With lblStP
            .Text = objOptions.Language.st_Bending_Stress_PSI
            .PropertyName = "st_Bending_Stress_PSI"
            .Top = columnY + 3
            .Left = columnSpurX - lm
        End With
        Dim txtStP As New TextBoxKC
        colSpurExpSizingBending.Add(txtStP)
        With txtStP
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnSpurX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            ' Pinion bending stress is bound to st, the final value shown in the pinion column.
            .PropertyName = "st"
        End With
        Dim txtStG As New TextBoxKC
        colSpurExpSizingBending.Add(txtStG)
        With txtStG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnPinionResultsX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            ' Gear bending stress is bound to the same st name on objSpurSizingg, closing the gear
            ' column.
            .PropertyName = "st"
        End With
    End Sub
#End Region
End Module
