Partial Module CreateControls

    ''' <summary>
    ''' Fills colControlsWormGears with the worm and wheel input panel. It lays out three columns of
    ''' labelled fields, each field attached to objWorm01, then four vertical side buttons. Layout
    ''' is absolute: each control takes its Left and Top from the running columnY and the column
    ''' offsets below. Inserting a row therefore shifts every later row in that column only.
    ''' </summary>
    Public Sub CreateControlsWormGearSet()

        ' The side sub-panels are built first. The collection is cleared only after they return,
        ' so anything they add to colControlsWormGears would not survive.
        CreateControlsWormGearSetCrowning()
        CreateControlsWormGearSetCAD()
        CreateControlsWormGearSetAnnotate()
        CreateControlsWormGearSetHub()
        CreateControlsWormGearSetInspect()
        CreateControlsWormGearSetOptions()

        ' A missing collection is not created here, and the Add calls below need
        ' colControlsWormGears to exist already. Clearing it first makes a repeat call rebuild the
        ' panel instead of appending a second copy.
        If colControlsWormGears Is Nothing = False Then
            colControlsWormGears.Clear()
        End If
        '-------------------------------------------------------------------------------------------------
        Dim dlblLeft As Int16
        ' Three Int16 offsets set the horizontal layout and are reassigned for each column. In
        ' each column a label's Left is a base x minus ilblLeft: txtLeft in column one, dlblLeft
        ' in column two and iColLeft01 in column three. Changing ilblLeft moves the labels. It
        ' also moves the four stacked selectors of column one, whose Left and Width both use it.
        ' It does not move the text boxes.
        Dim txtLeft As Int16
        Dim ilblLeft As Int16

        ' Column one puts labels at txtLeft - ilblLeft = 170 - 150 = 20 and text boxes at 170.
        ' columnY is shared module state and is set back to 45 at the start of each column.
        dlblLeft = 10
        txtLeft = 170
        columnY = 45
        ilblLeft = 150

        ' Field labels get only Text, PropertyName, Top and Left, so their size is whatever a new
        ' LabelKC has. The Throat Diameter label is the one exception to the following: each other
        ' label takes its Text from the objOptions.Language member whose name it also uses as its
        ' PropertyName, so a label's text key and its PropertyName match.
        Dim lblGearStandard As New LabelKC
        ' In columns one and two each label is added just before its field. The collection
        ' therefore lists the controls of each column in label-then-field order, from top to
        ' bottom.
        colControlsWormGears.Add(lblGearStandard)
        With lblGearStandard
            '-------------------------------------------------------------------------------------------------
            .Text = objOptions.Language.Gear_Standard.ToString & ":"
            .PropertyName = "Gear_Standard"
            ' Let s stand for columnSpacingY. This label is at 45 and its combo box at 45 + s.
            ' After the combo box, the row step and the group gap bring columnY to 45 + 2s + 5 for
            ' the Gear System label.
            .Top = columnY
            ' Left is 170 - 150 = 20, the same x the stacked combo box below uses, so the label
            ' sits directly above its box.
            .Left = txtLeft - ilblLeft
        End With
        ' The first four selectors put the label on its own row above the box. columnY therefore
        ' advances once for the label and again for the box.
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim cmbGearStandard As New ComboBoxKC
        colControlsWormGears.Add(cmbGearStandard)
        With cmbGearStandard
            '-------------------------------------------------------------------------------------------------
            .Left = txtLeft - ilblLeft
            ' The combo box's Top is one step below its label because columnY was advanced between
            ' them. Only the first four selectors use this two-row arrangement.
            .Top = columnY
            ' Widened by ilblLeft so the right edge lines up with the text boxes below. A left of
            ' 20 plus a width of defaultWidth + 150 ends at 170 + defaultWidth.
            .Width = defaultWidth + ilblLeft
            ' Height comes from the shared defaultHeight, which every field in all three columns
            ' uses, so all rows keep one height when that value changes.
            .Height = defaultHeight
            .Items.Clear()
            ' The items are the enum values themselves, in the order Enum.GetValues returns them
            ' (ascending underlying value). Each shows as its member name.
            For Each o In [Enum].GetValues(GetType(WormGearSet.Standards))
                .Items.Add(o)
            Next
            ' Components and PropertyName together point the box at a member of objWorm01. This
            ' method only sets that pair and never reads or writes objWorm01 itself. Every field
            ' in the three columns is given the same objWorm01.
            .Components.Add(objWorm01)
            ' Box and label share the PropertyName "Gear_Standard" here. That match holds for the
            ' four stacked selectors and for Units, but several text boxes below use a name unlike
            ' their label's.
            .PropertyName = "Gear_Standard"
            ' FontStyle is set only on the combo boxes and the side buttons. Labels, text boxes
            ' and spin boxes keep the style their class gives them.
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        ' The extra 5 pixels mark the end of a group. Rows inside a group step by columnSpacingY
        ' alone.
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblGearSystem As New LabelKC
        colControlsWormGears.Add(lblGearSystem)
        With lblGearSystem
            .Text = objOptions.Language.Gear_System.ToString & ":"
            .PropertyName = "Gear_System"
            ' The Gear System label lands at 45 + 2s + 5 and its combo box at 45 + 3s + 5.
            .Top = columnY
            .Left = txtLeft - ilblLeft
        End With
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim cmbGearSystem As New ComboBoxKC
        colControlsWormGears.Add(cmbGearSystem)
        With cmbGearSystem
            .Left = txtLeft - ilblLeft
            .Top = columnY
            .Width = defaultWidth + ilblLeft
            .Height = defaultHeight
            .Items.Clear()
            ' This list is filled from WormGearSet.GearSystem in the same way as the standard
            ' list, so adding a member to that enum adds an entry here without changing this
            ' method.
            For Each o In [Enum].GetValues(GetType(WormGearSet.GearSystem))
                .Items.Add(o)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Gear_System"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblDIN3972Profile As New LabelKC
        colControlsWormGears.Add(lblDIN3972Profile)
        With lblDIN3972Profile
            .Text = objOptions.Language.DIN_3972_Profile.ToString & ":"
            .PropertyName = "DIN_3972_Profile"
            ' The DIN 3972 profile group begins at 45 + 4s + 10, with its combo box one step lower
            ' at 45 + 5s + 10.
            .Top = columnY
            .Left = txtLeft - ilblLeft
        End With
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim cmbDIN3972Profile As New ComboBoxKC
        colControlsWormGears.Add(cmbDIN3972Profile)
        With cmbDIN3972Profile
            .Left = txtLeft - ilblLeft
            .Top = columnY
            .Width = defaultWidth + ilblLeft
            .Height = defaultHeight
            .Items.Clear()
            For Each o In [Enum].GetValues(GetType(WormGearSet.DIN3972Profiles))
                .Items.Add(o)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "DIN_3972_Profile"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        '-------------------------------------------------------------------------------------------------
        Dim lblEnvelopingSystem As New LabelKC
        colControlsWormGears.Add(lblEnvelopingSystem)
        With lblEnvelopingSystem
            .Text = objOptions.Language.Enveloping_System.ToString & ":"
            .PropertyName = "Enveloping_System"
            ' Enveloping System is the last stacked group: label at 45 + 6s + 15, box at 45 + 7s +
            ' 15. The group gap after it leaves columnY at 45 + 8s + 20 for the Units row.
            .Top = columnY
            .Left = txtLeft - ilblLeft
        End With
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim cmbEnvelopingSystem As New ComboBoxKC
        colControlsWormGears.Add(cmbEnvelopingSystem)
        With cmbEnvelopingSystem
            .Left = txtLeft - ilblLeft
            .Top = columnY
            .Width = defaultWidth + ilblLeft
            .Height = defaultHeight
            .Items.Clear()
            For Each o In [Enum].GetValues(GetType(WormGearSet.Enveloping))
                .Items.Add(o)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Enveloping_System"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblUnits As New LabelKC
        colControlsWormGears.Add(lblUnits)
        With lblUnits
            .Text = objOptions.Language.Units.ToString & ":"
            .PropertyName = "Units"
            ' From here on the label and its field share a row. The label drops 3 pixels so its
            ' text sits level with the text inside the box.
            .Top = columnY + 3
            .Left = txtLeft - ilblLeft
        End With
        ' columnY does not step between the Units label and this box, which keeps them on one row.
        ' Every later label and field pair is placed the same way.
        Dim cmbUnits As New ComboBoxKC
        colControlsWormGears.Add(cmbUnits)
        With cmbUnits
            ' Units uses the normal field position and width, unlike the stacked selectors above
            ' it.
            .Left = txtLeft
            .Top = columnY
            ' With the plain defaultWidth from a Left of 170, the Units box ends at 170 +
            ' defaultWidth. That is the same right edge as the wider stacked boxes above.
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            ' The unit choices come from ciUnits, an enum named directly rather than through
            ' WormGearSet like the four selectors above.
            For Each o In [Enum].GetValues(GetType(ciUnits))
                .Items.Add(o)
            Next
            .Components.Add(objWorm01)
            .PropertyName = "Units"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        ' Units forms a group of one, so columnY moves to 45 + 9s + 25, where the Diametral Pitch
        ' row starts.
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblDiametralPitch As New LabelKC
        colControlsWormGears.Add(lblDiametralPitch)
        With lblDiametralPitch
            .Text = objOptions.Language.Diametral_Pitch.ToString & ":"
            .PropertyName = "Diametral_Pitch"
            .Left = txtLeft - ilblLeft
            .Top = columnY + 3
        End With
        Dim txtDiametralPitch As New TextBoxKC
        colControlsWormGears.Add(txtDiametralPitch)
        With txtDiametralPitch
            ' Text is set to an empty string when the box is built. Nothing in this method fills
            ' it, so any value shown later has to come from elsewhere.
            .Text = ""
            .Top = columnY
            .Left = txtLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Diametral_Pitch"
            ' The seven editable text boxes of column one all get TabIndex 1, so the index does
            ' not order them against each other.
            .TabIndex = 1
        End With
        ' The rows from Diametral Pitch through Lead Angle Worm step by s alone and form one group
        ' of seven. They run from Diametral Pitch at 45 + 9s + 25 down to Lead Angle Worm at 45 +
        ' 15s + 25.
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim lblDiametralPitchNormal As New LabelKC
        colControlsWormGears.Add(lblDiametralPitchNormal)
        With lblDiametralPitchNormal
            .Text = objOptions.Language.Diametral_Pitch_Normal.ToString & ":"
            .PropertyName = "Diametral_Pitch_Normal"
            .Left = txtLeft - ilblLeft
            .Top = columnY + 3
        End With
        Dim txtDiametralPitchNormal As New TextBoxKC
        colControlsWormGears.Add(txtDiametralPitchNormal)
        With txtDiametralPitchNormal
            .Text = ""
            .Top = columnY
            .Left = txtLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Diametral_Pitch_Normal"
            .TabIndex = 1
        End With
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim lblModule As New LabelKC
        colControlsWormGears.Add(lblModule)
        With lblModule
            .Text = objOptions.Language.Module_.ToString & ":"
            .PropertyName = "Module_"
            .Left = txtLeft - ilblLeft
            .Top = columnY + 3
        End With
        Dim txtModule As New TextBoxKC
        colControlsWormGears.Add(txtModule)
        With txtModule
            .Text = ""
            .Top = columnY
            .Left = txtLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' This box takes "Modular" as its PropertyName while its label uses "Module_". Labels
            ' and boxes differ the same way for the lead and lead angle fields, so one name cannot
            ' be derived from the other.
            .PropertyName = "Modular"
            .TabIndex = 1
        End With
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim lblModuleNormal As New LabelKC
        colControlsWormGears.Add(lblModuleNormal)
        With lblModuleNormal
            .Text = objOptions.Language.Module_Normal.ToString & ":"
            .PropertyName = "Module_Normal"
            .Left = txtLeft - ilblLeft
            .Top = columnY + 3
        End With
        Dim txtModuleNormal As New TextBoxKC
        colControlsWormGears.Add(txtModuleNormal)
        With txtModuleNormal
            .Text = ""
            .Top = columnY
            .Left = txtLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' Module Normal keeps the same PropertyName as its label, unlike the Module box just
            ' above it.
            .PropertyName = "Module_Normal"
            .TabIndex = 1
        End With
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim lblLeadWheel As New LabelKC
        colControlsWormGears.Add(lblLeadWheel)
        With lblLeadWheel
            .Text = objOptions.Language.Lead_Wheel.ToString & ":"
            .PropertyName = "Lead_Wheel"
            .Left = txtLeft - ilblLeft
            .Top = columnY + 3
        End With
        Dim txtLeadWheel As New TextBoxKC
        colControlsWormGears.Add(txtLeadWheel)
        With txtLeadWheel
            .Text = ""
            .Top = columnY
            .Left = txtLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' The PropertyName is "Lead_Gear" although the label key says Wheel.
            .PropertyName = "Lead_Gear"
            .TabIndex = 1
        End With
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim lblLeadWorm As New LabelKC
        colControlsWormGears.Add(lblLeadWorm)
        With lblLeadWorm
            .Text = objOptions.Language.Lead_Worm.ToString & ":"
            .PropertyName = "Lead_Worm"
            .Left = txtLeft - ilblLeft
            .Top = columnY + 3
        End With
        Dim txtLeadWorm As New TextBoxKC
        colControlsWormGears.Add(txtLeadWorm)
        With txtLeadWorm
            .Text = ""
            .Top = columnY
            .Left = txtLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Lead_Worm"
            .TabIndex = 1
        End With
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim lblLeadAngleWorm As New LabelKC
        colControlsWormGears.Add(lblLeadAngleWorm)
        With lblLeadAngleWorm
            .Text = objOptions.Language.Lead_Angle_Worm.ToString & ":"
            .PropertyName = "Lead_Angle_Worm"
            .Left = txtLeft - ilblLeft
            .Top = columnY + 3
        End With
        Dim txtLeadAngleWorm As New TextBoxKC
        colControlsWormGears.Add(txtLeadAngleWorm)
        With txtLeadAngleWorm
            .Text = ""
            .Top = columnY
            .Left = txtLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' The PropertyName is "Lead_Worm_Angle", a different word order from the label's
            ' "Lead_Angle_Worm".
            .PropertyName = "Lead_Worm_Angle"
            .TabIndex = 1
        End With
        columnY += columnSpacingY
        ' This gap closes the seven-row group. The three coefficient rows therefore fall at 45 +
        ' 16s + 30, 45 + 17s + 30 and 45 + 18s + 30.
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblCoefficientAddendum As New LabelKC
        colControlsWormGears.Add(lblCoefficientAddendum)
        With lblCoefficientAddendum
            .Text = objOptions.Language.Coefficient_Addendum.ToString & ":"
            .PropertyName = "Coefficient_Addendum"
            .Top = columnY + 3
            .Left = txtLeft - ilblLeft
        End With
        ' txtWGSCoefAdd, like the other txtWGS and nudWGS controls and the side buttons further
        ' down, is a module-level field rather than a local. It must already exist before this
        ' runs, and it keeps its state between rebuilds. The local controls are created new on
        ' every call.
        colControlsWormGears.Add(txtWGSCoefAdd)
        With txtWGSCoefAdd
            ' The three coefficient boxes are read-only, so the user cannot type into them.
            .IsReadOnly = True
            ' txtWGSCoefAdd survives between builds, so blanking Text here clears whatever it
            ' showed before the rebuild. IsReadOnly is reapplied on each build as well.
            .Text = ""
            .Top = columnY
            .Left = txtLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' None of the three coefficient boxes gets a TabIndex in this method, so each keeps
            ' whatever index it already had.
            .PropertyName = "Coefficient_Addendum"
        End With
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim lblCoefficientClearance As New LabelKC
        colControlsWormGears.Add(lblCoefficientClearance)
        With lblCoefficientClearance
            .Text = objOptions.Language.Coefficient_Clearance.ToString & ":"
            .PropertyName = "Coefficient_Clearance"
            .Top = columnY + 3
            .Left = txtLeft - ilblLeft
        End With
        colControlsWormGears.Add(txtWGSCoefClear)
        With txtWGSCoefClear
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Coefficient_Clearance"
        End With
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim lblCoefficientFillet As New LabelKC
        colControlsWormGears.Add(lblCoefficientFillet)
        With lblCoefficientFillet
            .Text = objOptions.Language.Coefficient_Fillet.ToString & ":"
            .PropertyName = "Coefficient_Fillet"
            .Top = columnY + 3
            .Left = txtLeft - ilblLeft
        End With
        colControlsWormGears.Add(txtWGSCoefFillet)
        With txtWGSCoefFillet
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = txtLeft
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Coefficient_Fillet"
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        dlblLeft = 385
        ' Column two moves labels closer to their fields than column one does, with a gap of 120
        ' instead of 150. Labels sit at 385 - 120 = 265. The rows start one step below 45 because
        ' of the columnY increment that follows.
        columnY = 45
        ilblLeft = 120
        '-------------------------------------------------------------------------------------------------
        '-------------------------------------------------------------------------------------------------
        columnY += columnSpacingY
        '-------------------------------------------------------------------------------------------------
        Dim lblWormThreads As New LabelKC
        colControlsWormGears.Add(lblWormThreads)
        With lblWormThreads
            .Text = objOptions.Language.Worm_Threads.ToString & ":"
            .PropertyName = "Worm_Threads"
            ' The extra step puts Worm Threads at 45 + s, level with the Gear Standard combo box
            ' in column one rather than with its label.
            .Left = dlblLeft - ilblLeft
            .Top = columnY + 3
        End With
        Dim nudWormThreads As New NumericUpDownBoxKC
        colControlsWormGears.Add(nudWormThreads)
        With nudWormThreads
            .IsReadOnly = False
            ' The spin box is set to 20 each time the panel is built. nudWormThreads is created
            ' new on every call, so this is simply its first value.
            .intValue = 20
            .Left = dlblLeft
            ' Column two fields take dlblLeft as their Left and their labels take dlblLeft -
            ' ilblLeft. Changing dlblLeft alone therefore shifts the whole column sideways.
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' The PropertyName is "intThreads" while the label key is "Worm_Threads".
            .PropertyName = "intThreads"
            .TabIndex = 3
        End With
        ' Each row of column two is a group of its own and advances by s + 5. Row k, counting from
        ' 0, sits at 45 + s + k(s + 5). Number of Teeth, row 1, is at 45 + 2s + 5, and Pressure
        ' Angle Normal, row 14, is at 45 + 15s + 70.
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblNumberOfTeeth As New LabelKC
        colControlsWormGears.Add(lblNumberOfTeeth)
        With lblNumberOfTeeth
            .Text = objOptions.Language.Number_of_Teeth.ToString & ":"
            .PropertyName = "Number_of_Teeth"
            .Left = dlblLeft - ilblLeft
            .Top = columnY + 3
        End With
        colControlsWormGears.Add(nudWGSNumberofTeeth)
        With nudWGSNumberofTeeth
            .IsReadOnly = False
            ' nudWGSNumberofTeeth is a module field, so writing 20 here replaces any count it held
            ' from the previous build. IsReadOnly is reset to False along with it.
            .intValue = 20
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' The PropertyName is "intNumberOfTeeth" while the label key is "Number_of_Teeth".
            .PropertyName = "intNumberOfTeeth"
            .TabIndex = 3
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblDirectionOfWheel As New LabelKC
        colControlsWormGears.Add(lblDirectionOfWheel)
        With lblDirectionOfWheel
            .Text = objOptions.Language.Direction_of_Wheel.ToString & ":"
            .PropertyName = "Direction_of_Wheel"
            .Left = dlblLeft - ilblLeft
            .Top = columnY + 3
        End With
        Dim cmbDirectionOfWheel As New ComboBoxKC
        colControlsWormGears.Add(cmbDirectionOfWheel)
        With cmbDirectionOfWheel
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()
            For Each o In [Enum].GetValues(GetType(WormGearSet.Direction))
                .Items.Add(o)
            Next
            .Components.Add(objWorm01)
            ' The box is bound under "Direction_Gear" while its label key is "Direction_of_Wheel".
            .PropertyName = "Direction_Gear"
            .FontStyle = FontStyle.Regular
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblPitchDiameterWheel As New LabelKC
        colControlsWormGears.Add(lblPitchDiameterWheel)
        With lblPitchDiameterWheel
            .Text = objOptions.Language.Pitch_Diameter_Wheel.ToString & ":"
            .PropertyName = "Pitch_Diameter_Wheel"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        Dim txtPitchDiameterWheel As New TextBoxKC
        colControlsWormGears.Add(txtPitchDiameterWheel)
        With txtPitchDiameterWheel
            ' The wheel pitch diameter is read-only. The worm pitch diameter on the next row is
            ' editable.
            .IsReadOnly = True
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' The PropertyName "Diameter_Pitch_Gear" puts its words in a different order from the
            ' label's "Pitch_Diameter_Wheel". The worm row below follows the same order with
            ' "Diameter_Pitch_Worm".
            .PropertyName = "Diameter_Pitch_Gear"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblPitchDiameterWorm As New LabelKC
        colControlsWormGears.Add(lblPitchDiameterWorm)
        With lblPitchDiameterWorm
            .Text = objOptions.Language.Pitch_Diameter_Worm.ToString & ":"
            .PropertyName = "Pitch_Diameter_Worm"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        Dim txtPitchDiameterWorm As New TextBoxKC
        colControlsWormGears.Add(txtPitchDiameterWorm)
        With txtPitchDiameterWorm
            .IsReadOnly = False
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Diameter_Pitch_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblThroatDiameter As New LabelKC
        colControlsWormGears.Add(lblThroatDiameter)
        With lblThroatDiameter
            ' This label's Text is a fixed English string rather than an objOptions.Language
            ' value, and it has no trailing colon. Switching objOptions.Language therefore does
            ' not change it.
            .Text = "Throat Diameter"
            ' Its PropertyName "ThroatDiameter" has no underscore, while the box beside it uses
            ' "Gear_Throat_Diameter".
            .PropertyName = "ThroatDiameter"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        Dim txtThroatDiameter As New TextBoxKC
        colControlsWormGears.Add(txtThroatDiameter)
        With txtThroatDiameter
            ' Throat Diameter is shown read-only, like the wheel pitch diameter above it.
            .IsReadOnly = True
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Gear_Throat_Diameter"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblOutsideDiameterWheel As New LabelKC
        colControlsWormGears.Add(lblOutsideDiameterWheel)
        With lblOutsideDiameterWheel
            .Text = objOptions.Language.Outside_Diameter_Wheel.ToString & ":"
            .PropertyName = "Outside_Diameter_Wheel"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        Dim txtOutsideDiameterWheel As New TextBoxKC
        colControlsWormGears.Add(txtOutsideDiameterWheel)
        With txtOutsideDiameterWheel
            ' The wheel outside diameter is read-only. The worm outside diameter below it is
            ' editable.
            .IsReadOnly = True
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' The wheel outside diameter is bound as "Gear_Outside_Diameter" and the worm one
            ' below as "Worm_Outside_Diameter". Here the part name comes first, unlike the pitch
            ' diameter rows, which start with "Diameter".
            .PropertyName = "Gear_Outside_Diameter"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblOutsideDiameterWorm As New LabelKC
        colControlsWormGears.Add(lblOutsideDiameterWorm)
        With lblOutsideDiameterWorm
            .Text = objOptions.Language.Outside_Diameter_Worm.ToString & ":"
            .PropertyName = "Outside_Diameter_Worm"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        Dim txtOutsideDiameterWorm As New TextBoxKC
        colControlsWormGears.Add(txtOutsideDiameterWorm)
        With txtOutsideDiameterWorm
            .IsReadOnly = False
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Worm_Outside_Diameter"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblCenterDistance As New LabelKC
        colControlsWormGears.Add(lblCenterDistance)
        With lblCenterDistance
            .Text = objOptions.Language.Center_Distance.ToString & ":"
            .PropertyName = "Center_Distance"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        Dim txtCenterDistance As New TextBoxKC
        colControlsWormGears.Add(txtCenterDistance)
        With txtCenterDistance
            .IsReadOnly = False
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' Center Distance is editable and is bound under the same name as its label key.
            .PropertyName = "Center_Distance"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblFaceWidthWheel As New LabelKC
        colControlsWormGears.Add(lblFaceWidthWheel)
        With lblFaceWidthWheel
            .Text = objOptions.Language.Face_Width_Wheel.ToString & ":"
            .PropertyName = "Face_Width_Wheel"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        Dim txtFaceWidthWheel As New TextBoxKC
        colControlsWormGears.Add(txtFaceWidthWheel)
        With txtFaceWidthWheel
            .IsReadOnly = False
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' This box is bound as "Face_Width", with no wheel suffix, while its label key is
            ' "Face_Width_Wheel".
            .PropertyName = "Face_Width"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblCrowningDrop As New LabelKC
        colControlsWormGears.Add(lblCrowningDrop)
        With lblCrowningDrop
            .Text = objOptions.Language.Crowning_Drop.ToString & ":"
            .PropertyName = "Crowning_Drop"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        Dim txtCrowningDrop As New TextBoxKC
        colControlsWormGears.Add(txtCrowningDrop)
        With txtCrowningDrop
            .IsReadOnly = False
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Crowning_Drop"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblWormLength As New LabelKC
        colControlsWormGears.Add(lblWormLength)
        With lblWormLength
            .Text = objOptions.Language.Worm_Length.ToString & ":"
            .PropertyName = "Worm_Length"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        Dim txtWormLength As New TextBoxKC
        colControlsWormGears.Add(txtWormLength)
        With txtWormLength
            .IsReadOnly = False
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' The box is bound as "Length_Worm", the reverse word order of the label key
            ' "Worm_Length".
            .PropertyName = "Length_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblContactRatio As New LabelKC
        colControlsWormGears.Add(lblContactRatio)
        With lblContactRatio
            .Text = objOptions.Language.Contact_Ratio.ToString & ":"
            .PropertyName = "Contact_Ratio"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        Dim txtContactRatio As New TextBoxKC
        colControlsWormGears.Add(txtContactRatio)
        With txtContactRatio
            ' Contact Ratio is the last read-only field in column two, after wheel pitch diameter,
            ' throat diameter and wheel outside diameter. Every other text box and spin box in the
            ' column has IsReadOnly set to False.
            .IsReadOnly = True
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Contact_Ratio"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblPressureAngle As New LabelKC
        colControlsWormGears.Add(lblPressureAngle)
        With lblPressureAngle
            .Text = objOptions.Language.Pressure_Angle.ToString & ":"
            .PropertyName = "Pressure_Angle"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        ' txtWGSPressureAngle is a module field like the coefficient boxes. The Text, IsReadOnly
        ' and TabIndex written here replace its values from the previous build, and the same holds
        ' for txtWGSPressureAngleNormal below.
        colControlsWormGears.Add(txtWGSPressureAngle)
        With txtWGSPressureAngle
            .IsReadOnly = False
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Pressure_Angle"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim lblPressureAngleNormal As New LabelKC
        colControlsWormGears.Add(lblPressureAngleNormal)
        With lblPressureAngleNormal
            .Text = objOptions.Language.Pressure_Angle_Normal.ToString & ":"
            .PropertyName = "Pressure_Angle_Normal"
            .Top = columnY + 3
            .Left = dlblLeft - ilblLeft
        End With
        colControlsWormGears.Add(txtWGSPressureAngleNormal)
        With txtWGSPressureAngleNormal
            .IsReadOnly = False
            .Text = ""
            .Left = dlblLeft
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Pressure_Angle_Normal"
            ' The last row of column two does not advance columnY, because the next column sets it
            ' back to 45.
            .TabIndex = 4
        End With
        '-------------------------------------------------------------------------------------------------
        Dim iColLeft01 As Int16 = 600
        Dim iColLeft02 As Int16 = iColLeft01 + columnSpacingX
        '-------------------------------------------------------------------------------------------------
        columnY = 45
        ilblLeft = 120
        '-------------------------------------------------------------------------------------------------
        Dim lblWheel As New LabelKC
        colControlsWormGears.Add(lblWheel)
        With lblWheel
            '---------------------------------------------------------------------------------------------
            .Text = objOptions.Language.WHEEL.ToString
            .PropertyName = "WHEEL"
            ' The heading's Left is pushed right by half a field width and its text is
            ' centre-aligned, to place it over its field column. In VB, defaultWidth / 2 is
            ' floating-point division.
            .Left = iColLeft01 + (defaultWidth / 2)
            .Text_Alignment = TextAlignment.Center
            .Top = columnY
            ' FontSize 14 is set only on the two headings. They also carry no colon, unlike the
            ' field labels read from objOptions.Language.
            .FontSize = 14
        End With
        Dim lblWorm As New LabelKC
        colControlsWormGears.Add(lblWorm)
        With lblWorm
            '---------------------------------------------------------------------------------------------
            .Text = objOptions.Language.WORM.ToString
            .PropertyName = "WORM"
            ' The worm heading is offset from iColLeft02 by the same half field width as the wheel
            ' heading from iColLeft01. Changing columnSpacingX therefore moves the worm heading
            ' together with its boxes.
            .Left = iColLeft02 + (defaultWidth / 2)
            .Text_Alignment = TextAlignment.Center
            .Top = columnY
            .FontSize = 14
        End With
        ' The 14-point heading row takes columnSpacingY + 5, the same step as a field row plus the
        ' group gap.
        columnY += (columnSpacingY + 5)
        '-------------------------------------------------------------------------------------------------
        Dim txtAddModCoefWheel As New TextBoxKC
        ' In this column the wheel box is added to the collection before the row's label, and the
        ' worm box after it. For each row the collection order here is wheel, label, worm, not
        ' label then field.
        colControlsWormGears.Add(txtAddModCoefWheel)
        With txtAddModCoefWheel
            .IsReadOnly = False
            .Text = ""
            .Left = iColLeft01
            ' The first data row is at 45 + s + 5 after the heading step, and row k from 0 sits at
            ' 45 + (k + 1)(s + 5). Tooth Thickness, row 5, is at 45 + 6(s + 5) = 6s + 75.
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Modification_Coefficient_Wheel"
            ' Wheel boxes take TabIndex 3 and worm boxes 4. Column two uses the same two values,
            ' so the index does not separate the two columns.
            .TabIndex = 3
        End With
        Dim lblAddModCoef As New LabelKC
        colControlsWormGears.Add(lblAddModCoef)
        With lblAddModCoef
            .Text = objOptions.Language.Add_Mod_Coef.ToString & ":"
            .PropertyName = "Add_Mod_Coef"
            .Top = columnY + 3
            ' One label serves both boxes of the row. It sits 120 to the left of the wheel box
            ' only, so the worm box has no label beside it.
            .Left = iColLeft01 - ilblLeft
        End With
        Dim txtAddModCoefWorm As New TextBoxKC
        colControlsWormGears.Add(txtAddModCoefWorm)
        With txtAddModCoefWorm
            .IsReadOnly = False
            .Text = ""
            .Left = iColLeft02
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' Every worm-side box in this column ends its PropertyName in "_Worm". Only the wheel
            ' side changes suffix partway down.
            .PropertyName = "Addendum_Modification_Coefficient_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '------------------------------------------------------------------------------------------------
        Dim txtAddendumModWheel As New TextBoxKC
        colControlsWormGears.Add(txtAddendumModWheel)
        With txtAddendumModWheel
            .IsReadOnly = False
            .Text = ""
            .Left = iColLeft01
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Modification_Wheel"
            .TabIndex = 3
        End With
        Dim lblAddendumMod As New LabelKC
        colControlsWormGears.Add(lblAddendumMod)
        With lblAddendumMod
            .Text = objOptions.Language.Addendum_Mod.ToString & ":"
            .PropertyName = "Addendum_Mod"
            .Top = columnY + 3
            .Left = iColLeft01 - ilblLeft
        End With
        Dim txtAddendumModWorm As New TextBoxKC
        colControlsWormGears.Add(txtAddendumModWorm)
        With txtAddendumModWorm
            .IsReadOnly = False
            .Text = ""
            .Left = iColLeft02
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Modification_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '----------------------------------------------------------------------------------------------
        Dim txtBacklashWheel As New TextBoxKC
        colControlsWormGears.Add(txtBacklashWheel)
        With txtBacklashWheel
            .IsReadOnly = False
            .Text = ""
            .Left = iColLeft01
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            ' On the wheel side the PropertyNames change from "_Wheel" (the two rows above) to
            ' "_Gear" from here down. Check the name on each box rather than assuming a pattern.
            .PropertyName = "Backlash_Gear"
            .TabIndex = 3
        End With
        Dim lblBacklash As New LabelKC
        colControlsWormGears.Add(lblBacklash)
        With lblBacklash
            .Text = objOptions.Language.Backlash.ToString & ":"
            .PropertyName = "Backlash"
            .Top = columnY + 3
            .Left = iColLeft01 - ilblLeft
        End With
        Dim txtBacklashWorm As New TextBoxKC
        colControlsWormGears.Add(txtBacklashWorm)
        With txtBacklashWorm
            .IsReadOnly = False
            .Text = ""
            .Left = iColLeft02
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Backlash_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '---------------------------------------------------------------------------------------------
        Dim txtAddendumWheel As New TextBoxKC
        colControlsWormGears.Add(txtAddendumWheel)
        With txtAddendumWheel
            ' Addendum, dedendum and tooth thickness are read-only for both wheel and worm. The
            ' modification and backlash rows above are editable.
            .IsReadOnly = True
            .Text = ""
            .Left = iColLeft01
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Gear"
            .TabIndex = 3
        End With
        Dim lblAddendum As New LabelKC
        colControlsWormGears.Add(lblAddendum)
        With lblAddendum
            .Text = objOptions.Language.Addendum.ToString & ":"
            .PropertyName = "Addendum"
            .Top = columnY + 3
            .Left = iColLeft01 - ilblLeft
        End With
        Dim txtAddendumWorm As New TextBoxKC
        colControlsWormGears.Add(txtAddendumWorm)
        With txtAddendumWorm
            .IsReadOnly = True
            .Text = ""
            .Left = iColLeft02
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Addendum_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------
        Dim txtDedendumWheel As New TextBoxKC
        colControlsWormGears.Add(txtDedendumWheel)
        With txtDedendumWheel
            .IsReadOnly = True
            .Text = ""
            .Left = iColLeft01
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Dedendum_Gear"
            .TabIndex = 3
        End With
        Dim lblDedendum As New LabelKC
        colControlsWormGears.Add(lblDedendum)
        With lblDedendum
            .Text = objOptions.Language.Dedendum.ToString & ":"
            .PropertyName = "Dedendum"
            .Top = columnY + 3
            .Left = iColLeft01 - ilblLeft
        End With
        Dim txtDedendumWorm As New TextBoxKC
        colControlsWormGears.Add(txtDedendumWorm)
        With txtDedendumWorm
            .IsReadOnly = True
            .Text = ""
            .Left = iColLeft02
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Dedendum_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '---------------------------------------------------------------------------------------------
        Dim txtToothThicknessWheel As New TextBoxKC
        colControlsWormGears.Add(txtToothThicknessWheel)
        With txtToothThicknessWheel
            .IsReadOnly = True
            .Text = ""
            .Left = iColLeft01
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Tooth_Thickness_Gear"
            .TabIndex = 3
        End With
        Dim lblToothThickness As New LabelKC
        colControlsWormGears.Add(lblToothThickness)
        With lblToothThickness
            .Text = objOptions.Language.Tooth_Thickness.ToString & ":"
            .PropertyName = "Tooth_Thickness"
            .Top = columnY + 3
            .Left = iColLeft01 - ilblLeft
        End With
        Dim txtToothThicknessWorm As New TextBoxKC
        colControlsWormGears.Add(txtToothThicknessWorm)
        With txtToothThicknessWorm
            .IsReadOnly = True
            .Text = ""
            .Left = iColLeft02
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objWorm01)
            .PropertyName = "Tooth_Thickness_Worm"
            .TabIndex = 4
        End With
        columnY += columnSpacingY
        columnY += 5
        '-------------------------------------------------------------------------------------------------
        Dim iButtonTop As Int16 = 18
        Dim iButtonHeight As Int16 = 70
        Dim iButtonWidth As Int16 = 14
        Dim lft As Int16 = 24


        '-------------------------------------------------------------------------------------------------
        'WormGearSet
        colControlsWormGears.Add(btnCADWormGearSet)
        With btnCADWormGearSet
            '---------------------------------------------------------------------------------------------
            .Left = Form1.Width - iButtonTop
            ' The tops follow lft as it grows by 70 per button: 24 for CAD, 94 for Hub, 164 for
            ' Inspect and 234 for Options. Each button starts exactly where the one above it ends.
            .Top = lft
            .Width = iButtonWidth
            .Height = iButtonHeight
            .Text = objOptions.Language.CAD.ToString
            .PropertyName = "CAD"
            ' The side buttons attach objFormControls instead of objWorm01, so they are not tied
            ' to the gear data the way the fields above are.
            .Components.Add(objFormControls)
            ' PropertyName holds the caption's language key, and UniqueName holds the
            ' panel-specific name for this button.
            .UniqueName = "WormGearSetCAD"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            ' DirectionVertical draws the caption top to bottom. This is what lets a word fit on a
            ' button that is 14 wide and 70 tall.
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        '-----------------------------------------------------------------------------------------------------
        lft += iButtonHeight
        '-----------------------------------------------------------------------------------------------------
        colControlsWormGears.Add(btnHubWormGearSet)
        With btnHubWormGearSet
            '---------------------------------------------------------------------------------------------
            .Left = Form1.Width - iButtonTop
            .Top = lft
            .Width = iButtonWidth
            .Height = iButtonHeight
            ' The Hub button repeats every size and setting of the CAD button. Only Top, caption,
            ' PropertyName and UniqueName differ.
            .Text = objOptions.Language.Hub.ToString
            .PropertyName = "Hub"
            .Components.Add(objFormControls)
            ' Each side button's UniqueName is "WormGearSet" followed by its PropertyName, as
            ' "WormGearSetHub" shows here.
            .UniqueName = "WormGearSetHub"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        '-----------------------------------------------------------------------------------------------------
        lft += iButtonHeight
        '-----------------------------------------------------------------------------------------------------
        colControlsWormGears.Add(btnInspectWormGearSet)
        With btnInspectWormGearSet
            '---------------------------------------------------------------------------------------------
            .Left = Form1.Width - iButtonTop
            .Top = lft
            .Width = iButtonWidth
            .Height = iButtonHeight
            .Text = objOptions.Language.Inspect.ToString
            .PropertyName = "Inspect"
            .Components.Add(objFormControls)
            .UniqueName = "WormGearSetInspect"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        '-----------------------------------------------------------------------------------------------------
        lft += iButtonHeight
        '-----------------------------------------------------------------------------------------------------
        colControlsWormGears.Add(btnOptionsWormGearSet)
        With btnOptionsWormGearSet
            '---------------------------------------------------------------------------------------------
            .Left = Form1.Width - iButtonTop
            .Top = lft
            .Width = iButtonWidth
            .Height = iButtonHeight
            .Text = objOptions.Language.Options.ToString
            .PropertyName = "Options"
            .Components.Add(objFormControls)
            ' Options is the fourth and lowest button. It runs from a top of 234 down to 304.
            .UniqueName = "WormGearSetOptions"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False
            .Alignment = StringFormatFlags.DirectionVertical
        End With
        '-----------------------------------------------------------------------------------------------------
        lft += iButtonHeight
    End Sub
End Module
