' Builds the spur sizing loading page. It resets the shared tab strip to four tabs and places a
' refresh button, then lays out a column of captions with a pinion column of boxes (intx2) and a
' gear column (intx3). Each control is bound by PropertyName to the objects added to its
' Components list, and every control, including mySpurSizingTab itself, is appended to
' colSpurExpSizingLoading. Layout runs top-down through the module-level columnY, which is reset
' to 80 and advanced by columnSpacingY after each row. With Option Strict Off, mixed arithmetic
' such as defaultWidth / 2 is converted implicitly when assigned.
Option Strict Off
Option Explicit On
Imports GearTrax.SharedClasses
Imports GearTrax.Dialogs
Imports System.Data.OleDb
Imports GearTrax.GTMath
Imports System.Drawing.Printing

Partial Friend Module CreateControls

    ''' <summary>
    ''' Several controls are not created here: mySpurSizingTab, btnSpurSizingRefresh,
    ''' txtToothSafeLoadp/g and txtSafeHPp/g are module-level objects. They must already exist
    ''' before this runs, and calling it again reconfigures those same instances. The bound objects
    ''' (objAPSpurGear1/2, objSpurGear1/2, objSpurSizingp/g, objOptions) must also be set
    ''' beforehand, because they are only referenced, never created.
    ''' </summary>
    Public Sub CreateControlsSpurSizingLoading()

        ''LOADING
        colSpurExpSizingLoading.Add(mySpurSizingTab)
        ' intx1 is the distance from the pinion column back to the caption column, intx2 is the
        ' pinion column's left edge and intx3 is the gear column's left edge; all rows reuse these
        ' three values.
        Dim intx1, intx2, intx3 As Short
        Dim objLabel As LabelKC
        Dim objlblRPM_LBLR As LabelKC
        Dim objtxtRPM_LBLR, objtxtRPM_LBLG As TextBoxKC
        Dim lblT_Torque_IN_LBS_LBLR As LabelKC
        Dim txtTorque_IN_LBS_LBLR, txtTorque_IN_LBS_LBLG As TextBoxKC
        Dim lblHP_Input_Horsepower_LBLR As LabelKC
        Dim txtHP_Input_Horsepower_LBLR As TextBoxKC
        Dim lblREQ_W_Tooth_Load_LBLR As LabelKC
        Dim txtREQ_W_Tooth_Load_LBLR As TextBoxKC
        Dim objlblUTS_LBLR As LabelKC

        Dim txtUTS_LBLR, txtUTS_LBLG As TextBoxKC
        Dim lblS_Safe_Material_Stress_LBLR As LabelKC
        Dim txtS_Safe_Material_Stress_LBLR, txtS_Safe_Material_Stress_LBLG As TextBoxKC
        Dim objLoadingTypeCombobox As ComboBoxKC
        Dim objlblType_of_Loading_LBLR As LabelKC
        Dim objlblbl_V_Pitch_Line_Velocity_LBLR As LabelKC
        Dim txtV_Pitch_Line_Velocity_LBLR As TextBoxKC
        Dim objlblbl_Y_Tooth_Form_Factor_LBLR As LabelKC
        Dim txtY_Tooth_Form_Factor_LBLR, txtY_Tooth_Form_Factor_LBLG As TextBoxKC
        Dim objlblJ_Geometry_Factor_for_Bending_Strength_LBLR As LabelKC
        Dim txtJ_Geometry_Factor_for_Bending_Strength_LBLR, txtJ_Geometry_Factor_for_Bending_Strength_LBLG As TextBoxKC
        Dim objlblW_Tooth_Safe_Load_LBLR As LabelKC

        Dim objlblMax_Allowable_Torque_inlb_LBLR As LabelKC
        Dim txtTorqueMax_inlbp As TextBoxKC
        Dim txtTorqueMax_inlbg As TextBoxKC
        Dim objlblSafe_HP_Capacity_LBLR As LabelKC

        Dim lblSpurSizingp_Service_Factor_LBLR As LabelKC
        Dim txtSpurSizingp_Service_FactorR As TextBoxKC
        Dim txtSpurSizingg_Service_FactorR As TextBoxKC
        Dim chkShowParabolicGridR As CheckBoxKC
        Dim chkSpurSizingUseMinimumToothThicknessR As CheckBoxKC
        Dim objchkUseHobTipAsMinRadiusR As CheckBoxKC

        Dim objTabsKC As TabsKC
        Dim objtabtabloading, objtabtabfactor, objtabtabbending, objtabtabpitting As TabKC

        ' objTabsKC is only another reference to the shared mySpurSizingTab, so every change in
        ' the With block below alters that module-level tab strip.
        objTabsKC = mySpurSizingTab
        With objTabsKC
            ' Clearing first means a repeated call rebuilds exactly four tabs instead of appending
            ' another four each time.
            .colTabs.Clear()

            objtabtabloading = New TabKC
            With objtabtabloading
                ' Name takes the caption from the current language table, while PropertyName stays
                ' a fixed identifier that does not change with the selected language; the same
                ' split is used for all four tabs.
                .Name = objOptions.Language.Loading
                .PropertyName = "Loading"
            End With
            .colTabs.Add(objtabtabloading)

            objtabtabfactor = New TabKC
            With objtabtabfactor
                .Name = objOptions.Language.Factors
                .PropertyName = "Factors"
            End With
            .colTabs.Add(objtabtabfactor)

            objtabtabbending = New TabKC
            With objtabtabbending
                .Name = objOptions.Language.Bending_Strength
                .PropertyName = "Bending_Strength"
            End With
            .colTabs.Add(objtabtabbending)

            objtabtabpitting = New TabKC
            With objtabtabpitting
                .Name = objOptions.Language.Pitting_Resistance
                .PropertyName = "Pitting_Resistance"
            End With
            .colTabs.Add(objtabtabpitting)

            ' UniqueName is assigned through objTabsKC rather than the With shorthand, but both
            ' refer to the same object.
            objTabsKC.UniqueName = "SpurSizing"
            .Top = 26
            .Height = 20
            .Left = intFormWidthStandard(1)
            ' The strip spans the area between the two standard form widths, less a 10 unit
            ' margin; with widths 200 and 800 it starts at 200 and is 800 - 200 - 10 = 590 wide.
            .Width = intFormWidthStandard(2) - intFormWidthStandard(1) - 10
            .TextCentered = True
        End With

        ' The refresh button is appended to the page collection before its properties are set; the
        ' order is harmless because the collection holds the same object reference.
        colSpurExpSizingLoading.Add(btnSpurSizingRefresh)
        With btnSpurSizingRefresh
            ' The button icon is picked by position 5 in Form1's image list, so reordering that
            ' list changes this icon.
            .Image = Form1.ImageList1.Images.Item(5)
            ' Anchored 60 units inside the right standard width, so with width 800 it sits at 740
            ' and its 37 unit width ends at 777; Top follows the form height, keeping the button
            ' 50 units above the form's bottom.
            .Left = intFormWidthStandard(2) - 60
            .Top = Form1.Height - 50
            .Width = 37
            .Height = 27
            ' The stored Text and the hover text differ: Text is "ResetSizing" while the
            ' mouse-over caption reads "Refresh".
            .Text = "ResetSizing"
            .MouseOverText = "Refresh"
            .FontStyle = FontStyle.Regular
            .UniqueName = "btnSpurSizingRefresh"
        End With

        intx1 = 190
        ' Caption Left is intx2 - intx1 = intFormWidthStandard(1) - 20, so with a standard width
        ' of 200 the captions sit at 180, the pinion column at 370 and the gear column at 370 +
        ' columnSpacingX.
        intx2 = intFormWidthStandard(1) + 170
        intx3 = intx2 + columnSpacingX
        objLabel = New LabelKC
        colSpurExpSizingLoading.Add(objLabel)
        With objLabel
            .Text = "BETA 3 per AGMA 908-B89 & 2001-D04"
            .PropertyName = "AGMA"
            .Top = 60
            .Left = intx2
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With
        ' columnY is module-level state shared with other layout code, so it is reset here to make
        ' this page start at 80 regardless of what ran before.
        columnY = 80

        objLabel = New LabelKC
        colSpurExpSizingLoading.Add(objLabel)
        With objLabel
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' Left is placed at the column's middle rather than its edge, paired with centred
            ' alignment; with defaultWidth 80 the PINION heading sits at intx2 + 40. The GEAR
            ' heading below uses the same offset on intx3.
            .Left = (intx2 + defaultWidth / 2)
            .Top = columnY
            .FontSize = 14
            .Text_Alignment = TextAlignment.Center
        End With

        objLabel = New LabelKC
        colSpurExpSizingLoading.Add(objLabel)
        With objLabel
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .FontSize = 14
            .Left = (intx3 + defaultWidth / 2)
            .Top = columnY
            .Text_Alignment = TextAlignment.Center
        End With

        columnY = columnY + columnSpacingY

        objlblRPM_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(objlblRPM_LBLR)
        With objlblRPM_LBLR
            .Text = objOptions.Language.RPM
            .PropertyName = "RPM"
            ' Captions are placed 3 units below the row top, while the boxes in the same row use
            ' columnY unchanged; every caption row below follows this offset.
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        ' Pinion RPM is editable and bound to objAPSpurGear1. The gear RPM box next to it is
        ' read-only and bound to objAPSpurGear2, so it only displays that object's RPM value.
        objtxtRPM_LBLR = New TextBoxKC
        colSpurExpSizingLoading.Add(objtxtRPM_LBLR)
        With objtxtRPM_LBLR
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objAPSpurGear1)
            .PropertyName = "RPM"
            .ForPinionGearBoth = PinionGearBoth.Pinion
        End With

        objtxtRPM_LBLG = New TextBoxKC
        colSpurExpSizingLoading.Add(objtxtRPM_LBLG)
        With objtxtRPM_LBLG
            .IsReadOnly = True
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = intx3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "RPM"
            .ForPinionGearBoth = PinionGearBoth.Gear
        End With

        columnY = columnY + columnSpacingY

        lblT_Torque_IN_LBS_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(lblT_Torque_IN_LBS_LBLR)
        With lblT_Torque_IN_LBS_LBLR
            .Text = objOptions.Language.T_Torque_IN_LBS
            .PropertyName = "T_Torque_IN_LBS"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        txtTorque_IN_LBS_LBLR = New TextBoxKC
        colSpurExpSizingLoading.Add(txtTorque_IN_LBS_LBLR)
        With txtTorque_IN_LBS_LBLR
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            ' Both torque boxes use the same PropertyName "Transmitted_Pinion_Torque_T"; the
            ' pinion box reads and writes it on objSpurSizingp, while the read-only gear box reads
            ' it from objSpurSizingg.
            .Components.Add(objSpurSizingp)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Transmitted_Pinion_Torque_T"
        End With

        ' Unlike the other input rows, the gear torque box does not set IsPROFeature.
        txtTorque_IN_LBS_LBLG = New TextBoxKC
        colSpurExpSizingLoading.Add(txtTorque_IN_LBS_LBLG)
        With txtTorque_IN_LBS_LBLG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Transmitted_Pinion_Torque_T"
        End With

        columnY = columnY + columnSpacingY

        lblHP_Input_Horsepower_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(lblHP_Input_Horsepower_LBLR)
        With lblHP_Input_Horsepower_LBLR
            .Text = objOptions.Language.HP_Input_Horsepower
            .PropertyName = "HP_Input_Horsepower"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        ' Horsepower has only a pinion-side box bound to objSpurSizingp; there is no gear
        ' counterpart and ForPinionGearBoth is left unset.
        txtHP_Input_Horsepower_LBLR = New TextBoxKC
        colSpurExpSizingLoading.Add(txtHP_Input_Horsepower_LBLR)
        With txtHP_Input_Horsepower_LBLR
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "HorsePower"
        End With

        columnY = columnY + columnSpacingY

        lblREQ_W_Tooth_Load_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(lblREQ_W_Tooth_Load_LBLR)
        With lblREQ_W_Tooth_Load_LBLR
            .Text = objOptions.Language.REQ_W_Tooth_Load
            .PropertyName = "REQ_W_Tooth_Load"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        txtREQ_W_Tooth_Load_LBLR = New TextBoxKC
        colSpurExpSizingLoading.Add(txtREQ_W_Tooth_Load_LBLR)
        With txtREQ_W_Tooth_Load_LBLR
            ' This single box is widened by columnSpacingX so it spans both the pinion and gear
            ' columns; centred text keeps the value in the middle of that span.
            .Alignment = StringAlignment.Center
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth + columnSpacingX
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "ToothLoad"
        End With

        columnY = columnY + columnSpacingY
        objlblUTS_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(objlblUTS_LBLR)
        With objlblUTS_LBLR
            ' This caption is a fixed English string and is not taken from objOptions.Language
            ' like the others, so it stays the same when the language changes.
            .Text = "Ultimate Tensile Strength PSI"
            .PropertyName = "Ultimate Tensile Strength"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        txtUTS_LBLR = New TextBoxKC
        colSpurExpSizingLoading.Add(txtUTS_LBLR)
        ' Tensile strength and safe stress are bound to objSpurGear1 and objSpurGear2 rather than
        ' the sizing objects, and both columns are editable, so pinion and gear materials are
        ' entered separately.
        With txtUTS_LBLR
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Tensile_Strength_Ultimate_PSI"
        End With

        txtUTS_LBLG = New TextBoxKC
        colSpurExpSizingLoading.Add(txtUTS_LBLG)
        With txtUTS_LBLG
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = intx3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tensile_Strength_Ultimate_PSI"
        End With

        columnY = columnY + columnSpacingY
        lblS_Safe_Material_Stress_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(lblS_Safe_Material_Stress_LBLR)
        With lblS_Safe_Material_Stress_LBLR
            .Text = objOptions.Language.S_Safe_Material_Stress
            .PropertyName = "S_Safe_Material_Stress"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        txtS_Safe_Material_Stress_LBLR = New TextBoxKC
        colSpurExpSizingLoading.Add(txtS_Safe_Material_Stress_LBLR)
        With txtS_Safe_Material_Stress_LBLR
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear1)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' The caption says safe material stress, but the bound property is
            ' "Safe_Bending_Strength_PSI" on each gear object.
            .PropertyName = "Safe_Bending_Strength_PSI"
        End With

        txtS_Safe_Material_Stress_LBLG = New TextBoxKC
        colSpurExpSizingLoading.Add(txtS_Safe_Material_Stress_LBLG)
        With txtS_Safe_Material_Stress_LBLG
            .IsReadOnly = False
            .IsPROFeature = True
            .Text = ""
            .Top = columnY
            .Left = intx3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Safe_Bending_Strength_PSI"
        End With

        columnY = columnY + columnSpacingY
        ' The loading type selector is added to the page collection before its caption, which
        ' reverses the caption-then-box order used in every other row.
        objLoadingTypeCombobox = New ComboBoxKC
        colSpurExpSizingLoading.Add(objLoadingTypeCombobox)
        With objLoadingTypeCombobox
            .Left = intx2
            .Top = columnY
            .Width = defaultWidth + columnSpacingX
            .Height = defaultHeight
            ' Clearing before filling keeps a repeated call from doubling the list; the items are
            ' the LoadingType enum values in their declared order, added as objects rather than
            ' strings.
            .Items.Clear()
            For Each objitemLoadingType As Object In [Enum].GetValues(GetType(LoadingType))
                .Items.Add(objitemLoadingType)
            Next
            ' Binding both gear objects with PinionGearBoth.Both makes one selection serve the
            ' pinion and the gear together.
            .Components.Add(objSpurGear1)
            .Components.Add(objSpurGear2)
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "LoadingType"
            .FontStyle = FontStyle.Regular
        End With

        objlblType_of_Loading_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(objlblType_of_Loading_LBLR)
        With objlblType_of_Loading_LBLR
            .Text = objOptions.Language.Type_of_Loading
            .PropertyName = "Type_of_Loading"
            .Left = intx2 - intx1
            .Top = columnY + 3
        End With

        columnY = columnY + columnSpacingY
        objlblbl_V_Pitch_Line_Velocity_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(objlblbl_V_Pitch_Line_Velocity_LBLR)
        With objlblbl_V_Pitch_Line_Velocity_LBLR
            .Text = objOptions.Language.V_Pitch_Line_Velocity
            .PropertyName = "V_Pitch_Line_Velocity"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        ' Pitch line velocity is one read-only value shown across both columns, bound only to
        ' objSpurSizingp, in the same widened and centred style as the tooth load box.
        txtV_Pitch_Line_Velocity_LBLR = New TextBoxKC
        colSpurExpSizingLoading.Add(txtV_Pitch_Line_Velocity_LBLR)
        With txtV_Pitch_Line_Velocity_LBLR
            .IsReadOnly = True
            .Text = ""
            .Alignment = StringAlignment.Center
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth + columnSpacingX
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "PitchLineVelocity"
        End With

        columnY = columnY + columnSpacingY

        objlblbl_Y_Tooth_Form_Factor_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(objlblbl_Y_Tooth_Form_Factor_LBLR)
        With objlblbl_Y_Tooth_Form_Factor_LBLR
            .Text = objOptions.Language.Y_Tooth_Form_Factor
            .PropertyName = "Y_Tooth_Form_Factor"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        ' The tooth form factor and geometry factor rows are display-only, with the pinion value
        ' from objSpurSizingp and the gear value from objSpurSizingg under the same property
        ' names.
        txtY_Tooth_Form_Factor_LBLR = New TextBoxKC
        colSpurExpSizingLoading.Add(txtY_Tooth_Form_Factor_LBLR)
        With txtY_Tooth_Form_Factor_LBLR
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "Y_ToothFormFactor"
        End With

        txtY_Tooth_Form_Factor_LBLG = New TextBoxKC
        colSpurExpSizingLoading.Add(txtY_Tooth_Form_Factor_LBLG)
        With txtY_Tooth_Form_Factor_LBLG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "Y_ToothFormFactor"
        End With

        columnY = columnY + columnSpacingY
        objlblJ_Geometry_Factor_for_Bending_Strength_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(objlblJ_Geometry_Factor_for_Bending_Strength_LBLR)
        With objlblJ_Geometry_Factor_for_Bending_Strength_LBLR
            .Text = objOptions.Language.J_Geometry_Factor_for_Bending_Strength
            .PropertyName = "J_Geometry_Factor_for_Bending_Strength"
            .FontSize = 13 'small font
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        txtJ_Geometry_Factor_for_Bending_Strength_LBLR = New TextBoxKC
        colSpurExpSizingLoading.Add(txtJ_Geometry_Factor_for_Bending_Strength_LBLR)
        With txtJ_Geometry_Factor_for_Bending_Strength_LBLR
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "J_GeometryFactorBending"
        End With

        txtJ_Geometry_Factor_for_Bending_Strength_LBLG = New TextBoxKC
        colSpurExpSizingLoading.Add(txtJ_Geometry_Factor_for_Bending_Strength_LBLG)
        With txtJ_Geometry_Factor_for_Bending_Strength_LBLG
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "J_GeometryFactorBending"
        End With

        ' An extra 5 units is added here, opening a visible gap between the factor rows above and
        ' the safe load and capacity results below.
        columnY = columnY + columnSpacingY + 5
        objlblW_Tooth_Safe_Load_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(objlblW_Tooth_Safe_Load_LBLR)
        With objlblW_Tooth_Safe_Load_LBLR
            .Text = objOptions.Language.W_Tooth_Safe_Load
            .PropertyName = "W_Tooth_Safe_Load"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        ' txtToothSafeLoadp is the existing module-level box, so Components.Add runs against
        ' whatever that box already holds. A second call to this routine adds objSpurSizingp to it
        ' again.
        colSpurExpSizingLoading.Add(txtToothSafeLoadp)
        With txtToothSafeLoadp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "ToothLoadSafe"
            ' blnBackColorPublic is turned off only on the safe load, safe horsepower and service
            ' factor boxes; the other read-only boxes keep their default.
            .blnBackColorPublic = False

        End With

        colSpurExpSizingLoading.Add(txtToothSafeLoadg)
        With txtToothSafeLoadg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "ToothLoadSafe"
            .blnBackColorPublic = False
        End With

        columnY = columnY + columnSpacingY

        objlblMax_Allowable_Torque_inlb_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(objlblMax_Allowable_Torque_inlb_LBLR)
        With objlblMax_Allowable_Torque_inlb_LBLR
            .Text = objOptions.Language.Max_Allowable_Torque_inlb
            .PropertyName = "Max_Allowable_Torque_inlb"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        ' The maximum torque boxes use different property names per side (TorqueMaxp and
        ' TorqueMaxg) on the pinion and gear sizing objects, unlike the shared names used by the
        ' factor rows.
        txtTorqueMax_inlbp = New TextBoxKC
        colSpurExpSizingLoading.Add(txtTorqueMax_inlbp)
        With txtTorqueMax_inlbp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "TorqueMaxp"
        End With

        txtTorqueMax_inlbg = New TextBoxKC
        colSpurExpSizingLoading.Add(txtTorqueMax_inlbg)
        With txtTorqueMax_inlbg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "TorqueMaxg"
        End With

        columnY = columnY + columnSpacingY
        objlblSafe_HP_Capacity_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(objlblSafe_HP_Capacity_LBLR)
        With objlblSafe_HP_Capacity_LBLR
            .Text = objOptions.Language.Safe_HP_Capacity
            .PropertyName = "Safe_HP_Capacity"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        ' As with the safe load boxes, txtSafeHPp and txtSafeHPg are module-level instances
        ' configured here rather than created, bound to HPSafep and HPSafeg respectively.
        colSpurExpSizingLoading.Add(txtSafeHPp)
        With txtSafeHPp
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "HPSafep"
            .blnBackColorPublic = False

        End With

        colSpurExpSizingLoading.Add(txtSafeHPg)
        With txtSafeHPg
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "HPSafeg"
            .blnBackColorPublic = False
        End With

        columnY = columnY + columnSpacingY
        lblSpurSizingp_Service_Factor_LBLR = New LabelKC
        colSpurExpSizingLoading.Add(lblSpurSizingp_Service_Factor_LBLR)
        With lblSpurSizingp_Service_Factor_LBLR
            .Text = objOptions.Language.Service_Factor
            .PropertyName = "Service_Factor"
            .Top = columnY + 3
            .Left = intx2 - intx1
        End With

        ' Both service factor boxes are read-only and bound to ServiceFactorp and ServiceFactorg,
        ' so the factor is only displayed on this page.
        txtSpurSizingp_Service_FactorR = New TextBoxKC
        colSpurExpSizingLoading.Add(txtSpurSizingp_Service_FactorR)
        With txtSpurSizingp_Service_FactorR
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingp)
            .PropertyName = "ServiceFactorp"
            .blnBackColorPublic = False
        End With
        txtSpurSizingg_Service_FactorR = New TextBoxKC
        colSpurExpSizingLoading.Add(txtSpurSizingg_Service_FactorR)
        With txtSpurSizingg_Service_FactorR
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = intx3
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objSpurSizingg)
            .PropertyName = "ServiceFactorg"
            .blnBackColorPublic = False
        End With

        ' A one-and-a-half row gap separates the check boxes from the results. CShort is needed
        ' because the product is a Double; with columnY 80 and spacing 25 the sum is 117.5, which
        ' CShort rounds to the even value 118.
        columnY = CShort(columnY + columnSpacingY * 1.5)
        chkShowParabolicGridR = New CheckBoxKC
        colSpurExpSizingLoading.Add(chkShowParabolicGridR)
        ' The check boxes start at the caption column and are twice the default width with a fixed
        ' height of 12. VisibleEnabledOnExpandedOnly is set on all three.
        With chkShowParabolicGridR
            .Left = intx2 - intx1
            .Top = columnY
            .Text = objOptions.Language.Show_Parabola
            .Width = defaultWidth * 2
            .Height = 12
            ' This option binds to the global options object, not to a gear, so blnShowParabolic
            ' is one setting rather than one per gear.
            .Components.Add(objOptions)
            .PropertyName = "blnShowParabolic"
            .VisibleEnabledOnExpandedOnly = True
        End With

        columnY = columnY + columnSpacingY
        chkSpurSizingUseMinimumToothThicknessR = New CheckBoxKC
        colSpurExpSizingLoading.Add(chkSpurSizingUseMinimumToothThicknessR)
        With chkSpurSizingUseMinimumToothThicknessR
            .Left = intx2 - intx1
            .Top = columnY
            .Text = objOptions.Language.Use_minimum_tooth_thickness
            .Width = defaultWidth * 2
            .Height = 12
            ' Both sizing objects are bound, so the single tick applies UseMinimumToothThickness
            ' to the pinion and the gear together.
            .Components.Add(objSpurSizingp)
            .Components.Add(objSpurSizingg)
            .PropertyName = "UseMinimumToothThickness"
            .VisibleEnabledOnExpandedOnly = True
        End With

        columnY = columnY + columnSpacingY
        objchkUseHobTipAsMinRadiusR = New CheckBoxKC
        colSpurExpSizingLoading.Add(objchkUseHobTipAsMinRadiusR)
        With objchkUseHobTipAsMinRadiusR
            .Left = intx2 - intx1
            .Top = columnY
            .Text = objOptions.Language.Use_cutter_tip_as_minimum_radius
            .Width = defaultWidth * 2
            .Height = 12
            ' This check box binds to objAPSpurGear1 and objAPSpurGear2, the same objects used by
            ' the RPM row, rather than to the sizing objects used by the row above it.
            .Components.Add(objAPSpurGear1)
            .Components.Add(objAPSpurGear2)
            .PropertyName = "UseHobTipAsMinRadius"
            .VisibleEnabledOnExpandedOnly = True
        End With

    End Sub

#Region "Spur Sizing Expanded"
#End Region

End Module
