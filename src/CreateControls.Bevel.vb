' Builds every control on the bevel gear screen and records them in colControlsBevel, which lists
' the controls the screen shows. It first runs the creation routines for the CAD, annotate, hub,
' inspect, hunting, crowning and DIN3967 parts in a fixed order. It then clears the shared
' collection and fills it with labels, combo boxes, text boxes, numeric boxes, check boxes and
' side buttons. Each data control names a property in PropertyName, lists the objects it works on
' in Components, and sets ForPinionGearBoth to say whether it serves the pinion, the gear or both.
' A running columnY places three areas in turn: a left column of shared settings, a two-column
' pinion/gear table that starts again near the top, and a vertical stack of menu buttons on the
' form's right edge.
Imports System.Data.SqlTypes
Imports System.Reflection.Assembly
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports System.Net.FtpWebRequest
Imports System.Security.AccessControl

Imports GearTrax.SetControlsXML

Partial Module CreateControls


    ''' <summary>
    ''' Creates and lays out the whole bevel screen in one pass, so every call rebuilds the
    ''' collection from scratch. It reads defaultWidth, defaultHeight, columnSpacingX,
    ''' columnSpacingY, objOptions.Language and the DefaultGTX objects, none of which are declared
    ''' here. All of them must be set up before it runs, or the boxes get zero sizes, or a
    ''' NullReferenceException occurs when a language entry or component is read. Every position is
    ''' an absolute pixel value computed from those metrics; nothing is docked or anchored here.
    ''' </summary>
    Sub CreateControlsBevel()

        'This sub loops through all the objects needed to create an object and runs their BevCreateEventHandler to initialize the recordsets and types

        'Check that the sub names match these here
        CreateControlsBevelCAD()    'Technically should be here, but to prevent data from messing up, put CAD button first
        ' The other part routines run one after another, and each finishes before any control
        ' below is built. Whatever they prepare already exists when this sub starts filling
        ' colControlsBevel.
        CreateControlsBevelAnnotate()
        CreateControlsBevelHub()
        CreateControlsBevelInspect()
        CreateControlsBevelHunting()      'Is missing CREATE seubroutine.  Instead, the whole thing is done in the sub with the object

        CreateControlsBevelCrowning()  'This is the overall system manager, so must be before DIN3967, which uses the data from crowning
        CreateControlsBevelDIN3967()


        'Do not re-initialize the overall collection variables here, since many this sub is called for each module as the program opens.  Initialize them in the subs that create the first control that they use

        If colControlsBevel IsNot Nothing Then
            ' Clearing drops the controls left from an earlier call, so each control built below
            ' is listed once. The Add calls that follow need the collection to exist already; if
            ' it is still Nothing at this point, the first Add throws.
            colControlsBevel.Clear()
        End If

        ' The same 10 is also subtracted from a box's Left to put the gear ratio and face width
        ' crowning buttons flush against the left edge of their boxes.
        Dim tempwidth As Int16 = 10    'Width of the sidebutton command for using the database (usually figures out a ratio)


        'This is a temp value to set up the left side of the table.  Adjust it until it looks good.  Later it will be extended to build the entire table
        '   unless this is the permanent setting (need to test more)
        Dim columnX2 As Int16 = 200     'Used to be 260.  Changed to 200 to fit with the hunting system button colum on the right side of the screen
        ' columnY is not declared in this sub, so the running row position is shared state. It is
        ' set to an absolute value here rather than trusted, because it still holds wherever the
        ' last code that moved it left it.
        columnY = 40  'For the pinion/gear title
        ' Every left-column label starts at columnX2 - contentwidth = 200 - 170 = 30, which leaves
        ' 170 pixels for the label text before the boxes start at 200.
        Dim contentwidth As Int16 = 170  'default width for control box.  Width = label width is columnSpacingX - columnCS2X - labelwidth

        ' Each row follows one pattern: a label and its input share the same columnY. The label is
        ' drawn 3 pixels lower so its text lines up with the text inside the taller box beside it.
        Dim lblBevelType As New LabelKC
        colControlsBevel.Add(lblBevelType)
        With lblBevelType
            ' Label text comes from the language table, so switching objOptions.Language and
            ' rebuilding changes every caption; the colon is added here and is not part of the
            ' translated string.
            .Text = objOptions.Language.Bevel_Type.ToString & ":"
            .PropertyName = "Bevel_Type"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With

        Dim cboBevelType As New ComboBoxKC
        colControlsBevel.Add(cboBevelType)
        With cboBevelType
            ' This combo and the manufacturing method combo are half a default width wider on the
            ' left, and no wider on the right. With a defaultWidth of 80, for example, Left = 200
            ' - 40 = 160 and Width = 120, so the right edge is 280, the same right edge as the
            ' default-width boxes below at 200 + 80.
            .Left = columnX2 - defaultWidth * 0.5
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            ' Clearing first keeps the list from doubling if this control object ever receives
            ' items twice.
            .Items.Clear()  'Add the items contained in the combo box
            ' The list is built from the enum itself, in the value order Enum.GetValues returns. A
            ' member added to Bevel.BevelType appears here with no change to this code, and the
            ' items are the enum values, not strings, so the selected item can be cast straight
            ' back to the enum.
            For Each enumbevtyp As Object In [Enum].GetValues(GetType(Bevel.BevelType))       'Adds a list of bevel types
                .Items.Add(enumbevtyp)
            Next
            ' Both bevel objects are listed because a setting marked Both applies to the pinion
            ' and the gear alike; the per-side controls further down list only one of the two.
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both

            .PropertyName = "Bevel_Type"
            .FontStyle = FontStyle.Regular
        End With

        ' Each row moves down one columnSpacingY. The extra 5 pixels appear only between groups of
        ' related rows, making a small visual break in the left column.
        columnY += columnSpacingY
        columnY += 5

        Dim lblManufacturingMethod As New LabelKC
        colControlsBevel.Add(lblManufacturingMethod)
        With lblManufacturingMethod
            .Text = objOptions.Language.Manufacturing_Method_Bevel.ToString & ":"
            ' This label's PropertyName differs from the one the combo below uses
            ' ("Manufacturing_Method"). Anything that looks up this row by name must use the
            ' combo's name to reach the value and the label's name to reach the caption.
            .PropertyName = "Manufacturing_Method_Bevel"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        ' This combo uses the same widened geometry as the bevel type combo, so its right edge
        ' lines up with the default-width boxes. The side button below relies on that right edge.
        Dim cboManufacturingMethod As New ComboBoxKC
        colControlsBevel.Add(cboManufacturingMethod)
        With cboManufacturingMethod
            .Left = columnX2 - defaultWidth * 0.5
            .Top = columnY
            .Width = defaultWidth * 1.5
            .Height = defaultHeight
            .Items.Clear()  'Add the items contained in the combo box
            For Each enumbevMan As Object In [Enum].GetValues(GetType(Bevel.ManuFacturingMethod))
                .Items.Add(enumbevMan)
            Next
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both

            .PropertyName = "Manufacturing_Method"
            .FontStyle = FontStyle.Regular
        End With


        ' The side button has no PropertyName; it is identified by UniqueName, and it carries a
        ' mouse-over hint instead of a caption.
        Dim btnTolerancesAndClass As New SideButtonKC
        colControlsBevel.Add(btnTolerancesAndClass)
        With btnTolerancesAndClass
            .Width = tempwidth
            ' The button starts exactly at the combo's right edge: cboManufacturingMethod.Left +
            ' Width. With defaultWidth 80 that is 160 + 120 = 280, and the button takes up 280 to
            ' 290. Changing the combo's Left or Width moves the button with it.
            .Left = cboManufacturingMethod.Left + cboManufacturingMethod.Width
            .Top = columnY
            .Height = defaultHeight

            ' Only the first bevel object is listed, which matches ForPinionGearBoth = Pinion
            ' below, as in the pinion column of the table further down.
            .Components.Add(DefaultGTX.objBevel01)

            .ForPinionGearBoth = PinionGearBoth.Pinion     'Only for pinions
            .UniqueName = "BevelTolerancesAndClass"
            .ArrowInCenter = True
            ' This hint is a fixed English string, unlike the captions, which come from
            ' objOptions.Language, so it does not change with the chosen language.
            .MouseOverText = "DIN Allowance and Tolerance"
        End With

        columnY += columnSpacingY
        columnY += 5
        Dim lblAGMAClass As New LabelKC
        colControlsBevel.Add(lblAGMAClass)
        With lblAGMAClass
            .Text = objOptions.Language.AGMA_Class.ToString & ":"
            .PropertyName = "AGMA_Class"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        Dim cboAGMAClass As New ComboBoxKC
        colControlsBevel.Add(cboAGMAClass)
        With cboAGMAClass
            ' From here on, left-column inputs start at columnX2 with defaultWidth, so only the
            ' two combos above stick out further left.
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()  'Add the items contained in the combo box
            ' As with the other combos, every value of Bevel.AGMA becomes an item, in enum value
            ' order.
            For Each enumbevclass As Object In [Enum].GetValues(GetType(Bevel.AGMA))
                .Items.Add(enumbevclass)
            Next
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both

            .PropertyName = "AGMA_Class"
            .FontStyle = FontStyle.Regular
        End With


        columnY += columnSpacingY
        columnY += 5

        Dim lblDiametralPitch As New LabelKC
        colControlsBevel.Add(lblDiametralPitch)
        With lblDiametralPitch
            .Text = objOptions.Language.Diametral_Pitch.ToString & ":"
            .PropertyName = "Diametral_Pitch"
            .Left = columnX2 - contentwidth
            .Top = columnY + 3
        End With


        ' Diametral pitch, module and circular pitch follow one another with no extra 5-pixel gap,
        ' so they read as one group of linked pitch entries.
        Dim txtDiametralPitch As New TextBoxKC
        colControlsBevel.Add(txtDiametralPitch)
        With txtDiametralPitch
            ' Input boxes start empty; their values are filled in elsewhere and not set in this
            ' sub.
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Diametral_Pitch"
            ' Most inputs in this sub use TabIndex 3 or 4; this one is given 1, so it comes before
            ' them in tab order.
            .TabIndex = 1
        End With


        columnY += columnSpacingY

        ' The label is named "Module_" while the box below is bound to "Modular", so a search for
        ' one name does not find both halves of this row.
        Dim lblModule As New LabelKC
        colControlsBevel.Add(lblModule)
        With lblModule
            .Text = objOptions.Language.Module_.ToString & ":"
            .PropertyName = "Module_"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        Dim txtModule As New TextBoxKC
        colControlsBevel.Add(txtModule)
        With txtModule
            ' IsReadOnly = False marks this as a value the user may type in, as opposed to the
            ' calculated read-only boxes lower down.
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Modular"
        End With

        columnY += columnSpacingY

        Dim lblCircularPitch As New LabelKC
        colControlsBevel.Add(lblCircularPitch)
        With lblCircularPitch
            .Text = objOptions.Language.Circular_Pitch.ToString & ":"
            .PropertyName = "Circular_Pitch"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        ' Like module, this box is listed on both bevel objects and set to Both, so one entry
        ' covers the pinion and the gear.
        Dim txtCircularPitch As New TextBoxKC
        colControlsBevel.Add(txtCircularPitch)
        With txtCircularPitch
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Circular_Pitch"
        End With


        ' The extra 5 pixels close the pitch group before the spiral and pressure angle entries.
        columnY += columnSpacingY
        columnY += 5

        Dim lblSpiralAngle As New LabelKC
        colControlsBevel.Add(lblSpiralAngle)
        With lblSpiralAngle
            .Text = objOptions.Language.Spiral_Angle.ToString & ":"
            .PropertyName = "Spiral_Angle"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        ' Spiral angle has one shared box for both members, unlike the hand of spiral just below,
        ' which only sets the pinion.
        Dim txtSpiralAngle As New TextBoxKC
        colControlsBevel.Add(txtSpiralAngle)
        With txtSpiralAngle
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Spiral_Angle"
        End With


        columnY += columnSpacingY

        Dim lblHandOfSpiral As New LabelKC
        colControlsBevel.Add(lblHandOfSpiral)
        With lblHandOfSpiral
            .Text = objOptions.Language.Hand_of_Spiral_Pinion.ToString & ":"
            .PropertyName = "Hand_of_Spiral_Pinion"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With

        Dim cboHandOfSpiral As New ComboBoxKC
        colControlsBevel.Add(cboHandOfSpiral)
        With cboHandOfSpiral
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()  'Add the items contained in the combo box
            ' The items are the values of Bevel.SpiralDirection, in enum value order.
            For Each enumbevhand As Object In [Enum].GetValues(GetType(Bevel.SpiralDirection))
                .Items.Add(enumbevhand)
            Next
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Pinion     'Ignores the Gear for this property, as it should always be calculated backwards to match the pinion!

            ' The combo's PropertyName is "Spiral_Direction", not the "Hand_of_Spiral_Pinion" name
            ' its label uses.
            .PropertyName = "Spiral_Direction"
            .FontStyle = FontStyle.Regular
        End With

        columnY += columnSpacingY

        Dim lblPressureAngle As New LabelKC
        colControlsBevel.Add(lblPressureAngle)
        With lblPressureAngle
            .Text = objOptions.Language.Pressure_Angle.ToString & ":"
            .PropertyName = "Pressure_Angle"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        Dim txtPressureAngle As New TextBoxKC
        colControlsBevel.Add(txtPressureAngle)
        With txtPressureAngle
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Pressure_Angle"
        End With

        columnY += columnSpacingY

        Dim lblGeneratingDiameter As New LabelKC
        colControlsBevel.Add(lblGeneratingDiameter)
        With lblGeneratingDiameter
            .Text = objOptions.Language.Generating_Diameter.ToString & ":"
            .PropertyName = "Generating_Diameter"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        ' The caption says generating diameter, but the box is bound to
        ' "Spiral_Tooth_Generating_Diameter", so that longer name is the one that must match the
        ' bevel objects.
        Dim txtGeneratingDiameter As New TextBoxKC
        colControlsBevel.Add(txtGeneratingDiameter)
        With txtGeneratingDiameter
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight

            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Spiral_Tooth_Generating_Diameter"
        End With

        ' The extra gap starts the coefficient group: addendum, clearance and fillet coefficients,
        ' each shared by both members.
        columnY += columnSpacingY
        columnY += 5


        Dim lblCoefficientAddendum As New LabelKC
        colControlsBevel.Add(lblCoefficientAddendum)
        With lblCoefficientAddendum
            .Text = objOptions.Language.Coefficient_Addendum.ToString & ":"
            .PropertyName = "Coefficient_Addendum"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        ' The three coefficient boxes are editable and bound to both objects; the whole depth,
        ' fillet radius and K factor boxes below them are read-only.
        Dim txtCoefficientAddendum As New TextBoxKC
        colControlsBevel.Add(txtCoefficientAddendum)
        With txtCoefficientAddendum
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Coefficient_Addendum"
        End With


        columnY += columnSpacingY

        Dim lblCoefficientClearance As New LabelKC
        colControlsBevel.Add(lblCoefficientClearance)
        With lblCoefficientClearance
            .Text = objOptions.Language.Coefficient_Clearance.ToString & ":"
            .PropertyName = "Coefficient_Clearance"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        Dim txtCoefficientClearance As New TextBoxKC
        colControlsBevel.Add(txtCoefficientClearance)
        With txtCoefficientClearance
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Coefficient_Clearance"
        End With


        columnY += columnSpacingY

        Dim lblCoefficientFillet As New LabelKC
        colControlsBevel.Add(lblCoefficientFillet)
        With lblCoefficientFillet
            .Text = objOptions.Language.Coefficient_Fillet.ToString & ":"
            .PropertyName = "Coefficient_Fillet"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        Dim txtCoefficientFillet As New TextBoxKC
        colControlsBevel.Add(txtCoefficientFillet)
        With txtCoefficientFillet
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Coefficient_Fillet"
        End With


        columnY += columnSpacingY
        columnY += 5

        ' Here the box is added to the collection before its label, the reverse of the rows above.
        ' Every position is set explicitly, so the order in the collection does not change the
        ' layout; only code that walks the collection in order sees the difference.
        Dim txtWholeDepth As New TextBoxKC
        colControlsBevel.Add(txtWholeDepth)
        With txtWholeDepth
            ' Read-only because this row shows a result. It is bound only to the pinion object, so
            ' the gear's whole depth has no box on this screen.
            .IsReadOnly = True
            .Text = ""
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight

            .Components.Add(DefaultGTX.objBevel01)

            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Whole_Depth"
            .TabIndex = 3
        End With


        Dim lblWholeDepth As New LabelKC
        colControlsBevel.Add(lblWholeDepth)
        With lblWholeDepth
            .Text = objOptions.Language.Whole_Depth.ToString & ":"
            .PropertyName = "Whole_Depth"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        columnY += columnSpacingY

        ' txtBevelFilletRadius is not created in this sub, unlike the boxes above. The existing
        ' instance is added again and its properties are set again on every call, and it is shared
        ' with any other code that refers to the same field.
        colControlsBevel.Add(txtBevelFilletRadius)
        With txtBevelFilletRadius
            .IsReadOnly = True
            .Text = ""
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            ' Unlike whole depth and K factor on either side of it, fillet radius is read-only yet
            ' bound to both objects with Both.
            .ForPinionGearBoth = PinionGearBoth.Both
            .PropertyName = "Fillet_Radius"
            .TabIndex = 3
        End With



        Dim lblFilletRadius As New LabelKC
        colControlsBevel.Add(lblFilletRadius)
        With lblFilletRadius
            .Text = objOptions.Language.Fillet_Radius.ToString & ":"
            .PropertyName = "Fillet_Radius"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        columnY += columnSpacingY

        ' Like whole depth, the K factor box is read-only and bound only to the first bevel
        ' object, so it shows one value for the pinion.
        Dim txtKFactor As New TextBoxKC
        colControlsBevel.Add(txtKFactor)
        With txtKFactor
            .IsReadOnly = True
            .Text = ""
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight

            .Components.Add(DefaultGTX.objBevel01)

            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "K_Factor"
            .TabIndex = 3
        End With

        Dim lblKFactor As New LabelKC
        colControlsBevel.Add(lblKFactor)
        With lblKFactor
            .Text = objOptions.Language.K_Factor.ToString & ":"
            .PropertyName = "K_Factor"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        columnY += columnSpacingY
        columnY += 5

        Dim lblUnits As New LabelKC
        colControlsBevel.Add(lblUnits)
        With lblUnits
            .Text = objOptions.Language.Units.ToString & ":"
            .PropertyName = "Units"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        ' The units combo lists every value of ciUnits and applies to both members, so one
        ' selection sets the units of the pinion and the gear together.
        Dim cboUnits As New ComboBoxKC
        colControlsBevel.Add(cboUnits)
        With cboUnits
            .Left = columnX2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Items.Clear()  'Add the items contained in the combo box
            For Each enumciUnits As Object In [Enum].GetValues(GetType(ciUnits))
                .Items.Add(enumciUnits)
            Next
            .Components.Add(DefaultGTX.objBevel01)
            .Components.Add(DefaultGTX.objBevel02)

            .ForPinionGearBoth = PinionGearBoth.Both

            .PropertyName = "Units"
            .FontStyle = FontStyle.Regular
        End With

        columnY += columnSpacingY
        columnY += 5

        Dim lblGearRatio As New LabelKC
        colControlsBevel.Add(lblGearRatio)
        With lblGearRatio
            .Text = objOptions.Language.Gear_Ratio.ToString & ":"
            .PropertyName = "Gear_Ratio"
            .Top = columnY + 3
            .Left = columnX2 - contentwidth
        End With


        ' The gear ratio box is bound to objAPBevel02, not to the bevel objects, and
        ' ForPinionGearBoth is left unset. It is read-only here; the side button next to it is the
        ' way in.
        Dim txtGearRatio As New TextBoxKC
        colControlsBevel.Add(txtGearRatio)
        With txtGearRatio
            .IsReadOnly = True
            .Text = ""
            .Top = columnY
            .Left = columnX2
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objAPBevel02)
            .PropertyName = "Gear_Ratio"
        End With

        ' This button sits directly left of the gear ratio box: Left = columnX2 - Width = 200 - 10
        ' = 190, filling the space between the label and the box. It shares the box's PropertyName
        ' and component, so both refer to the same value.
        Dim btnGearRatio As New SideButtonKC
        colControlsBevel.Add(btnGearRatio)
        With btnGearRatio
            .Width = tempwidth
            .Left = columnX2 - .Width
            .Top = columnY
            .Height = defaultHeight

            .Components.Add(DefaultGTX.objAPBevel02)

            .UniqueName = "BevelGearRatio"
            .PropertyName = "Gear_Ratio"
            .ArrowInCenter = True
            ' The hint text is fixed English, like the other side buttons.
            .MouseOverText = "Hunting Mesh"
        End With

        ' This advance leaves columnY one row below the gear ratio, but the next statements
        ' replace it, so only the right-hand table's reset value counts from here on.
        columnY += columnSpacingY
        'Restart the y value for the pinion/gear side
        Dim columnX1 As Int16 = 420
        ' The gear column sits one columnSpacingX to the right of the pinion column at 420; every
        ' gear control below uses columnX3, so changing columnSpacingX moves the whole gear
        ' column.
        Dim columnX3 As Int16 = columnX1 + columnSpacingX
        ' Restarting at 30, 10 pixels above the left column's 40, leaves room for the larger
        ' PINION and GEAR titles above the first data row.
        columnY = 30
        ' Table row labels start at 420 - 120 = 300, to the left of the pinion boxes. They are
        ' placed only once per row, because the gear box to the right shares the label.
        Dim labelwidthpinion As Int16 = 120


        Dim lblPinion As New LabelKC
        colControlsBevel.Add(lblPinion)
        With lblPinion
            .Text = objOptions.Language.PINION.ToString
            .PropertyName = "PINION"
            ' Adding half a box width to the column start and centering the text places each title
            ' over the middle of the boxes below it; with defaultWidth 80 the pinion title anchors
            ' at 460.
            .Left = columnX1 + defaultWidth / 2
            .Text_Alignment = TextAlignment.Center
            .Top = columnY
            ' The titles use a 14-point font, while the other controls keep their default size.
            .FontSize = 14

        End With

        Dim lblGear As New LabelKC
        colControlsBevel.Add(lblGear)
        With lblGear
            .Text = objOptions.Language.GEAR.ToString
            .PropertyName = "GEAR"
            .Left = columnX3 + defaultWidth / 2
            .Text_Alignment = TextAlignment.Center
            .Top = columnY
            .FontSize = 14
        End With

        columnY += columnSpacingY

        ' Teeth counts use numeric up-down boxes, not text boxes, and both start at 20 through
        ' intValue.
        Dim nudTeethp As New NumericUpDownBoxKC
        colControlsBevel.Add(nudTeethp)
        With nudTeethp
            .IsReadOnly = False
            .intValue = 20
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Pinion and gear boxes on each row share one PropertyName. The value is told apart
            ' only by Components (objBevel01 or objBevel02) and ForPinionGearBoth, so both must
            ' change together when a row is copied.
            .PropertyName = "intNumberOfTeeth"
            .TabIndex = 3
        End With

        Dim lblNumberOfTeeth As New LabelKC
        colControlsBevel.Add(lblNumberOfTeeth)
        With lblNumberOfTeeth
            .Text = objOptions.Language.Number_of_Teeth.ToString & ":"
            .PropertyName = "Number_of_Teeth"
            ' Table labels line up at 300 using labelwidthpinion, unlike the left column's offset
            ' of contentwidth.
            .Left = columnX1 - labelwidthpinion
            .Top = columnY + 3
        End With

        ' This is the gear twin of nudTeethp: the same property and default, but objBevel02, Gear,
        ' and the columnX3 position.
        Dim nudTeethg As New NumericUpDownBoxKC
        colControlsBevel.Add(nudTeethg)
        With nudTeethg
            .IsReadOnly = False
            .intValue = 20
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "intNumberOfTeeth"
            .TabIndex = 3
        End With

        columnY += columnSpacingY

        Dim txtPitchDiameterp As New TextBoxKC
        colControlsBevel.Add(txtPitchDiameterp)
        With txtPitchDiameterp
            .IsReadOnly = False
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Pitch diameter is editable on both sides, while the outside diameter, addendum and
            ' dedendum rows below it are read-only.
            .PropertyName = "Diameter_Pitch"
            .TabIndex = 3
        End With

        Dim lblPitchDiameter As New LabelKC
        colControlsBevel.Add(lblPitchDiameter)
        With lblPitchDiameter
            .Text = objOptions.Language.Pitch_Diameter.ToString & ":"
            .PropertyName = "Pitch_Diameter"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With


        Dim txtPitchDiameterg As New TextBoxKC
        colControlsBevel.Add(txtPitchDiameterg)
        With txtPitchDiameterg
            .IsReadOnly = False
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Diameter_Pitch"
            ' Through the table, pinion boxes get TabIndex 3 and gear boxes 4, so the pinion side
            ' comes first in tab order.
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' The outside diameter boxes are read-only, so they show values that are not typed in on
        ' this screen.
        Dim txtOutsideDiameterp As New TextBoxKC
        colControlsBevel.Add(txtOutsideDiameterp)
        With txtOutsideDiameterp
            .IsReadOnly = True
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Diameter_Outside"
            .TabIndex = 3
        End With

        Dim lblOutsideDiameter As New LabelKC
        colControlsBevel.Add(lblOutsideDiameter)
        With lblOutsideDiameter
            .Text = objOptions.Language.Outside_Diameter.ToString & ":"
            .PropertyName = "Outside_Diameter"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With


        Dim txtOutsideDiameterg As New TextBoxKC
        colControlsBevel.Add(txtOutsideDiameterg)
        With txtOutsideDiameterg
            .IsReadOnly = True
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Diameter_Outside"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' The addendum, dedendum, tooth thickness, pitch angle and face angle boxes are existing
        ' instances, not created here. Each call re-adds them and sets their layout and bindings
        ' again.
        colControlsBevel.Add(txtBevelAddendump)
        With txtBevelAddendump
            .IsReadOnly = True
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Addendum"
            .TabIndex = 3
        End With

        Dim lblAddendum As New LabelKC
        colControlsBevel.Add(lblAddendum)
        With lblAddendum
            .Text = objOptions.Language.Addendum.ToString & ":"
            .PropertyName = "Addendum"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        colControlsBevel.Add(txtBevelAddendumg)
        With txtBevelAddendumg
            .IsReadOnly = True
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Addendum"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' The dedendum boxes follow the addendum pattern: shared instances, read-only, one per
        ' member.
        colControlsBevel.Add(txtBevelDedendump)
        With txtBevelDedendump
            .IsReadOnly = True
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Dedendum"
            .TabIndex = 3
        End With

        Dim lblDedendum As New LabelKC
        colControlsBevel.Add(lblDedendum)
        With lblDedendum
            .Text = objOptions.Language.Dedendum.ToString & ":"
            .PropertyName = "Dedendum"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        colControlsBevel.Add(txtBevelDedendumg)
        With txtBevelDedendumg
            .IsReadOnly = True
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Dedendum"
            .TabIndex = 4
        End With

        columnY += columnSpacingY


        ' The addendum modification coefficient and the addendum modification are editable per
        ' member, on separate rows.
        Dim txtAddModCoefp As New TextBoxKC
        colControlsBevel.Add(txtAddModCoefp)
        With txtAddModCoefp
            .IsReadOnly = False
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Coefficient_Addendum_Modification"
            .TabIndex = 3
        End With

        Dim lblAddModCoef As New LabelKC
        colControlsBevel.Add(lblAddModCoef)
        With lblAddModCoef
            .Text = objOptions.Language.Add_Mod_Coef.ToString & ":"
            .PropertyName = "Add_Mod_Coef"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With


        Dim txtAddModCoefg As New TextBoxKC
        colControlsBevel.Add(txtAddModCoefg)
        With txtAddModCoefg
            .IsReadOnly = False
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Coefficient_Addendum_Modification"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        Dim txtAddendumModp As New TextBoxKC
        colControlsBevel.Add(txtAddendumModp)
        With txtAddendumModp
            .IsReadOnly = False
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Addendum_Modification"
            .TabIndex = 3
        End With

        Dim lblAddendumMod As New LabelKC
        colControlsBevel.Add(lblAddendumMod)
        With lblAddendumMod
            .Text = objOptions.Language.Addendum_Mod.ToString & ":"
            .PropertyName = "Addendum_Mod"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With


        Dim txtAddendumModg As New TextBoxKC
        colControlsBevel.Add(txtAddendumModg)
        With txtAddendumModg
            .IsReadOnly = False
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Addendum_Modification"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' Backlash is entered separately for the pinion and the gear, each bound to its own bevel
        ' object.
        Dim txtBacklashp As New TextBoxKC
        colControlsBevel.Add(txtBacklashp)
        With txtBacklashp
            .IsReadOnly = False
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Backlash"
            .TabIndex = 3
        End With

        Dim lblBacklash As New LabelKC
        colControlsBevel.Add(lblBacklash)
        With lblBacklash
            .Text = objOptions.Language.Backlash.ToString & ":"
            .PropertyName = "Backlash"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With


        Dim txtBacklashg As New TextBoxKC
        colControlsBevel.Add(txtBacklashg)
        With txtBacklashg
            .IsReadOnly = False
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Backlash"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' The tooth thickness boxes are read-only, shared instances, bound per member.
        colControlsBevel.Add(txtBevelToothThicknessp)
        With txtBevelToothThicknessp
            .IsReadOnly = True
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Tooth_Thickness"
            .TabIndex = 3
        End With

        Dim lblToothThickness As New LabelKC
        colControlsBevel.Add(lblToothThickness)
        With lblToothThickness
            .Text = objOptions.Language.Tooth_Thickness.ToString & ":"
            .PropertyName = "Tooth_Thickness"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        colControlsBevel.Add(txtBevelToothThicknessg)
        With txtBevelToothThicknessg
            .IsReadOnly = True
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Tooth_Thickness"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' The pitch angles are read-only per member; their sum, on the next row, is editable and
        ' bound to neither bevel object.
        colControlsBevel.Add(txtBevelPitchAnglep)
        With txtBevelPitchAnglep
            .IsReadOnly = True
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Angle_Pitch"
            .TabIndex = 3
        End With

        Dim lblPitchAngle As New LabelKC
        colControlsBevel.Add(lblPitchAngle)
        With lblPitchAngle
            .Text = objOptions.Language.Pitch_Angle.ToString & ":"
            .PropertyName = "Pitch_Angle"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        colControlsBevel.Add(txtBevelPitchAngleg)
        With txtBevelPitchAngleg
            .IsReadOnly = True
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Angle_Pitch"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        Dim txtPitchAnglesSum As New TextBoxKC
        colControlsBevel.Add(txtPitchAnglesSum)
        With txtPitchAnglesSum
            .IsReadOnly = False
            .Text = ""
            ' The sum box is centered between the two columns: columnX1 + columnSpacingX / 2. It
            ' sits halfway from 420 toward columnX3 because the value belongs to the pair, not to
            ' one member.
            .Left = columnX1 + columnSpacingX / 2
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            ' As with gear ratio, this box is bound to objAPBevel02 with no ForPinionGearBoth, so
            ' both side-specific rules skip it.
            .Components.Add(DefaultGTX.objAPBevel02)
            .PropertyName = "Sum_of_Pitch_Angles"
            .TabIndex = 3
        End With

        Dim lblPitchAnglesSum As New LabelKC
        colControlsBevel.Add(lblPitchAnglesSum)
        With lblPitchAnglesSum
            .Text = objOptions.Language.Pitch_Angles_Sum.ToString & ":"
            .PropertyName = "Pitch_Angles_Sum"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        columnY += columnSpacingY

        ' The face angle boxes are shared instances and read-only per member; the root angle boxes
        ' on the next row are made fresh here.
        colControlsBevel.Add(txtBevelFaceAnglep)
        With txtBevelFaceAnglep
            .IsReadOnly = True
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Angle_Face"
            .TabIndex = 3
        End With


        Dim lblFaceAngle As New LabelKC
        colControlsBevel.Add(lblFaceAngle)
        With lblFaceAngle
            .Text = objOptions.Language.Face_Angle.ToString & ":"
            .PropertyName = "Face_Angle"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        colControlsBevel.Add(txtBevelFaceAngleg)
        With txtBevelFaceAngleg
            .IsReadOnly = True
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Angle_Face"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' The root angle boxes are read-only and created on each call, unlike the face angle boxes
        ' just above.
        Dim txtRootAnglep As New TextBoxKC
        colControlsBevel.Add(txtRootAnglep)
        With txtRootAnglep
            .IsReadOnly = True
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Angle_Root"
            .TabIndex = 3
        End With

        Dim lblRootAngle As New LabelKC
        colControlsBevel.Add(lblRootAngle)
        With lblRootAngle
            .Text = objOptions.Language.Root_Angle.ToString & ":"
            .PropertyName = "Root_Angle"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        Dim txtRootAngleg As New TextBoxKC
        colControlsBevel.Add(txtRootAngleg)
        With txtRootAngleg
            .IsReadOnly = True
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Angle_Root"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' Face width is editable per member, and the pinion side also gets a crowning side button.
        Dim txtFaceWidthp As New TextBoxKC
        colControlsBevel.Add(txtFaceWidthp)
        With txtFaceWidthp
            .IsReadOnly = False
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Face_Width"
            .TabIndex = 3
        End With

        Dim lblFaceWidth As New LabelKC
        colControlsBevel.Add(lblFaceWidth)
        With lblFaceWidth
            .Text = objOptions.Language.Face_Width.ToString & ":"
            .PropertyName = "Face_Width"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        Dim txtFaceWidthg As New TextBoxKC
        colControlsBevel.Add(txtFaceWidthg)
        With txtFaceWidthg
            .IsReadOnly = False
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Face_Width"
            .TabIndex = 4
        End With

        Dim btnFaceWidthCrowning As New SideButtonKC
        colControlsBevel.Add(btnFaceWidthCrowning)
        With btnFaceWidthCrowning
            .Width = tempwidth
            ' The button fills the 10 pixels just left of the pinion face width box, 410 to 420,
            ' between the row label and the box.
            .Left = columnX1 - .Width
            .Top = columnY
            .Height = defaultHeight

            ' Only the pinion object is listed, matching Pinion below, so the crowning entry point
            ' hangs off the pinion's face width.
            .Components.Add(DefaultGTX.objBevel01)

            .ForPinionGearBoth = PinionGearBoth.Pinion
            .UniqueName = "BevelFaceWidth"
            .ArrowInCenter = True
            .MouseOverText = "Crowning"
        End With

        columnY += columnSpacingY

        ' Web thickness, mounting distance, crown to back and crown to back face are editable per
        ' member with the same pattern, each bound to its own object.
        Dim txtWebThicknessp As New TextBoxKC
        colControlsBevel.Add(txtWebThicknessp)
        With txtWebThicknessp
            .IsReadOnly = False
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Web_Thickness"
            .TabIndex = 3
        End With

        Dim lblWebThickness As New LabelKC
        colControlsBevel.Add(lblWebThickness)
        With lblWebThickness
            .Text = objOptions.Language.Web_Thickness.ToString & ":"
            .PropertyName = "Web_Thickness"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        Dim txtWebThicknessg As New TextBoxKC
        colControlsBevel.Add(txtWebThicknessg)
        With txtWebThicknessg
            .IsReadOnly = False
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Web_Thickness"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        Dim txtMountingDistancep As New TextBoxKC
        colControlsBevel.Add(txtMountingDistancep)
        With txtMountingDistancep
            .IsReadOnly = False
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Mounting_Distance"
            .TabIndex = 3
        End With

        Dim lblMountingDistance As New LabelKC
        colControlsBevel.Add(lblMountingDistance)
        With lblMountingDistance
            .Text = objOptions.Language.Mounting_Distance.ToString & ":"
            .PropertyName = "Mounting_Distance"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        Dim txtMountingDistanceg As New TextBoxKC
        colControlsBevel.Add(txtMountingDistanceg)
        With txtMountingDistanceg
            .IsReadOnly = False
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Mounting_Distance"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' Crown to back and crown to back face use separate properties on each object, so each
        ' needs its own pair of boxes.
        Dim txtCrownToBackp As New TextBoxKC
        colControlsBevel.Add(txtCrownToBackp)
        With txtCrownToBackp
            .IsReadOnly = False
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Crown_To_Back"
            .TabIndex = 3
        End With

        Dim lblCrownToBack As New LabelKC
        colControlsBevel.Add(lblCrownToBack)
        With lblCrownToBack
            .Text = objOptions.Language.Crown_to_Back.ToString & ":"
            .PropertyName = "Crown_to_Back"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        Dim txtCrownToBackg As New TextBoxKC
        colControlsBevel.Add(txtCrownToBackg)
        With txtCrownToBackg
            .IsReadOnly = False
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Crown_To_Back"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        Dim txtCrownToBackFacep As New TextBoxKC
        colControlsBevel.Add(txtCrownToBackFacep)
        With txtCrownToBackFacep
            .IsReadOnly = False
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Crown_To_Back_Face"
            .TabIndex = 3
        End With

        Dim lblCrownToBackFace As New LabelKC
        colControlsBevel.Add(lblCrownToBackFace)
        With lblCrownToBackFace
            .Text = objOptions.Language.Crown_to_Back_Face.ToString & ":"
            .PropertyName = "Crown_to_Back_Face"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        Dim txtCrownToBackFaceg As New TextBoxKC
        colControlsBevel.Add(txtCrownToBackFaceg)
        With txtCrownToBackFaceg
            .IsReadOnly = False
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Crown_To_Back_Face"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' Face to back and crown to apex close the table with read-only values per member.
        Dim txtFaceToBackp As New TextBoxKC
        colControlsBevel.Add(txtFaceToBackp)
        With txtFaceToBackp
            .IsReadOnly = True
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Face_to_Back"
            .TabIndex = 3
        End With

        Dim lblFaceToBack As New LabelKC
        colControlsBevel.Add(lblFaceToBack)
        With lblFaceToBack
            .Text = objOptions.Language.Face_to_Back.ToString & ":"
            .PropertyName = "Face_to_Back"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With


        Dim txtFaceToBackg As New TextBoxKC
        colControlsBevel.Add(txtFaceToBackg)
        With txtFaceToBackg
            .IsReadOnly = True
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Face_to_Back"
            .TabIndex = 4
        End With

        columnY += columnSpacingY

        ' Crown to apex is the last table row bound to the bevel objects; the row after it holds
        ' the visibility check boxes.
        Dim txtCrownToApexp As New TextBoxKC
        colControlsBevel.Add(txtCrownToApexp)
        With txtCrownToApexp
            .IsReadOnly = True
            .Text = ""
            .Left = columnX1
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            .PropertyName = "Crown_To_Apex"
            .TabIndex = 3
        End With

        Dim lblCrownToApex As New LabelKC
        colControlsBevel.Add(lblCrownToApex)
        With lblCrownToApex
            .Text = objOptions.Language.Crown_to_Apex.ToString & ":"
            .PropertyName = "Crown_to_Apex"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With


        Dim txtCrownToApexg As New TextBoxKC
        colControlsBevel.Add(txtCrownToApexg)
        With txtCrownToApexg
            .IsReadOnly = True
            .Text = ""
            .Left = columnX3
            .Top = columnY
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "Crown_To_Apex"
            .TabIndex = 4
        End With


        columnY += columnSpacingY

        ' One label covers both visibility check boxes on this row.
        Dim lblVisible As New LabelKC
        colControlsBevel.Add(lblVisible)
        With lblVisible
            .Text = objOptions.Language.Visible.ToString & ":"
            .PropertyName = "Visible"
            .Top = columnY + 3
            .Left = columnX1 - labelwidthpinion
        End With

        Dim chkVisiblep As New CheckBoxKC
        colControlsBevel.Add(chkVisiblep)
        With chkVisiblep
            ' Each 12-pixel box is centered under its column: start + half a box width - half its
            ' own width. With defaultWidth 80, 420 + 40 - 6 = 454, and it is moved 2 pixels down
            ' to sit in the middle of the row.
            .Left = columnX1 + defaultWidth / 2 - 6
            .Top = columnY + 2
            .Text = ""
            .Width = 12
            .Height = 12
            .Components.Add(DefaultGTX.objBevel01)
            .ForPinionGearBoth = PinionGearBoth.Pinion
            ' Unlike the table rows, the two check boxes use different property names,
            ' VisibleBevelp and VisibleBevelg, as well as different objects.
            .PropertyName = "VisibleBevelp"
            ' Both members start checked, so the pinion and the gear start out visible.
            .Checked = True
        End With

        Dim chkVisibleg As New CheckBoxKC
        colControlsBevel.Add(chkVisibleg)
        With chkVisibleg
            .Left = columnX3 + defaultWidth / 2 - 6
            .Top = columnY + 2
            .Text = ""
            .Width = 12
            .Height = 12
            .Components.Add(DefaultGTX.objBevel02)
            .ForPinionGearBoth = PinionGearBoth.Gear
            .PropertyName = "VisibleBevelg"
            .Checked = True
        End With

        columnY += columnSpacingY  'Add one extra space to add another row


        'Right side of Table
        Dim bevtablerow As Int16 = 18
        ' These names do not match their use: bevtablerow (18) is the inset from the form's right
        ' edge, bevtablecolumn (70) is each button's height, bevtablecolumnwidth (14) is each
        ' button's width, and bevtablecolumnheight (24) is the running Top of the stack.
        Dim bevtablecolumn As Int16 = 70
        Dim bevtablecolumnwidth As Int16 = 14
        Dim bevtablecolumnheight As Int16 = 24


        ' btnCADbevel is an existing instance, not created here. Its Left is computed once from
        ' Form1.Width at the moment this runs: Form1.Width - 18, so the 14-pixel button ends 4
        ' pixels short of that width.
        colControlsBevel.Add(btnCADbevel)
        With btnCADbevel
            .Left = Form1.Width - bevtablerow
            .Top = bevtablecolumnheight
            .Width = bevtablecolumnwidth
            .Height = bevtablecolumn
            .Text = "CAD"

            ' The menu buttons are linked to objFormControls, not to a bevel object, because they
            ' switch screens and do not edit gear data.
            .Components.Add(objFormControls)
            .UniqueName = "BevelCAD"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False  'All menu system buttons need to show when not retracted
            ' Vertical text lets a 14-pixel-wide button show its caption along its 70-pixel
            ' height.
            .Alignment = StringFormatFlags.DirectionVertical
        End With


        'Increase the y value to move the hub button to the next position
        bevtablecolumnheight = bevtablecolumnheight + bevtablecolumn

        ' Hub sits directly below CAD: Top = 24 + 70 = 94.
        colControlsBevel.Add(btnHubBevel)
        With btnHubBevel
            .Left = Form1.Width - bevtablerow
            .Top = bevtablecolumnheight
            .Width = bevtablecolumnwidth
            .Height = bevtablecolumn
            .Text = "Hub"

            .Components.Add(objFormControls)
            .UniqueName = "BevelHub"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False  'All menu system buttons need to show when not retracted
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        'Bevel inspect button
        bevtablecolumnheight = bevtablecolumnheight + bevtablecolumn


        ' Inspect follows at 94 + 70 = 164.
        colControlsBevel.Add(btnInspectBevel)
        With btnInspectBevel
            .Left = Form1.Width - bevtablerow
            .Top = bevtablecolumnheight
            .Width = bevtablecolumnwidth
            .Height = bevtablecolumn
            .Text = "Inspect"

            .Components.Add(objFormControls)
            .UniqueName = "BevelInspect"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False  'All menu system buttons need to show when not retracted
            .Alignment = StringFormatFlags.DirectionVertical
        End With

        'Increase the y value to move the CROWNING button to the next position
        bevtablecolumnheight += bevtablecolumn

        colControlsBevel.Add(btnCrowningBevel)
        With btnCrowningBevel
            .Left = Form1.Width - bevtablerow
            .Top = bevtablecolumnheight
            .Width = bevtablecolumnwidth
            ' Crowning is 10 pixels taller, 80 in all, so the step to the next button must add 80
            ' and not 70, which is why the Hunting step adds bevtablecolumn + 10.
            .Height = bevtablecolumn + 10
            .Text = "Crowning"

            .Components.Add(objFormControls)
            .UniqueName = "BevelCrowning"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False  'All menu system buttons need to show when not retracted
            .Alignment = StringFormatFlags.DirectionVertical
            ' Crowning and Hunting are the only menu buttons here with IsPROFeature set.
            .IsPROFeature = True
        End With

        'Put the HUNTING button in the next position
        bevtablecolumnheight = bevtablecolumnheight + (bevtablecolumn + 10)
        ' Hunting starts at 234 + 80 = 314, directly below the taller Crowning button.
        colControlsBevel.Add(btnHuntingBevel)
        With btnHuntingBevel
            .Left = Form1.Width - bevtablerow
            .Top = bevtablecolumnheight
            .Width = bevtablecolumnwidth
            .Height = bevtablecolumn
            .Text = "Hunting"

            .Components.Add(objFormControls)
            .UniqueName = "BevelHunting"
            .FontStyle = FontStyle.Regular
            .VisibleEnabledOnRetractedOnly = False  'All menu system buttons need to show when not retracted
            .Alignment = StringFormatFlags.DirectionVertical
            .IsPROFeature = True
        End With

        ' Advancing past Hunting gives 314 + 70 = 384, the Top where another button in this stack
        ' would begin.
        bevtablecolumnheight = bevtablecolumnheight + bevtablecolumn

    End Sub


End Module
