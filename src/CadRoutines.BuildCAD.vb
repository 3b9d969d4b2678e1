' Reads the custom properties of a gear part saved by an older build and loads them into the
' design objects held by DefaultGTX, so this program can edit the part. LinkLegacyGTX either
' attaches to the running SOLIDWORKS session and takes its active part, or, when blnFromFile is
' set, works from the module-level objCadPart as it stands. Every value is then read through the
' RetStrCustomInfo, RetIntCustomInfo and Get...CustomInfo readers, using the same mode flag and
' document. The ProductType property picks one branch per product family, and each branch sets a
' unit system from the unit text of one dimension property before filling in its objects. For
' two-member sets, unprefixed keys describe the member the part was built as and 'mg'-prefixed
' keys describe its mate, so each branch decides which object receives which value.
Partial Module CadRoutines

#Region "Link with the Legacy GearTrax Build"

    ''' <summary>
    ''' Returns the part's InternalID text after loading DefaultGTX. It returns an empty string when
    ''' no part is open in live mode, when the product type is blank, or when the product type is
    ''' not one of the seven handled labels. blnFromFile is passed unchanged to every property
    ''' reader; it also decides whether a session is opened and whether the blank-type message is
    ''' shown. A value that no Select Case matches leaves the existing DefaultGTX setting untouched.
    ''' </summary>
    Public Function LinkLegacyGTX(blnFromFile As Boolean) As String

        Dim strReadTo As String

        '.SystemValue property only returns values in meters
        'unless .GetSystemValue3(1, Units) is specified
        'Note: .GetUserPreferenceDoubleValue(64) = Angular units

        Dim dblMetToIn As Double
        'conversion value Meetric to inches

        Dim strBuildVersion As String
        Dim strText As String

        Dim strYesNo(1) As String

        ' strSpurType(0) is the exact text a sprocket's Series property must equal to be treated
        ' as standard.
        Dim strSpurType(1) As String
        Dim strFlange(3) As String
        Dim strHand(4) As String
        Dim strHand2(1) As String
        Dim strThreads(4) As String
        strYesNo(0) = "No"
        strYesNo(1) = "Yes"
        strSpurType(0) = "Standard Series"
        strSpurType(1) = "Heavy Series"


        strFlange(0) = "No Flange"
        strFlange(1) = "Draw Flange"
        strFlange(2) = "Cast Flange"
        strFlange(3) = "Single Cast Flange"

        ' strHand holds the helix labels the spur branch compares against. Indexes 1 and 3 are
        ' both right-hand wordings and 2 and 4 both left-hand, so either wording is accepted;
        ' index 0 matches neither test.
        strHand(0) = "Spur"
        strHand(1) = "Right Hand"
        strHand(2) = "Left Hand"
        strHand(3) = "Helical, R.H."
        strHand(4) = "Helical, L.H."

        strHand2(0) = "Right Hand"
        strHand2(1) = "Left Hand"

        strThreads(0) = "Blank"
        strThreads(1) = "Single Thread"
        strThreads(2) = "Double Thread"
        strThreads(3) = "Triple Thread"
        strThreads(4) = "Quadruple Thread"


        ' Factor from meters to the model's length unit: 1000 turns a meter SystemValue into
        ' millimetres. It is reassigned from the face width's unit text before any use, so this
        ' starting value only matters if that order changes.
        dblMetToIn = 1000.0#

        'set up the link to the CAD package which reads the values of the partfile

        If Not blnFromFile Then
            ' Live mode: attach to the CAD session and take whatever document is active. In file
            ' mode none of this runs, and objCadPart keeps the value the module already holds.
            objCAD = GetCAD()

            objCAD.Visible = True
            'without active part and choose new document from the file menu the sw session doesn't initialize and the result is a variant boolean buy;
            'it was decided to make visible and then read the the active document pointer if the part returned by the activedoc is active
            objCadPart = objCAD.ActiveDoc

            ' Only a part document is accepted. An assembly, a drawing or no document at all ends
            ' the call with an empty string before any DefaultGTX object is touched.
            If TypeOf objCadPart Is SldWorks.PartDoc Then
            Else
                MsgBox("No active SOLIDWORKS document for retrieving data.")
                Return ""
            End If
        End If

        ' The InternalID text is kept as read and becomes the return value once a product branch
        ' completes.
        Dim strISOIDST As String = RetStrCustomInfo(blnFromFile, "InternalID", objCadPart)
        ' ProductType selects the branch below; an empty value and an unknown value take different
        ' exits at the end.
        Dim varType As Object = RetStrCustomInfo(blnFromFile, "ProductType", objCadPart)
        strBuildVersion = RetStrCustomInfo(blnFromFile, "GearTrax Build", objCadPart)

        ' InStr returns the 1-based position of 'in', which is nonzero and so True when the text
        ' carries an inch suffix. Example: '1.000in' gives 39.37007874015748 per meter and inch
        ' units on both spur objects, while '25.4mm' gives 1000 and metric. Any text containing
        ' those two letters counts as inches. This test and the spur unit setting run for every
        ' product type, before the type is known.
        If InStr(RetStrCustomInfo(blnFromFile, "GearFaceWidth", objCadPart), "in") Then
            dblMetToIn = 39.37007874015748#
            DefaultGTX.objSpurGear2.Units = ciUnits.Inches
            DefaultGTX.objSpurGear1.Units = ciUnits.Inches

        Else
            dblMetToIn = 1000.0#
            DefaultGTX.objSpurGear2.Units = ciUnits.Metric
            DefaultGTX.objSpurGear1.Units = ciUnits.Metric

        End If

        'test whether it is spur, helical, bevel, etc.
        Select Case varType
            Case "Spur/Helical"
                Dim intGearType As Short = RetIntCustomInfo(blnFromFile, "GearType", objCadPart)
                ' blnIsGear is True only when Type is exactly 'Gear'; any other text, empty
                ' included, treats the part as the pinion. It decides which of objSpurGear2 (gear)
                ' and objSpurGear1 (pinion) receives each unprefixed value below.
                Dim blnIsGear As Boolean
                'used to clean up inconsistency
                If RetStrCustomInfo(blnFromFile, "Type", objCadPart) = "Gear" Then
                    blnIsGear = True
                Else
                    blnIsGear = False
                End If


                ' Both members always get the same tooth standard. A label not in this list, for
                ' example an empty property, leaves Gear_Standard as it already was on both
                ' objects.
                Select Case RetStrCustomInfo(blnFromFile, "ToothProportions", objCadPart)

                    Case "Stub Involute 20 deg"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.Stub_Involute_20deg
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.Stub_Involute_20deg

                    Case "Coarse Pitch Involute 20 deg"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_20deg
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_20deg

                    Case "Coarse Pitch Involute 25 deg"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_25deg
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_25deg

                    Case "Fine Pitch Involute 14.5 deg"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_14deg
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_14deg


                    Case "Fine Pitch Involute 20 deg"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_20deg
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_20deg

                    Case "Fine Pitch Involute 25 deg"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_25deg
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_25deg

                    Case "DIN-867"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.DIN_867
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.DIN_867

                    Case "PGT-1 Tooth Form"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.PGT1_Tooth_Form
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.PGT1_Tooth_Form

                    Case "PGT-2 Tooth Form"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.PGT2_Tooth_Form
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.PGT2_Tooth_Form

                    Case "PGT-3 Tooth Form"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.PGT3_Tooth_Form
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.PGT3_Tooth_Form

                    Case "PGT-4 Tooth Form"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.PGT4_Tooth_Form
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.PGT4_Tooth_Form

                    Case "British Standard Class A1"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.British_Standard_Class_A1
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.British_Standard_Class_A1

                    Case "British Standard Class A2, B, and C"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.British_Standard_Class_A2_B_and_C
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.British_Standard_Class_A2_B_and_C

                    Case "JIS B 1701 - 1973"
                        DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.JIS_B_1701_1973
                        DefaultGTX.objSpurGear1.Gear_Standard = Spur.Standards.JIS_B_1701_1973


                End Select

                ' The base feature name forms the dimension name 'D1@<name>', which is used below
                ' to read the modeled face width.
                Dim strSpurName As String = RetStrCustomInfo(blnFromFile, "BaseFeatureName", objCadPart)

                strReadTo = RetStrCustomInfo(blnFromFile, "GearBaseSketchName", objCadPart)

                ' Normal pitch is read once and copied, so the gear and pinion always carry the
                ' same pitch.
                DefaultGTX.objSpurGear2.dblNormalPitch = GetSimpleValueCustomInfo(blnFromFile, "Normal Diametral Pitch", objCadPart)
                DefaultGTX.objSpurGear1.dblNormalPitch = DefaultGTX.objSpurGear2.dblNormalPitch

                'gear then pinion
                DefaultGTX.objSpurGear2.intNumberOfTeeth = RetIntCustomInfo(blnFromFile, "Gear Number of Teeth", objCadPart)
                ' Teeth counts come from separate gear and pinion keys that do not swap with
                ' blnIsGear, so a 999 gear count is still present for the rack test further down.
                DefaultGTX.objSpurGear1.intNumberOfTeeth = RetIntCustomInfo(blnFromFile, "Pinion Number of Teeth", objCadPart)

                ' The helical angle is read once and copied to both members.
                DefaultGTX.objSpurGear2.dblHelicalAngle = GetSimpleValueCustomInfo(blnFromFile, "Helical Angle - Ref", objCadPart)
                DefaultGTX.objSpurGear1.dblHelicalAngle = DefaultGTX.objSpurGear2.dblHelicalAngle

                ' Unprefixed keys belong to the member the part was built as and 'mg' keys to its
                ' mate, so the targets swap with blnIsGear. Example: a pinion part puts 'Back
                ' Lash' on objSpurGear1 and 'mgGearBacklash' on objSpurGear2.
                If blnIsGear Then

                    DefaultGTX.objSpurGear2.dblBacklash = GetLinearValueCustomInfo(blnFromFile, "Back Lash", objCadPart)
                    DefaultGTX.objSpurGear1.dblBacklash = GetLinearValueCustomInfo(blnFromFile, "mgPinionBacklash", objCadPart)
                Else
                    'make pinion dominate
                    DefaultGTX.objSpurGear1.dblBacklash = GetLinearValueCustomInfo(blnFromFile, "Back Lash", objCadPart)
                    DefaultGTX.objSpurGear2.dblBacklash = GetLinearValueCustomInfo(blnFromFile, "mgGearBacklash", objCadPart)
                End If

                ' If the manufacturing-method property cannot be read as an integer, the exception
                ' is swallowed and the value stays 0.
                Dim lngManufacturingMethod As Short
                Try
                    lngManufacturingMethod = RetIntCustomInfo(blnFromFile, "ManufacturingMethod", objCadPart)
                Catch ex As Exception
                End Try


                ' The face width from the property is a fallback for both members. The active
                ' member's value is replaced from the model dimension a few lines down when that
                ' read succeeds.
                DefaultGTX.objSpurGear2.dblFaceWidth = GetLinearValueCustomInfo(blnFromFile, "GearFaceWidth", objCadPart)
                DefaultGTX.objSpurGear1.dblFaceWidth = DefaultGTX.objSpurGear2.dblFaceWidth

                ' An internal gear is flagged only on objSpurGear2 and skips the rack test, so a
                ' 999 tooth count on an internal gear is kept as it is.
                If GetYesNoCustomInfo(blnFromFile, "Internal", objCadPart) Then

                    DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal

                Else
                    ' A tooth count of 999 on a non-internal gear marks a rack, and the count is
                    ' then replaced with 20. Any other count makes the gear external.
                    If DefaultGTX.objSpurGear2.intNumberOfTeeth = 999 Then
                        DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Rack
                        DefaultGTX.objSpurGear2.intNumberOfTeeth = 20
                    Else
                        DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External
                    End If
                End If


                ' InternalOD fills the gear's blank OD whether or not the gear is internal.
                DefaultGTX.objSpurGear2.dblBlankOD = GetLinearValueCustomInfo(blnFromFile, "InternalOD", objCadPart)


                strText = "Error updating D1@" & strSpurName

                ' The model dimension D1 of the base feature overrides the property face width,
                ' for the active member only. SystemValue is in meters, hence the factor: 0.0254 m
                ' times 39.37007874015748 gives 1.0 in, and 0.025 m times 1000 gives 25 mm. On any
                ' failure, such as a missing feature or a document without that parameter, a
                ' message is shown and the property value stays in place.
                Try


                    If blnIsGear Then
                        DefaultGTX.objSpurGear2.dblFaceWidth = objCadPart.Parameter("D1@" & strSpurName).SystemValue * dblMetToIn
                    Else
                        DefaultGTX.objSpurGear1.dblFaceWidth = objCadPart.Parameter("D1@" & strSpurName).SystemValue * dblMetToIn
                    End If

                Catch ex As Exception
                    MessageBox.Show("The face width was not read correctly from the part file.", "GearTrax", MessageBoxButtons.OK)
                End Try

                ' Transform to set up compatible with the new program 
                'check for build compatibility

                Dim intLegacyVersionNumber As Integer


                ' The build number starts at 0, so every build string that cannot be parsed falls
                ' to the older-build path below.
                intLegacyVersionNumber = 0
                strBuildVersion = RetStrCustomInfo(blnFromFile, "GearTrax Build", objCadPart)

                ' The last three characters of the build string give the build number. Example:
                ' 'Build 370' has length 9 and ends in '370', so the number is 370. A string of
                ' three characters or fewer, or one whose tail is not numeric, leaves 0.
                If Len(strBuildVersion) > 3 Then
                    If IsNumeric(Right(strBuildVersion, 3)) Then
                        intLegacyVersionNumber = Val(Right(strBuildVersion, 3))
                    End If
                End If

                ' Above build 368 the addendum modification coefficients are taken as stored. At
                ' 368 or below, the coefficient that belongs to the gear member is negated,
                ' whichever key it came from: the unprefixed value when blnIsGear is True,
                ' otherwise the 'mg' value. The pinion's coefficient is never negated.
                If intLegacyVersionNumber > 368 Then
                    If blnIsGear Then
                        DefaultGTX.objSpurGear2.dblAddModCoef = GetSimpleValueCustomInfo(blnFromFile, "Addendum Modification Coefficient", objCadPart)
                        DefaultGTX.objSpurGear1.dblAddModCoef = GetLinearValueCustomInfo(blnFromFile, "mgAddendum Modification Coefficient", objCadPart)
                    Else
                        DefaultGTX.objSpurGear1.dblAddModCoef = GetSimpleValueCustomInfo(blnFromFile, "Addendum Modification Coefficient", objCadPart)
                        DefaultGTX.objSpurGear2.dblAddModCoef = GetLinearValueCustomInfo(blnFromFile, "mgAddendum Modification Coefficient", objCadPart)
                    End If

                Else
                    If blnIsGear Then
                        ' Example: a stored 0.25 on a gear part from build 350 becomes -0.25 on
                        ' objSpurGear2.
                        DefaultGTX.objSpurGear2.dblAddModCoef = -GetSimpleValueCustomInfo(blnFromFile, "Addendum Modification Coefficient", objCadPart)
                        DefaultGTX.objSpurGear1.dblAddModCoef = GetLinearValueCustomInfo(blnFromFile, "mgAddendum Modification Coefficient", objCadPart)
                    Else
                        DefaultGTX.objSpurGear1.dblAddModCoef = GetSimpleValueCustomInfo(blnFromFile, "Addendum Modification Coefficient", objCadPart)
                        DefaultGTX.objSpurGear2.dblAddModCoef = -GetLinearValueCustomInfo(blnFromFile, "mgAddendum Modification Coefficient", objCadPart)
                    End If

                End If


                ' Topping adjustments use fixed gear and pinion keys, so unlike backlash they do
                ' not swap with blnIsGear.
                DefaultGTX.objSpurGear2.dblToppingAdjustment = GetSimpleValueCustomInfo(blnFromFile, "Topping Adjustment - Gear", objCadPart)
                DefaultGTX.objSpurGear1.dblToppingAdjustment = GetSimpleValueCustomInfo(blnFromFile, "Topping Adjustment - Pinion", objCadPart)


                Dim strDirectionC As String
                'IsPinion=0 Left hand  RH-normal gear

                strDirectionC = RetStrCustomInfo(blnFromFile, "Hand of Helix", objCadPart)
                ' The active member takes the hand written in 'Hand of Helix', and its mate always
                ' gets the opposite hand. Example: 'Helical, L.H.' on a pinion part sets
                ' objSpurGear1 to left hand and objSpurGear2 to right hand. Text that matches
                ' neither pair, such as 'Spur', leaves both directions as they were.
                If strDirectionC = strHand(1) OrElse strDirectionC = strHand(3) Then
                    If blnIsGear Then
                        DefaultGTX.objSpurGear2.Helix_Direction = HelixDirection.Right_Hand
                        DefaultGTX.objSpurGear1.Helix_Direction = HelixDirection.Left_Hand
                    Else
                        'adjust for pinion
                        DefaultGTX.objSpurGear2.Helix_Direction = HelixDirection.Left_Hand
                        DefaultGTX.objSpurGear1.Helix_Direction = HelixDirection.Right_Hand
                    End If
                ElseIf strDirectionC = strHand(2) OrElse strDirectionC = strHand(4) Then


                    If Not blnIsGear Then
                        DefaultGTX.objSpurGear2.Helix_Direction = HelixDirection.Right_Hand
                        DefaultGTX.objSpurGear1.Helix_Direction = HelixDirection.Left_Hand
                    Else
                        'adjust for pinion
                        DefaultGTX.objSpurGear2.Helix_Direction = HelixDirection.Left_Hand
                        DefaultGTX.objSpurGear1.Helix_Direction = HelixDirection.Right_Hand
                    End If
                End If

                'fillets settings being made
                If blnIsGear Then

                    ' Only the mating member's hub sizes are read, from its 'mg' keys. On a gear
                    ' part these are the pinion's two hub sides, and the gear's own hubs are not
                    ' set here.
                    DefaultGTX.objSpurGear1.dblHubDiameterSide(1) = GetLinearValueCustomInfo(blnFromFile, "mgSpurPinionHubDiameter1", objCadPart)
                    DefaultGTX.objSpurGear1.dblHubProjectionSide(1) = GetLinearValueCustomInfo(blnFromFile, "mgSpurPinionHubProjection1", objCadPart)
                    DefaultGTX.objSpurGear1.dblHubFilletSide(1) = GetLinearValueCustomInfo(blnFromFile, "mgSpurPinionFillet1", objCadPart)

                    DefaultGTX.objSpurGear1.dblHubDiameterSide(2) = GetLinearValueCustomInfo(blnFromFile, "mgSpurPinionHubDiameter2", objCadPart)
                    DefaultGTX.objSpurGear1.dblHubProjectionSide(2) = GetLinearValueCustomInfo(blnFromFile, "mgSpurPinionHubProjection2", objCadPart)
                    DefaultGTX.objSpurGear1.dblHubFilletSide(2) = GetLinearValueCustomInfo(blnFromFile, "mgSpurPinionFillet2", objCadPart)

                    ' The bore follows the same rule as backlash: unprefixed 'Bore' goes to the
                    ' active member and 'mgBore' to its mate.
                    DefaultGTX.objSpurGear2.dblBore(DefaultGTX.objSpurGear2) = GetLinearValueCustomInfo(blnFromFile, "Bore", objCadPart)
                    DefaultGTX.objSpurGear1.dblBore(DefaultGTX.objSpurGear1) = GetLinearValueCustomInfo(blnFromFile, "mgBore", objCadPart)

                Else


                    ' On a pinion part, the gear's hub sides 1 and 2 come from its 'mg' keys and
                    ' the pinion's own hubs are not set. The bores swap relative to the gear
                    ' branch.
                    With DefaultGTX.objSpurGear2
                        .dblHubDiameterSide(1) = GetLinearValueCustomInfo(blnFromFile, "mgSpurGearHubDiameter1", objCadPart)
                        .dblHubProjectionSide(1) = GetLinearValueCustomInfo(blnFromFile, "mgSpurGearHubProjection1", objCadPart)
                        .dblHubFilletSide(1) = GetLinearValueCustomInfo(blnFromFile, "mgSpurGearFillet1", objCadPart)

                        .dblHubDiameterSide(2) = GetLinearValueCustomInfo(blnFromFile, "mgSpurGearHubDiameter2", objCadPart)
                        .dblHubProjectionSide(2) = GetLinearValueCustomInfo(blnFromFile, "mgSpurGearHubProjection2", objCadPart)
                        .dblHubFilletSide(2) = GetLinearValueCustomInfo(blnFromFile, "mgSpurGearFillet2", objCadPart)
                        DefaultGTX.objSpurGear1.dblBore(DefaultGTX.objSpurGear1) = GetLinearValueCustomInfo(blnFromFile, "Bore", objCadPart)
                        .dblBore(DefaultGTX.objSpurGear2) = GetLinearValueCustomInfo(blnFromFile, "mgBore", objCadPart)
                    End With
                End If
            ' Bevel sets take their units from the pitch diameter's unit text and set them on
            ' objBevel01 and objBevel02.
            Case "Bevel Gears"

                If InStr(RetStrCustomInfo(blnFromFile, "Pitch Diameter", objCadPart), "in") Then
                    dblMetToIn = 39.37007874015748#
                    DefaultGTX.objBevel01.Units = ciUnits.Inches
                    DefaultGTX.objBevel02.Units = ciUnits.Inches
                Else
                    dblMetToIn = 1000.0#
                    DefaultGTX.objBevel01.Units = ciUnits.Metric
                    DefaultGTX.objBevel02.Units = ciUnits.Metric
                End If

                'assume gleason for legacy
                DefaultGTX.objBevel01.Manufacturing_Method = Bevel.ManuFacturingMethod.Gleason
                DefaultGTX.objBevel02.Manufacturing_Method = Bevel.ManuFacturingMethod.Gleason

                Dim blnIsGear As Boolean
                ' Here the active member is chosen by GearType reading exactly 'Gear Active';
                ' every other value treats the part as the pinion.
                If RetStrCustomInfo(blnFromFile, "GearType", objCadPart) = "Gear Active" Then
                    blnIsGear = True
                Else
                    blnIsGear = False
                End If


                ' objBevel01 is the pinion and objBevel02 the gear. The teeth keys name each
                ' member directly, so they do not depend on blnIsGear.
                DefaultGTX.objBevel01.intNumberOfTeeth = RetIntCustomInfo(blnFromFile, "Pinion Number of Teeth", objCadPart)
                DefaultGTX.objBevel02.intNumberOfTeeth = RetIntCustomInfo(blnFromFile, "Gear Number of Teeth", objCadPart)


                ' Diametral pitch is read once and shared by both bevel members.
                DefaultGTX.objBevel01.dblDiametralPitch = GetSimpleValueCustomInfo(blnFromFile, "Diametral Pitch", objCadPart)
                DefaultGTX.objBevel02.dblDiametralPitch = DefaultGTX.objBevel01.dblDiametralPitch

                ' Only the gear member takes a web value; the pinion's web is forced to 0 on every
                ' load.
                DefaultGTX.objBevel02.dblWeb = GetLinearValueCustomInfo(blnFromFile, "Web", objCadPart)
                DefaultGTX.objBevel01.dblWeb = 0
                ' Face width, crown-to-back and backlash follow the active/mate rule: unprefixed
                ' keys go to the member the part was built as, and 'mg' keys go to its mate.
                If blnIsGear Then
                    DefaultGTX.objBevel02.dblFaceWidth = GetLinearValueCustomInfo(blnFromFile, "BevelFaceWidth", objCadPart)
                    DefaultGTX.objBevel01.dblFaceWidth = GetLinearValueCustomInfo(blnFromFile, "mgBevelFaceWidth", objCadPart)

                    DefaultGTX.objBevel02.dblCrowntoBack = GetLinearValueCustomInfo(blnFromFile, "CrowntoBack", objCadPart)
                    DefaultGTX.objBevel01.dblCrowntoBack = GetLinearValueCustomInfo(blnFromFile, "mgCrowntoBack", objCadPart)


                    DefaultGTX.objBevel02.dblBacklash = GetLinearValueCustomInfo(blnFromFile, "Back Lash", objCadPart)
                    DefaultGTX.objBevel01.dblBacklash = GetLinearValueCustomInfo(blnFromFile, "mgBackLash", objCadPart)
                Else
                    'reverse equations
                    DefaultGTX.objBevel01.dblFaceWidth = GetLinearValueCustomInfo(blnFromFile, "BevelFaceWidth", objCadPart)
                    DefaultGTX.objBevel02.dblFaceWidth = GetLinearValueCustomInfo(blnFromFile, "mgBevelFaceWidth", objCadPart)

                    DefaultGTX.objBevel01.dblCrowntoBack = GetLinearValueCustomInfo(blnFromFile, "CrowntoBack", objCadPart)
                    DefaultGTX.objBevel02.dblCrowntoBack = GetLinearValueCustomInfo(blnFromFile, "mgCrowntoBack", objCadPart)

                    DefaultGTX.objBevel01.dblBacklash = GetLinearValueCustomInfo(blnFromFile, "Back Lash", objCadPart)
                    DefaultGTX.objBevel02.dblBacklash = GetLinearValueCustomInfo(blnFromFile, "mgBackLash", objCadPart)
                End If

                ' "MountingDistancePinion" and "MountingDistanceGear" are not read: a bevel keeps its
                ' mounting distance as apex-to-crown plus the crown-to-back read above, and its
                ' Mounting_Distance setter would rework that crown-to-back from the pitch angles and
                ' spiral that are only read below.

                DefaultGTX.objAPBevel02.dblSumofPitchAngles = GetDegreeValueCustomInfo(blnFromFile, "Pitch Angle Sum", objCadPart)
                ' The pressure angle is shared by both members. The pitch angle sum just above is
                ' stored on objAPBevel02, not on objBevel01 or objBevel02.
                DefaultGTX.objBevel01.dblPressureAngle = GetDegreeValueCustomInfo(blnFromFile, "Pressure Angle", objCadPart)
                DefaultGTX.objBevel02.dblPressureAngle = DefaultGTX.objBevel01.dblPressureAngle

                ' A spiral part sets both members to the spiral type, with one shared spiral angle
                ' and one shared K factor.
                If GetYesNoCustomInfo(blnFromFile, "Spiral", objCadPart) Then
                    DefaultGTX.objBevel01.Bevel_Type = Bevel.BevelType.Oblavio_TruSpiral
                    DefaultGTX.objBevel02.Bevel_Type = Bevel.BevelType.Oblavio_TruSpiral
                    DefaultGTX.objBevel01.dblSpiralAngle = GetDegreeValueCustomInfo(blnFromFile, "Spiral Angle", objCadPart)
                    DefaultGTX.objBevel02.dblSpiralAngle = DefaultGTX.objBevel01.dblSpiralAngle

                    DefaultGTX.objBevel01.dblKFactor = GetSimpleValueCustomInfo(blnFromFile, "K Factor", objCadPart)
                    DefaultGTX.objBevel02.dblKFactor = DefaultGTX.objBevel01.dblKFactor

                    ' Only the first character is tested. Any value starting with 'R' makes the
                    ' gear right hand and the pinion left hand; anything else, empty included,
                    ' makes the gear left hand and the pinion right hand. The pinion always ends
                    ' up with the opposite hand to the gear.
                    If Left(RetStrCustomInfo(blnFromFile, "Spiral Direction", objCadPart), 1) = "R" Then
                        DefaultGTX.objBevel01.Spiral_Direction = Bevel.SpiralDirection.Left_hand
                        DefaultGTX.objBevel02.Spiral_Direction = Bevel.SpiralDirection.Right_Hand
                    Else
                        DefaultGTX.objBevel01.Spiral_Direction = Bevel.SpiralDirection.Right_Hand
                        DefaultGTX.objBevel02.Spiral_Direction = Bevel.SpiralDirection.Left_hand
                    End If
                Else

                    ' A non-spiral part becomes straight, with both spiral angles zeroed; the K
                    ' factor is left as it was.
                    DefaultGTX.objBevel01.Bevel_Type = Bevel.BevelType.Straight
                    DefaultGTX.objBevel02.Bevel_Type = Bevel.BevelType.Straight

                    DefaultGTX.objBevel01.dblSpiralAngle = 0
                    DefaultGTX.objBevel02.dblSpiralAngle = 0
                End If

            ' A sprocket is a single object; its units come from the pitch diameter's unit text.
            Case "Sprockets"
                If InStr(RetStrCustomInfo(blnFromFile, "Pitch Diameter", objCadPart), "in") Then
                    dblMetToIn = 39.37007874015748#
                    DefaultGTX.objSprocket01.Units = ciUnits.Inches
                Else
                    dblMetToIn = 1000.0#
                    DefaultGTX.objSprocket01.Units = ciUnits.Metric
                End If

                Dim strLegacyChainType As String

                ' Chain labels must match exactly; an unlisted label leaves Chain_Number
                ' unchanged.
                strLegacyChainType = RetStrCustomInfo(blnFromFile, "Chain Number", objCadPart)
                Select Case strLegacyChainType
                    Case "Special geometry (ASA)"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.Special_geometry_ASA

                    Case "25 (04C) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_25__ISO_04C_Chain

                    Case "35 (06C) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_35__ISO_06C_Chain
                    Case "41 (085) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_41__ISO_085_Chain

                    Case "40 (08A) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_40__ISO_08A_Chain

                    Case "50 (10A) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_50__ISO_10A_Chain

                    Case "60 (12A) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_60__ISO_12A_Chain

                    Case "80 (16A) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_80__ISO_16A_Chain

                    Case "100 (20A) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_100__ISO_20A

                    Case "120 (24A) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_120__ISO_24AChain

                    Case "140 (28A) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_140__ISO_28A_Chain

                    Case "160 (32A) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_160__ISO_32A_Chain

                    Case "180 () ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_180_Chain

                    Case "200 (40A) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_200__ISO_40A_Chain

                    Case "240 (48A) ANSI (ISO) Chain Number"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_240__ISO_48A_Chain

                    Case "2040/C-2040 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain

                    Case "2042/C-2042 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain

                    Case "2050/C-2050 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain

                    Case "2052/C-2052 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain

                    Case "2060/C-2060 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain

                    Case "2062/C-2062 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain

                    Case "2080/C-2080 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain

                    Case "2082/C-2082 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain

                    Case "2100/C-2100 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain

                    Case "2102/C-2102 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain

                    Case "2120/C-2120 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain

                    Case "2122/C-2122 Double Pitch Chain"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain

                    Case "03 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_03_8187_1

                    Case "04 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_04_8187_1

                    Case "05B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_05B_1_8187_1

                    Case "06B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_06B_1_8187_1

                    Case "081 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_081_8187_1

                    Case "082 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_082_8187_1

                    Case "083 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_083_8187_1

                    Case "084 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_084_8187_1

                    Case "085 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_085_8187_1

                    Case "08B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_08B_1_8187_1

                    Case "10B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_10B_1_8187_1

                    Case "12B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_12B_1_8187_1

                    Case "16B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_16B_1_8187_1

                    Case "20B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_20B_1_8187_1

                    Case "24B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_24B_1_8187_1

                    Case "28B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_28B_1_8187_1

                    Case "32B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_32B_1_8187_1

                    Case "40B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_40B_1_8187_1

                    Case "48B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_48B_1_8187_1

                    Case "56B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_56B_1_8187_1

                    Case "64B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_64B_1_8187_1

                    Case "72B-1 DIN 8187-1"
                        DefaultGTX.objSprocket01.Chain_Number = Sprocket.ChainNumber.DIN_72B_1_8187_1

                End Select


                ' Teeth count, pointed tooth flag and strand count are copied straight across
                ' without range checks.
                DefaultGTX.objSprocket01.intNumberofTeeth = RetIntCustomInfo(blnFromFile, "Number of Teeth", objCadPart)

                DefaultGTX.objSprocket01.Pointed_Tooth = GetYesNoCustomInfo(blnFromFile, "Pointed Tooth", objCadPart)

                DefaultGTX.objSprocket01.intNumberOfStrands = RetIntCustomInfo(blnFromFile, "Number of Strands", objCadPart)


                ' Only the exact standard label keeps the standard series; any other text, an
                ' empty property included, selects heavy.
                If RetStrCustomInfo(blnFromFile, "Series", objCadPart) = strSpurType(0) Then
                    DefaultGTX.objSprocket01.Chain_Series = Sprocket.Series.Standard_Series
                Else
                    DefaultGTX.objSprocket01.Chain_Series = Sprocket.Series.Heavy_Series
                End If

            ' The belt gear's units come from its pitch diameter's unit text.
            Case "Gear Belt"

                If InStr(RetStrCustomInfo(blnFromFile, "Pitch Diameter", objCadPart), "in") Then
                    dblMetToIn = 39.37007874015748#
                    DefaultGTX.objGearBelt01.Units = ciUnits.Inches
                Else
                    dblMetToIn = 1000.0#
                    DefaultGTX.objGearBelt01.Units = ciUnits.Metric
                End If

                Dim strBeltPitchCode As String

                ' The pitch label must match one of these strings exactly, whether inch or metric;
                ' otherwise Belt_Pitch stays as it was.
                strBeltPitchCode = RetStrCustomInfo(blnFromFile, "Belt Pitch", objCadPart)

                Select Case strBeltPitchCode

                    Case "0.200in Pitch 'XL'"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.XL_Pitch_0_200in

                    Case "0.080in Pitch 'MXL'"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.MXL_Pitch_0_080in

                    Case "0.0816in Pitch 'XXL'"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.XXL_Pitch_0_0816in

                    Case "0.375in Pitch 'L'"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.L_Pitch_0_375in

                    Case "0.500in Pitch 'H'"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.H_Pitch_0_500in

                    Case "0.875in Pitch 'XH'"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.XH_Pitch_0_875in

                    Case "HTS 8mm"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.HTS_8mm

                    Case "HTS 14mm"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.HTS_14mm

                    Case "HTD 3mm"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.HTD_3mm

                    Case "HTD 5mm"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.HTD_5mm

                    Case "HTD 8mm"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.HTD_8mm

                    Case "HTD 14mm"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.HTD_14mm

                    Case "T 2,5 Form SE DIN 7721"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.T_2_5_Form_SE_DIN_7721

                    Case "T 5 Form SE DIN 7721"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.T_5_Form_SE_DIN_7721

                    Case "T 10 Form SE DIN 7721"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.T_10_Form_SE_DIN_7721

                    Case "T 20 Form SE DIN 7721"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.T_20_Form_SE_DIN_7721

                    Case "T 2,5 Form N DIN 7721"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.T_2_5_Form_N_DIN_7721

                    Case "T 5 Form N DIN 7721"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.T_5_Form_N_DIN_7721

                    Case "T 10 Form N DIN 7721"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.T_10_Form_N_DIN_7721

                    Case "T 20 Form N DIN 7721"
                        DefaultGTX.objGearBelt01.Belt_Pitch = BeltPitch.T_20_Form_N_DIN_7721

                End Select

                ' Belt width is passed on as the stored text, not converted to a number here.
                DefaultGTX.objGearBelt01.Belt_Width = RetStrCustomInfo(blnFromFile, "Belt Width", objCadPart)
                DefaultGTX.objGearBelt01.intNumberOfTeeth = RetIntCustomInfo(blnFromFile, "Number of Teeth", objCadPart)

                DefaultGTX.objGearBelt01.Belt_Width = RetStrCustomInfo(blnFromFile, "Belt Width", objCadPart)

                ' Flange labels map one to one, with 'Draw Flange' becoming the standard flange;
                ' an unknown label leaves Flange_Creation unchanged.
                Select Case RetStrCustomInfo(blnFromFile, "Flanged", objCadPart)
                    Case "No Flange"
                        DefaultGTX.objGearBelt01.Flange_Creation = GearBelt.FlangeCreation.No_Flange

                    Case "Draw Flange"
                        DefaultGTX.objGearBelt01.Flange_Creation = GearBelt.FlangeCreation.Standard_Flange

                    Case "Cast Flange"
                        DefaultGTX.objGearBelt01.Flange_Creation = GearBelt.FlangeCreation.Cast_Flange

                    Case "Single Cast Flange"
                        DefaultGTX.objGearBelt01.Flange_Creation = GearBelt.FlangeCreation.Single_Cast_Flange


                End Select

            ' Pulley units again come from the pitch diameter's unit text.
            Case "Belt Pulleys"

                If InStr(RetStrCustomInfo(blnFromFile, "Pitch Diameter", objCadPart), "in") Then
                    dblMetToIn = 39.37007874015748#
                    DefaultGTX.objPulley01.Units = ciUnits.Inches
                Else
                    dblMetToIn = 1000.0#
                    DefaultGTX.objPulley01.Units = ciUnits.Metric
                End If

                Dim strLegacyBeltType As String

                ' Only the first letter of the belt type is used, so 'B' followed by any text maps
                ' to the B section; a letter outside A to E leaves Belt_Section unchanged.
                strLegacyBeltType = Left(RetStrCustomInfo(blnFromFile, "Belt Type", objCadPart), 1)
                Select Case strLegacyBeltType
                    Case "A"
                        DefaultGTX.objPulley01.Belt_Section = BeltPulley.BeltType.A_Pulley
                    Case "B"
                        DefaultGTX.objPulley01.Belt_Section = BeltPulley.BeltType.B_Pulley
                    Case "C"
                        DefaultGTX.objPulley01.Belt_Section = BeltPulley.BeltType.C_Pulley
                    Case "D"
                        DefaultGTX.objPulley01.Belt_Section = BeltPulley.BeltType.D_Pulley
                    Case "E"
                        DefaultGTX.objPulley01.Belt_Section = BeltPulley.BeltType.E_Pulley
                End Select


                ' The pitch diameter goes through the linear reader, like the other lengths in
                ' this routine.
                DefaultGTX.objPulley01.dblPitchDiameter = GetLinearValueCustomInfo(blnFromFile, "Pitch Diameter", objCadPart)
                ' The deep groove flag is a yes/no property, and the groove count is an integer
                ' copied without checks.
                DefaultGTX.objPulley01.Deep_Groove = GetYesNoCustomInfo(blnFromFile, "Deep Groove", objCadPart)

                DefaultGTX.objPulley01.intNumberOfGrooves = RetIntCustomInfo(blnFromFile, "Number of Grooves", objCadPart)

            ' Worm units come from the worm pitch diameter's unit text.
            Case "Worm"

                If InStr(RetStrCustomInfo(blnFromFile, "Worm Pitch Diameter", objCadPart), "in") Then
                    dblMetToIn = 39.37007874015748#
                    DefaultGTX.objWorm01.Units = ciUnits.Inches
                Else
                    dblMetToIn = 1000.0#
                    DefaultGTX.objWorm01.Units = ciUnits.Metric
                End If


                ' Tooth proportion labels map to the worm set's own standards enum; an unlisted
                ' label keeps the current standard.
                Select Case RetStrCustomInfo(blnFromFile, "ToothProportions", objCadPart)
                    Case "Coarse Pitch Involute 20 deg"
                        DefaultGTX.objWorm01.Gear_Standard = WormGearSet.Standards.Coarse_Pitch_Involute_20deg

                    Case "Stub Involute 20 deg"
                        DefaultGTX.objWorm01.Gear_Standard = WormGearSet.Standards.Stub_Involute_20deg

                    Case "Coarse Pitch Involute 25 deg"
                        DefaultGTX.objWorm01.Gear_Standard = WormGearSet.Standards.Coarse_Pitch_Involute_25deg

                    Case "Fine Pitch Involute 14.5 deg"
                        DefaultGTX.objWorm01.Gear_Standard = WormGearSet.Standards.Fine_Pitch_Involute_14deg

                    Case "Fine Pitch Involute 20 deg"
                        DefaultGTX.objWorm01.Gear_Standard = WormGearSet.Standards.Fine_Pitch_Involute_20deg

                    Case "Fine Pitch Involute 25 deg"
                        DefaultGTX.objWorm01.Gear_Standard = WormGearSet.Standards.Coarse_Pitch_Involute_25deg

                    Case "DIN-867"
                        DefaultGTX.objWorm01.Gear_Standard = WormGearSet.Standards.DIN_867

                End Select


                DefaultGTX.objWorm01.dblDiametralPitch = GetSimpleValueCustomInfo(blnFromFile, "Diametral Pitch", objCadPart)


                ' Every loaded worm set is made single enveloping; no property is read for this
                ' setting.
                DefaultGTX.objWorm01.Enveloping_System = WormGearSet.Enveloping.Single_Enveloping

                ' The thread count comes from the 'iGearThread' key, and the wheel's teeth come
                ' from 'Gear Number of Teeth'.
                DefaultGTX.objWorm01.intThreads = RetIntCustomInfo(blnFromFile, "iGearThread", objCadPart)

                DefaultGTX.objWorm01.intNumberOfTeeth = RetIntCustomInfo(blnFromFile, "Gear Number of Teeth", objCadPart)

                ' First-letter test: a value starting with 'R' gives right hand, and anything
                ' else, empty included, gives left hand.
                If Left(RetStrCustomInfo(blnFromFile, "Direction", objCadPart), 1) = "R" Then
                    DefaultGTX.objWorm01.Direction_Gear = WormGearSet.Direction.Right_Hand

                Else
                    DefaultGTX.objWorm01.Direction_Gear = WormGearSet.Direction.Left_hand

                End If

                ' Gear face width and worm length are both read as lengths.
                DefaultGTX.objWorm01.dblGearFaceWidth = GetLinearValueCustomInfo(blnFromFile, "Gear face width", objCadPart)

                DefaultGTX.objWorm01.dblWormLength = GetLinearValueCustomInfo(blnFromFile, "Worm Length", objCadPart)

            ' Spline units come from the circular pitch's unit text and are set on both the
            ' internal and the external object.
            Case "Spline"

                If InStr(RetStrCustomInfo(blnFromFile, "Circular Pitch", objCadPart), "in") Then
                    dblMetToIn = 39.37007874015748#
                    DefaultGTX.objSplineINT.Units = ciUnits.Inches
                    DefaultGTX.objSplineEXT.Units = ciUnits.Inches

                Else
                    dblMetToIn = 1000.0#
                    DefaultGTX.objSplineINT.Units = ciUnits.Metric
                    DefaultGTX.objSplineEXT.Units = ciUnits.Metric
                End If

                ' Any Pitch text containing 'Diametral' selects the diametral standard for both
                ' objects; all other text, empty included, selects the module standard.
                If InStr(RetStrCustomInfo(blnFromFile, "Pitch", objCadPart), "Diametral") Then
                    DefaultGTX.objSplineINT.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                    DefaultGTX.objSplineEXT.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                Else

                    DefaultGTX.objSplineINT.Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    DefaultGTX.objSplineEXT.Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                End If
                ' The internal and external splines get the same teeth count, diametral pitch,
                ' stub pitch and pressure angle.
                DefaultGTX.objSplineINT.intNumberOfTeeth = RetIntCustomInfo(blnFromFile, "Number of Teeth", objCadPart)
                DefaultGTX.objSplineEXT.intNumberOfTeeth = RetIntCustomInfo(blnFromFile, "Number of Teeth", objCadPart)
                DefaultGTX.objSplineINT.dblDiametralPitch = GetSimpleValueCustomInfo(blnFromFile, "Diametral Pitch", objCadPart)
                DefaultGTX.objSplineEXT.dblDiametralPitch = DefaultGTX.objSplineINT.dblDiametralPitch
                DefaultGTX.objSplineINT.dblStubPitch = GetSimpleValueCustomInfo(blnFromFile, "Stub Pitch", objCadPart)
                DefaultGTX.objSplineEXT.dblStubPitch = DefaultGTX.objSplineINT.dblStubPitch
                DefaultGTX.objSplineINT.dblPressureAngle = GetSimpleValueCustomInfo(blnFromFile, "Pressure Angle", objCadPart)
                DefaultGTX.objSplineEXT.dblPressureAngle = DefaultGTX.objSplineINT.dblPressureAngle
                DefaultGTX.objSplineEXT.dblFaceWidth = GetLinearValueCustomInfo(blnFromFile, "External Spline Length", objCadPart)

                ' A zero external length is replaced with 1, so the external spline never keeps a
                ' zero face width.
                If DefaultGTX.objSplineEXT.dblFaceWidth = 0 Then
                    DefaultGTX.objSplineEXT.dblFaceWidth = 1
                End If

                DefaultGTX.objSplineINT.dblFaceWidth = GetLinearValueCustomInfo(blnFromFile, "Internal Spline Length", objCadPart)

                ' The same zero-to-1 replacement is applied to the internal length, independently
                ' of the external one.
                If DefaultGTX.objSplineINT.dblFaceWidth = 0 Then
                    DefaultGTX.objSplineINT.dblFaceWidth = 1
                End If

                ' 'No Class' only warns the user: the load continues, and the class is still set
                ' below.
                If RetStrCustomInfo(blnFromFile, "Quality Class", objCadPart) = "No Class" Then
                    MessageBox.Show("The legacy GearTrax 'No Class' spline part file does not contain enough information to configure properly.", "GearTrax", MessageBoxButtons.OK)
                End If

                ' Only 'No Class' and classes 4 to 7 are mapped. For 'No Class' the external
                ' spline gets its No_Class value and the internal one is assigned Nothing; any
                ' other label leaves both classes unchanged.
                Select Case RetStrCustomInfo(blnFromFile, "Quality Class", objCadPart)
                    Case "No Class"
                        DefaultGTX.objSplineEXT.Tolerance_Class = SplineExternal.enumTolerance_Class.No_Class
                        DefaultGTX.objSplineINT.Tolerance_Class = Nothing

                    Case "Class 4"
                        DefaultGTX.objSplineEXT.Tolerance_Class = SplineExternal.enumTolerance_Class.Class_4
                        DefaultGTX.objSplineINT.Tolerance_Class = SplineInternal.enumTolerance_Class.Class_4

                    Case "Class 5"
                        DefaultGTX.objSplineEXT.Tolerance_Class = SplineExternal.enumTolerance_Class.Class_5
                        DefaultGTX.objSplineINT.Tolerance_Class = SplineInternal.enumTolerance_Class.Class_5

                    Case "Class 6"
                        DefaultGTX.objSplineEXT.Tolerance_Class = SplineExternal.enumTolerance_Class.Class_6
                        DefaultGTX.objSplineINT.Tolerance_Class = SplineInternal.enumTolerance_Class.Class_6


                    Case "Class 7"
                        DefaultGTX.objSplineEXT.Tolerance_Class = SplineExternal.enumTolerance_Class.Class_7
                        DefaultGTX.objSplineINT.Tolerance_Class = SplineInternal.enumTolerance_Class.Class_7


                End Select
                ' Fit labels are compared exactly as stored, in upper case. Both objects always
                ' get the same root and fit, and an unlisted label leaves them unchanged.
                Select Case RetStrCustomInfo(blnFromFile, "Type of Fit", objCadPart)
                    Case "FILLET ROOT SIDE FIT"
                        DefaultGTX.objSplineEXT.Root_and_Fit = SplineInherit.RootAndFit.Fillet_Root_Side_Fit

                        DefaultGTX.objSplineINT.Root_and_Fit = SplineInherit.RootAndFit.Fillet_Root_Side_Fit

                    Case "FLAT ROOT SIDE FIT"
                        DefaultGTX.objSplineEXT.Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Side_Fit

                        DefaultGTX.objSplineINT.Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Side_Fit

                    Case "FLAT ROOT MAJOR DIAMETER FIT"
                        DefaultGTX.objSplineEXT.Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Major_Diameter_Fit

                        DefaultGTX.objSplineINT.Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Major_Diameter_Fit
                End Select


            ' A blank product type ends the call with an empty string. In live mode the user is
            ' told why; in file mode no message is shown, so the caller sees only the empty
            ' return.
            Case ""
                If Not blnFromFile Then
                    MsgBox("The product type has not been defined, missing from the Properties of the Custom Information or is from the new version of GearTrax.", MsgBoxStyle.Information)
                End If
                Return ""
            ' Any other product type shows a message in both modes and returns an empty string.
            Case Else
                MsgBox("An error occurred locating Product Type.")
                Return ""
        End Select


        ' This is reached only after one of the seven product branches has run; the InternalID
        ' text read at the start is returned as it is.
        Return strISOIDST

    End Function
#End Region
End Module
