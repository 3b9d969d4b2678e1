' Fills the shared collection colSpurExpSizingPitting with the sizing tab, its refresh button and
' a grid of captioned text boxes, one row per quantity, with each caption taken from
' objOptions.Language. Rows are placed by stepping the module-level columnY downward.
' defaultHeight and columnSpacingY are shrunk while the rows are built and put back at the end.
' Pinion and gear values sit in two side-by-side columns, and single values are centred between
' them. Each box is tied to one or two objects through Components and to a property through
' PropertyName, and ForPinionGearBoth says which member it concerns.
Imports System.Math
Imports GearTrax.Module1
Imports GearTrax.AutoSizingControls

''' <summary>CreateControls.vb is the portion of the program that adds controls to the various tabs within GearTrax.</summary>
Module CreateControls
    ''' <summary>
    ''' Callers must run this before anything reads colSpurExpSizingPitting. It also moves the
    ''' shared columnY, leaving it just below the last row when it returns.
    ''' </summary>
    Public Sub CreateControlsSpurSizingPitting()
        ' The tab and refresh button are added before any label or box, so they come first in the
        ' collection's order.
        colSpurExpSizingPitting.Add(mySpurSizingTab)
        colSpurExpSizingPitting.Add(btnSpurSizingRefresh)

        ' defaultHeight and columnSpacingY are shared module state, so their values are saved here
        ' and restored at the end of the method. Without that, later builders would inherit the
        ' smaller rows.
        Dim OrigDefaultHeight As Short = defaultHeight
        ' Rows here are two units shorter than elsewhere, and the row spacing is set to that
        ' height, e.g. a defaultHeight of 24 gives boxes 22 high and 22 apart.
        defaultHeight -= 2
        Dim OringColumnSpacingY As Short = columnSpacingY
        columnSpacingY = defaultHeight

        ' Captions start 190 units left of the pinion column, which leaves them that much room
        ' before their boxes.
        Dim dblLabelSpacingX As Short = 190
        ' The pinion column starts 170 past the first standard form width, and the gear column
        ' sits one columnSpacingX further right, e.g. a width of 400 gives 570 and, with a spacing
        ' of 120, 690.
        Dim dblBlock3StartX As Short = intFormWidthStandard(1) + 170
        Dim dblBlock4StartX As Short = (dblBlock3StartX + columnSpacingX)

        'Header Lables
        columnY = 60
        Dim lblPinion As New LabelKC
        ' Each control is put in the collection as soon as it is created and is configured
        ' afterwards.
        colSpurExpSizingPitting.Add(lblPinion)
        With lblPinion
            ' The caption and PropertyName use the same member name of objOptions.Language.
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' The division yields a Double, so CShort is needed, and it rounds halves to even,
            ' e.g. 570 + 75/2 = 607.5 becomes 608.
            .Left = CShort((dblBlock3StartX) + defaultWidth / 2)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With
        Dim lblGear As New LabelKC
        colSpurExpSizingPitting.Add(lblGear)
        With lblGear
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .Left = CShort((dblBlock4StartX) + defaultWidth / 2)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        ' The header row advances by plain columnSpacingY, while each data row below adds 5 more.
        columnY = CShort(columnY + columnSpacingY)

        'Poisions_Ratio
        Dim lblPoissonRatio As New LabelKC
        colSpurExpSizingPitting.Add(lblPoissonRatio)
        With lblPoissonRatio
            .Text = objOptions.Language.u_Poisson_Ratio
            .PropertyName = "u_Poisson_Ratio"
            ' Captions sit 3 units lower than the boxes in their row, so the text of both lines
            ' up.
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        Dim txtPoissonRatio1 As New TextBoxKC
        colSpurExpSizingPitting.Add(txtPoissonRatio1)
        With txtPoissonRatio1
            ' Poisson's ratio is editable per member. One box is bound to objSpurGear1 for the
            ' pinion and one to objSpurGear2 for the gear, under the same PropertyName.
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = CShort(dblBlock3StartX)
            .Width = defaultWidth
            ' The height uses the reduced defaultHeight, so these boxes are two units shorter than
            ' on other tabs.
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Poissons_Ratio"
        End With
        Dim txtPoissonRatio2 As New TextBoxKC
        colSpurExpSizingPitting.Add(txtPoissonRatio2)
        With txtPoissonRatio2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = dblBlock4StartX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Poissons_Ratio"
        End With

        ' Each data row advances by columnSpacingY + 5, which is defaultHeight + 3 with the shrunk
        ' values, e.g. 27 for a default of 24.
        columnY = CShort(columnY + (columnSpacingY + 5))
        'Modulus_of_Elasticity_KSI:
        Dim lblModulus As New LabelKC
        colSpurExpSizingPitting.Add(lblModulus)
        With lblModulus
            .Text = objOptions.Language.E_Modulus_of_Elasticity
            .PropertyName = "E_Modulus_of_Elasticity"
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        ' Modulus follows the same editable pinion/gear pair pattern as Poisson's ratio, bound to
        ' objSpurGear1 and objSpurGear2 respectively.
        Dim txtModulus1 As New TextBoxKC
        colSpurExpSizingPitting.Add(txtModulus1)
        With txtModulus1
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = dblBlock3StartX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Modulus_of_Elasticity_KSI"
        End With
        Dim txtModulus2 As New TextBoxKC
        colSpurExpSizingPitting.Add(txtModulus2)
        With txtModulus2
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = dblBlock4StartX
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Modulus_of_Elasticity_KSI"
        End With
        columnY = CShort(columnY + (columnSpacingY + 5))
        'Cp_Elastic_Coefficient:
        Dim lblCp As New LabelKC
        colSpurExpSizingPitting.Add(lblCp)
        With lblCp
            .Text = objOptions.Language.Cp_Elastic_Coefficient
            .PropertyName = "Cp_Elastic_Coefficient"
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        ' This is a read-only single box centred between the columns at dblBlock3StartX +
        ' columnSpacingX/2, e.g. 570 + 60 = 630. It reads from objSpurGear1 under a PropertyName
        ' that differs from its caption's.
        Dim txtCp As New TextBoxKC
        colSpurExpSizingPitting.Add(txtCp)
        With txtCp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = CShort((dblBlock3StartX) + columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Cp_PoissonsRatio"
        End With

        columnY = CShort(columnY + (columnSpacingY + 5))
        Dim lblWt As New LabelKC
        colSpurExpSizingPitting.Add(lblWt)
        With lblWt
            .Text = objOptions.Language.Wt_Transmitted_Tangential_Load
            .PropertyName = "Wt_Transmitted_Tangential_Load"
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        ' This box is bound only to objSpurSizingp and has no ForPinionGearBoth set.
        Dim txtWt As New TextBoxKC
        colSpurExpSizingPitting.Add(txtWt)
        With txtWt
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = CShort((dblBlock3StartX) + columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "Wt"
        End With

        columnY = CShort(columnY + (columnSpacingY + 5))
        'K - Contact Load Factor:
        Dim lblK As New LabelKC
        colSpurExpSizingPitting.Add(lblK)
        With lblK
            .Text = objOptions.Language.K_Contact_Load_Factor_PSI
            .PropertyName = "K_Contact_Load_Factor_PSI"
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        Dim txtK As New TextBoxKC
        colSpurExpSizingPitting.Add(txtK)
        With txtK
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = CShort((dblBlock3StartX) + columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .Components.Add(objSpurSizingg)
            .PropertyName = "K"
        End With

        'CG:
        columnY = CShort(columnY + (columnSpacingY + 5))
        Dim lblCG As New LabelKC
        colSpurExpSizingPitting.Add(lblCG)
        With lblCG
            .Text = objOptions.Language.CG_Gear_Ratio_Factor
            .PropertyName = "CG_Gear_Ratio_Factor"
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        Dim txtCG As New TextBoxKC
        colSpurExpSizingPitting.Add(txtCG)
        With txtCG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = CShort((dblBlock3StartX) + columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .Components.Add(objSpurSizingg)
            .PropertyName = "CG"
        End With

        'Lmin - Min. Face Width:
        columnY = CShort(columnY + (columnSpacingY + 5))
        Dim lblLmin As New LabelKC
        colSpurExpSizingPitting.Add(lblLmin)
        With lblLmin
            .Text = objOptions.Language.Lmin_Face_Width_of_Narrowest_Member
            .PropertyName = "Lmin_Face_Width_of_Narrowest_Member"
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        Dim txtLmin As New TextBoxKC
        colSpurExpSizingPitting.Add(txtLmin)
        With txtLmin
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = CShort((dblBlock3StartX) + columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .Components.Add(objSpurSizingg)
            .PropertyName = "Lmin"
        End With

        'I - Geometry Factor:
        columnY = CShort(columnY + (columnSpacingY + 5))
        Dim lblI As New LabelKC
        colSpurExpSizingPitting.Add(lblI)
        With lblI
            .Text = objOptions.Language.I_Geometry_Factor_for_Pitting_Resistance
            .PropertyName = "I_Geometry_Factor_for_Pitting_Resistance"
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        Dim txtI As New TextBoxKC
        colSpurExpSizingPitting.Add(txtI)
        With txtI
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = CShort((dblBlock3StartX) + columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .Components.Add(objSpurSizingg)
            .PropertyName = "I_GeometryFactorPitting"
        End With

        'Kac - Allowable Contact Load Factor:
        columnY = CShort(columnY + (columnSpacingY + 5))
        Dim lblKac As New LabelKC
        colSpurExpSizingPitting.Add(lblKac)
        With lblKac
            .Text = objOptions.Language.Kac_Allowable_Contact_Load_Factor_PSI
            .PropertyName = "Kac_Allowable_Contact_Load_Factor_PSI"
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        ' Kac is bound to objSpurSizingp alone and flagged Pinion, whereas sc below is bound to
        ' objSpurSizingg alone and flagged Gear.
        Dim txtKac As New TextBoxKC
        colSpurExpSizingPitting.Add(txtKac)
        With txtKac
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = CShort((dblBlock3StartX) + columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "Kac"
            .ForPinionGearBoth = PinionGearBoth.Pinion
        End With

        'Sc - Actual Contact Stress:
        columnY = CShort(columnY + (columnSpacingY + 5))
        Dim lblSc As New LabelKC
        colSpurExpSizingPitting.Add(lblSc)
        With lblSc
            .Text = objOptions.Language.sc_Contact_Stress_PSI_Actual
            .PropertyName = "sc_Contact_Stress_PSI_Actual"
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        Dim txtSc As New TextBoxKC
        colSpurExpSizingPitting.Add(txtSc)
        With txtSc
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = CShort((dblBlock3StartX) + columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "sc"
            .ForPinionGearBoth = PinionGearBoth.Gear
        End With

        'Sac - Allowable Contact Stress:
        columnY = CShort(columnY + (columnSpacingY + 5))
        Dim lblSac As New LabelKC
        colSpurExpSizingPitting.Add(lblSac)
        With lblSac
            .Text = objOptions.Language.sac_Contact_Stress_PSI_Allowable
            .PropertyName = "sac_Contact_Stress_PSI_Allowable"
            .Top = columnY + 3
            .Left = CShort(dblBlock3StartX - dblLabelSpacingX)
        End With

        ' sac is the only editable centred box. It is bound to objSpurGear1 with ForPinionGearBoth
        ' set to Both.
        Dim txtSac As New TextBoxKC
        colSpurExpSizingPitting.Add(txtSac)
        With txtSac
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = CShort((dblBlock3StartX) + columnSpacingX / 2)
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "sac"
        End With

        ' columnY is advanced past the last row, so it points at free space when the method
        ' returns.
        columnY = CShort(columnY + (columnSpacingY + 5))
        ' This restores the values saved at the start. It must come after the last control has
        ' read defaultHeight and columnSpacingY.
        defaultHeight = OrigDefaultHeight
        columnSpacingY = CShort(OringColumnSpacingY)
    End Sub
End Module
