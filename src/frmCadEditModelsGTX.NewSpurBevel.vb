' Loads the parameters of an existing gear part into the form's editing objects, so a spur/helical
' gear or a bevel pair can be revised. CreateNewSpurFromCAD fills mySpurRevising: either from
' per-configuration custom properties, or, when blnLegacy is set, from older custom info and model
' dimensions. It then tests whether each named gear feature exists by selecting it, and uses the
' result to enable and tick the matching update checkbox. CreateNewBevel splits properties between
' myBevelEdit01 and myBevelEdit02 by tooth count and records the split in blnBevelPinionActive.
' Both methods also set the form field strName, and both finish by refreshing the text boxes.
Imports System.Math
Imports SW = SldWorks
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    ' for SolidWorks

#Region ">---> CreateNewSpurFromCAD "

    Public Sub CreateNewSpurFromCAD(Part As SW.ModelDoc2, vConfigName As String)

        ' Spur refers to the form's mySpurRevising object, so every property set through it
        ' changes that shared object.
        Dim Spur As Spur = Me.mySpurRevising
        Dim strName As String

        ' The non-legacy path reads named custom properties for vConfigName; each Enum.Parse
        ' throws if the stored text does not exactly match a member name.
        If Not blnLegacy Then

            strName = strCustomInfo(Part, vConfigName, False, "Units")
            ' Only the exact text "mm" selects metric; an empty or any other value falls back to
            ' inches.
            If strName = "mm" Then
                Spur.Units = ciUnits.Metric
            Else
                Spur.Units = ciUnits.Inches
            End If

            strName = strCustomInfo(Part, vConfigName, False, "Gear Standard")
            Dim Standards As Spur.Standards = [Enum].Parse(GetType(Spur.Standards), strName)
            Spur.Gear_Standard = Standards

            strName = strCustomInfo(Part, vConfigName, False, "Gear Type")
            Dim ExternalInternalRack As Spur.ExternalInternalRack = [Enum].Parse(GetType(Spur.ExternalInternalRack), strName)
            Spur.External_Internal_Rack = ExternalInternalRack

            Spur.Pitch_Diametral_Normal = strCustomInfo(Part, vConfigName, False, "Normal Diametral Pitch")
            Spur.Normal_Module = strCustomInfo(Part, vConfigName, False, "Normal Module")
            strName = strCustomInfo(Part, vConfigName, False, "Helix Direction")
            ' Enum.Parse is case-sensitive by default, so lowercase "hand" spellings are rewritten
            ' to match the HelixDirection member names before parsing.
            If strName = "Left_hand" Then strName = "Left_Hand" Else If strName = "Right_hand" Then strName = "Right_Hand" ' kludge
            Dim HelixDirection As HelixDirection = [Enum].Parse(GetType(HelixDirection), strName)
            Spur.Helix_Direction = HelixDirection
            Spur.Helix_Angle = strCustomInfo(Part, vConfigName, False, "Helix Angle")
            ' The revised helix angle box becomes editable only when the angle exceeds 0.0001, so
            ' a straight spur (angle 0) keeps it read-only.
            If Spur.dblHelicalAngle > 0.0001 Then Me.txtSpurHelicalAngleRevised.ReadOnly = False Else Me.txtSpurHelicalAngleRevised.ReadOnly = True
            Spur.Number_of_teeth = strCustomInfo(Part, vConfigName, False, "Number of Teeth")
            Spur.Addendum_Modification_Coefficient = strCustomInfo(Part, vConfigName, False, "Addendum Modification Coefficient")
            Spur.Addendum_Modification = strCustomInfo(Part, vConfigName, False, "Addendum Modification")
            Spur.Backlash = strCustomInfo(Part, vConfigName, False, "Backlash")
            Spur.Face_Width = strCustomInfo(Part, vConfigName, False, "Face Width")

            ' Me.strName is the form field, not the local strName; it is reused below to locate
            ' the part's features.
            Me.strName = strCustomInfo(Part, vConfigName, False, "Name")

            ' Free_Form parts carry explicit tooth dimensions, and Custom_Coefficients parts carry
            ' only the three coefficients; other standards read neither set here.
            If Spur.Gear_Standard = Spur.Standards.Free_Form Then
                Spur.Addendum = strCustomInfo(Part, vConfigName, False, "Addendum")
                Spur.Dedendum = strCustomInfo(Part, vConfigName, False, "Dedendum")
                Spur.Tooth_Thickness = strCustomInfo(Part, vConfigName, False, "Tooth Thickness")
                Spur.Tooth_Thickness_Normal = strCustomInfo(Part, vConfigName, False, "Tooth Thickness Normal")
                Spur.Fillet_Radius = strCustomInfo(Part, vConfigName, False, "Fillet Radius")
                Spur.Pressure_Angle_Normal = strCustomInfo(Part, vConfigName, False, "Normal Pressure Angle")

            ElseIf Spur.Gear_Standard = Spur.Standards.Custom_Coefficients Then
                Spur.Coefficient_Addendum = strCustomInfo(Part, vConfigName, False, "Coefficient Addendum")
                Spur.Coefficient_Clearance = strCustomInfo(Part, vConfigName, False, "Coefficient Clearance")
                Spur.Coefficient_Fillet = strCustomInfo(Part, vConfigName, False, "Coefficient Fillet")
            End If

            If Spur.Gear_Standard = Spur.Standards.DIN_867 Then
                Dim DINAllowanceSeries As Spur.DINAllowanceSeries = [Enum].Parse(GetType(Spur.DINAllowanceSeries),
                                                                                 strCustomInfo(Part, vConfigName, False,
                                                                                 "Series Allowance"))
                Spur.Series_Allowance = DINAllowanceSeries
                Spur.Series_Tolerance = strCustomInfo(Part, vConfigName, False, "Series Tolerance")
            ElseIf Spur.Gear_Standard = Spur.Standards.ISO_1328_1995 Then
                ' Parse failures in these two Try blocks are swallowed, leaving the previous grade
                ' or pitch count in place.
                Try
                    Dim ISO1328 As Spur.ISO1328 = [Enum].Parse(GetType(Spur.ISO1328), strCustomInfo(Part, vConfigName, False,
                                                                                                    "Accuracy Grade ISO"))
                    Spur.Accuracy_Grade_ISO = ISO1328
                Catch ex As Exception

                End Try
                Try
                    Spur.intNumOfSuccessivePitchesISO = strCustomInfo(Part, vConfigName, False,
                                                                                                    "Number of Successive Pitches")
                Catch ex As Exception

                End Try

            End If

            ' Fallback when no Name property exists: walk up to 30 features after the first and
            ' take the name of the first "Revolution" feature. The first feature itself is never
            ' tested, because the loop advances before checking. If GetNextFeature runs out and
            ' returns Nothing, the next call throws, the Catch ends the search, and the name stays
            ' empty.
            If Me.strName = "" Then ' get part name from feature
                Dim feat As SW.Feature = Part.FirstFeature
                Try
                    For intCount = 1 To 30
                        feat = feat.GetNextFeature
                        Dim strSketchName As String = feat.GetTypeName
                        If strSketchName = "Revolution" Then
                            Me.strName = feat.Name
                            Exit For
                        End If

                    Next intCount
                Catch ex As Exception

                End Try
            End If

            ' crowning
            strName = strCustomInfo(Part, vConfigName, False, "Crowning Type")
            ' Empty crowning properties are skipped, so older parts without crowning keep whatever
            ' crowning values the object already held.
            If strName = "" Then ' no object to test!
            Else
                Dim Crowning As Spur.Crowning = [Enum].Parse(GetType(Spur.Crowning), strName)
                Spur.Crowning_Type = Crowning
            End If
            strName = strCustomInfo(Part, vConfigName, False, "Crowning Drop")
            If strName = "" Then
            Else
                Spur.Crowning_Drop = strName
            End If
            strName = strCustomInfo(Part, vConfigName, False, "Crowning_Sketches")
            If strName = "" Then
            Else
                ' CInt throws on a non-empty value that is not numeric, and nothing here catches
                ' that.
                Spur.Crowning_Sketches = CInt(strName)
            End If

            ' Feature names are built from the Name property again, not from Me.strName, so a name
            ' found by the Revolution fallback is not used for these lookups; for Name "G1" the
            ' sketch looked up is "SketchRevolveG1".
            strName = strCustomInfo(Part, vConfigName, False, "Name")
            Dim strSketchPartName As String = "SketchRevolve" & strName
            ' Each probe selects by name with append enabled, then reads item 1 from the selection
            ' manager; a missing feature leaves nothing selected, so the result is Nothing.
            Part.Extension.SelectByID2(strSketchPartName, "SKETCH", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 1)
            Dim objSketch As Object
            Dim vSelMgr As Object
            vSelMgr = Part.SelectionManager

            objSketch = vSelMgr.GetSelectedObject5(1)
            If Not objSketch Is Nothing Then
                Me.chkSpurUpdateBase.Enabled = True
                Me.chkSpurUpdateBase.Checked = True
            Else
                Me.chkSpurUpdateBase.Enabled = False
                Me.chkSpurUpdateBase.Checked = False
            End If
            ' Clearing after each probe keeps item 1 of the next probe pointing at that probe's
            ' own selection rather than at an earlier one.
            Part.ClearSelection2(True)

            'we don't know what this is internal tooth sketch or external tooth sketch.Default to external
            Dim strSketchToothPartName As String = "SketchTooth" & strName
            Part.Extension.SelectByID2(strSketchToothPartName, "SKETCH", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 1)
            Dim vSelMgrTooth As Object
            vSelMgrTooth = Part.SelectionManager

            objSketch = vSelMgrTooth.GetSelectedObject5(1)
            If Not objSketch Is Nothing Then
                Me.chkSpurUpdateToothSketch.Enabled = True
                Me.chkSpurUpdateToothSketch.Checked = True
            Else
                Me.chkSpurUpdateToothSketch.Enabled = False
                Me.chkSpurUpdateToothSketch.Checked = False
            End If
            Part.ClearSelection2(True)

            ' Extrusion and pattern are body features, so they are selected with type
            ' "BODYFEATURE" rather than "SKETCH".
            Dim strToothExtrudeCutPartName As String = "ToothExtrudeCut" & strName
            Part.Extension.SelectByID2(strToothExtrudeCutPartName, "BODYFEATURE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 1)
            Dim vSelMgrToothExtrude As Object
            vSelMgrToothExtrude = Part.SelectionManager
            objSketch = vSelMgrToothExtrude.GetSelectedObject5(1)
            If Not objSketch Is Nothing Then
                Me.chkSpurUpdateToothExtrusion.Enabled = True
                Me.chkSpurUpdateToothExtrusion.Checked = True
            Else
                Me.chkSpurUpdateToothExtrusion.Enabled = False
                Me.chkSpurUpdateToothExtrusion.Checked = False
            End If
            Part.ClearSelection2(True)

            Dim strToothPatternPartName As String = "Pattern" & strName
            Part.Extension.SelectByID2(strToothPatternPartName, "BODYFEATURE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 1)
            Dim vSelMgrToothPattern As Object
            vSelMgrToothPattern = Part.SelectionManager
            objSketch = vSelMgrToothPattern.GetSelectedObject5(1)
            If Not objSketch Is Nothing Then
                Me.chkSpurUpdateToothPattern.Enabled = True
                Me.chkSpurUpdateToothPattern.Checked = True
            Else
                Me.chkSpurUpdateToothPattern.Enabled = False
                Me.chkSpurUpdateToothPattern.Checked = False
            End If
            Part.ClearSelection2(True)

        Else ' process as legacy

            ' The legacy path reads the older property layout through the RetStr/Get...CustomInfo
            ' helpers.
            Me.txtSpurActivePart.Text = "Legacy GearTrax"

            Dim blnOrigRightClk As Boolean = False
            Dim vResult As Object
            Dim strCI As String
            Dim dblConvert As Double

            strCI = RetStrCustomInfo("ProductType")
            ' Parameter SystemValue is in metres, and dividing by this factor gives the face width
            ' in the units expected by Spur; for example, if Spur.Inch were 1, a 0.0508 m
            ' dimension would give 2.
            dblConvert = 0.0254 / Spur.Inch
            If strCI = "Spur/Helical" Then
                strCI = RetStrCustomInfo("ToothProportions")
                ' No Case Else: a tooth-proportion string not listed here leaves Gear_Standard
                ' unchanged.
                Select Case strCI
                    Case "Stub Involute 20 deg" : Spur.Gear_Standard = Spur.Standards.Stub_Involute_20deg
                    Case "Coarse Pitch Involute 20 deg" : Spur.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_20deg
                    Case "Coarse Pitch Involute 25 deg" : Spur.Gear_Standard = Spur.Standards.Coarse_Pitch_Involute_25deg
                    Case "Fine Pitch Involute 14.5 deg" : Spur.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_14deg
                    Case "Fine Pitch Involute 20 deg" : Spur.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_20deg
                    Case "Fine Pitch Involute 25 deg" : Spur.Gear_Standard = Spur.Standards.Fine_Pitch_Involute_25deg
                    Case "DIN-867" : Spur.Gear_Standard = Spur.Standards.DIN_867
                    Case "PGT-1 Tooth Form" : Spur.Gear_Standard = Spur.Standards.PGT1_Tooth_Form
                    Case "PGT-2 Tooth Form" : Spur.Gear_Standard = Spur.Standards.PGT2_Tooth_Form
                    Case "PGT-3 Tooth Form" : Spur.Gear_Standard = Spur.Standards.PGT3_Tooth_Form
                    Case "PGT-4 Tooth Form" : Spur.Gear_Standard = Spur.Standards.PGT4_Tooth_Form
                    Case "British Standard Class A1" : Spur.Gear_Standard = Spur.Standards.British_Standard_Class_A1
                    Case "British Standard Class A2, B, and C" : Spur.Gear_Standard = Spur.Standards.British_Standard_Class_A2_B_and_C
                    Case "JIS B 1701 - 1973" : Spur.Gear_Standard = Spur.Standards.JIS_B_1701_1973
                End Select

                strCI = RetStrCustomInfo("Circular Pitch")
                ' InStr returns the match position, so any nonzero position (an "mm" anywhere in
                ' the text) counts as True.
                If InStr(strCI, "mm") Then
                    Spur.Units = ciUnits.Metric
                Else
                    Spur.Units = ciUnits.Inches
                End If

                ' For an internal-flagged part, Type "Pinion" maps to External and anything else
                ' to Internal.
                If GetYesNoCustomInfo(blnOrigRightClk, "Internal", objCadEditPart) Then
                    strCI = RetStrCustomInfo("Type")
                    If strCI = "Pinion" Then Spur.External_Internal_Rack = Spur.ExternalInternalRack.External Else Spur.External_Internal_Rack = Spur.ExternalInternalRack.Internal
                Else
                    ' A tooth count of 999 in the default spur object is treated as the rack
                    ' marker; the gear type then becomes Rack and the tooth count is set to 20.
                    If DefaultGTX.objSpurGear2.intNumberOfTeeth = 999 Then ' need to use special protocol, no ref on spur variable myDefault.e
                        Spur.External_Internal_Rack = Spur.ExternalInternalRack.Rack : Spur.intNumberOfTeeth = 20
                    Else
                        Spur.External_Internal_Rack = Spur.ExternalInternalRack.External
                    End If

                End If
            End If

            ' "D1@feature" addresses the first dimension of the base feature; if it is not found,
            ' Parameter yields Nothing, and the base update is disabled.
            Dim strModelName As String = objCadEditPart.CustomInfo("BaseFeatureName")
            Dim strNameSelect As String = "D1@" & strModelName
            vResult = objCadEditPart.Parameter(strNameSelect)
            If vResult IsNot Nothing Then
                Spur.dblFaceWidth = vResult.SystemValue / dblConvert
                Me.chkSpurUpdateBase.Enabled = True
                Me.chkSpurUpdateBase.Checked = True
            Else
                Me.chkSpurUpdateBase.Enabled = False
                Me.chkSpurUpdateBase.Checked = False
            End If

            strModelName = RetStrCustomInfo("ToothSketchName")
            Part.Extension.SelectByID2(strModelName, "SKETCH", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 1)
            Dim vSelMgr As Object
            vSelMgr = Part.SelectionManager
            Dim objSketch As SW.Feature = vSelMgr.GetSelectedObject5(1)
            If Not objSketch Is Nothing Then
                Me.chkSpurUpdateToothSketch.Enabled = True
                Me.chkSpurUpdateToothSketch.Checked = True
            Else
                Me.chkSpurUpdateToothSketch.Enabled = False
                Me.chkSpurUpdateToothSketch.Checked = False
            End If

            strModelName = objCadEditPart.CustomInfo("ToothExtrusionName")
            ' Selection is wrapped in Try so that a failing lookup disables the extrusion option
            ' instead of aborting the load.
            Try
                Part.Extension.SelectByID2(strModelName, "BODYFEATURE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 1)
                vSelMgr = Part.SelectionManager
                objSketch = vSelMgr.GetSelectedObject5(1)
                If Not objSketch Is Nothing Then
                    Me.chkSpurUpdateToothExtrusion.Enabled = True
                    Me.chkSpurUpdateToothExtrusion.Checked = True
                Else
                    Me.chkSpurUpdateToothExtrusion.Enabled = False
                    Me.chkSpurUpdateToothExtrusion.Checked = False
                End If
            Catch ex As Exception
                Me.chkSpurUpdateToothExtrusion.Enabled = False
                Me.chkSpurUpdateToothExtrusion.Checked = False
            End Try

            strModelName = RetStrCustomInfo("ToothPattern")
            Part.ClearSelection2(True)
            Part.Extension.SelectByID2(strModelName, "BODYFEATURE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 1)
            ' This reuses the selection manager fetched for the extrusion probe; the selection was
            ' cleared just before, so item 1 is the pattern feature if it was found.
            objSketch = vSelMgr.GetSelectedObject5(1)
            Try
                If Not objSketch Is Nothing Then
                    Me.chkSpurUpdateToothPattern.Enabled = True
                    Me.chkSpurUpdateToothPattern.Checked = True
                Else
                    Me.chkSpurUpdateToothPattern.Enabled = False
                    Me.chkSpurUpdateToothPattern.Checked = False
                End If
            Catch ex As Exception
                Me.chkSpurUpdateToothPattern.Enabled = False
                Me.chkSpurUpdateToothPattern.Checked = False
            End Try

            Part.ClearSelection2(True)

            Spur.dblNormalPitch = GetSimpleValueCustomInfo(blnOrigRightClk, "Normal Diametral Pitch", objCadEditPart)
            Spur.dblHelicalAngle = GetSimpleValueCustomInfo(blnOrigRightClk, "Helical Angle - Ref", objCadEditPart)

            If Spur.dblHelicalAngle > 0.0001 Then Me.txtSpurHelicalAngleRevised.ReadOnly = False Else Me.txtSpurHelicalAngleRevised.ReadOnly = True

            strCI = RetStrCustomInfo("Hand of Helix")
            ' Any text containing "Left" gives left hand; everything else, including empty text,
            ' gives right hand.
            If InStr(strCI, "Left") Then
                Spur.Helix_Direction = HelixDirection.Left_Hand
            Else
                Spur.Helix_Direction = HelixDirection.Right_Hand
            End If

            strCI = RetStrCustomInfo("Type")
            ' Which tooth-count property applies depends on whether the part is recorded as the
            ' gear or the pinion.
            If strCI = "Gear" Then
                Spur.intNumberOfTeeth = RetIntCustomInfo(blnOrigRightClk, "Gear Number of Teeth", objCadEditPart)
            Else
                Spur.intNumberOfTeeth = RetIntCustomInfo(blnOrigRightClk, "Pinion Number of Teeth", objCadEditPart)
            End If

            Dim intBuild As Short = 0
            Dim strBuild As String = RetStrCustomInfo("GearTrax Build")
            ' The build number is taken from the last three characters only when the string is
            ' longer than three characters and those characters are numeric; otherwise intBuild
            ' stays 0.
            If Len(strBuild) > 3 Then
                Dim LongString As String = Microsoft.VisualBasic.Right(strBuild, 3)

                If IsNumeric(LongString) Then
                    intBuild = (Val(LongString))
                End If
            End If
            ' Builds above 368 store the coefficient as used; for lower or unreadable builds its
            ' sign is flipped. For example, a build ending "370" keeps 0.25, while one ending
            ' "250" turns 0.25 into -0.25.
            If intBuild > 368 Then
                Spur.dblAddModCoef = GetSimpleValueCustomInfo(blnOrigRightClk, "Addendum Modification Coefficient", objCadEditPart)
            Else
                Spur.dblAddModCoef = (-1 * GetSimpleValueCustomInfo(blnOrigRightClk, "Addendum Modification Coefficient", objCadEditPart))

            End If
            Spur.dblBacklash = GetLinearValueCustomInfo(blnOrigRightClk, "Back Lash", objCadEditPart)

            Dim shtManuMethod As Short
            Try
                ' If the read fails, shtManuMethod keeps its default 0 and the method becomes
                ' Hobbing; any nonzero value gives Full_Fillet_Radius.
                shtManuMethod = RetIntCustomInfo(blnOrigRightClk, "ManufacturingMethod", objCadEditPart)
            Catch ex As Exception

            End Try
            If shtManuMethod = 0 Then Spur.Manufacturing_Method = Spur.ManufacturingMethod.Hobbing Else Spur.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius

        End If
        ' This drops only the local reference; mySpurRevising keeps all values set above.
        Spur = Nothing

        ' The current values are loaded first and the revised boxes are updated from them
        ' afterwards.
        Me.LoadTextBoxesCurrent()
        Me.UpdateTextBoxesRevised()

    End Sub

#End Region

#Region ">---> CreateNewBevel "

    Public Sub CreateNewBevel(Part As SW.ModelDoc2, vConfigName As String)

        Dim strTemp As String
        Dim strType As String
        Dim Bevel As Bevel.BevelType
        Dim strMethod As String
        Dim Manufacturing_Method As Bevel.ManuFacturingMethod
        Dim strSpiralDirection As String
        Dim SpiralDirection As Bevel.SpiralDirection
        Dim dblTotShaftAngle As Double
        Dim blnNegative As Boolean

        ' strName below is the form field, because this method declares no local of that name.
        If Not blnLegacy Then

            strName = strCustomInfo(Part, vConfigName, False, "Name")
            If strName = "" Then ' get part name from feature
                Dim feat As SW.Feature = Part.FirstFeature
                Try
                    For intCount = 1 To 30
                        feat = feat.GetNextFeature
                        Dim strSketchName As String = feat.GetTypeName
                        If strSketchName = "Revolution" Then
                            strName = feat.Name
                            Exit For
                        End If

                    Next intCount
                Catch ex As Exception

                End Try
            End If

            strTemp = strCustomInfo(Part, vConfigName, False, "Units")
            If strTemp = "mm" Then
                myBevelEdit01.Units = ciUnits.Metric
                myBevelEdit02.Units = ciUnits.Metric
            Else
                myBevelEdit01.Units = ciUnits.Inches
                myBevelEdit02.Units = ciUnits.Inches
            End If

            ' The member with fewer teeth goes into myBevelEdit01; blnBevelPinionActive records
            ' whether the part's own unprefixed values belong to 01. For 30 against 15 teeth, 01
            ' gets 15, 02 gets 30, and the flag is False; equal counts keep the flag True. CInt
            ' throws on empty or non-numeric text.
            Dim pinionTeeth As String = strCustomInfo(Part, vConfigName, False, "Number of Teeth")
            Dim gearTeeth As String = strCustomInfo(Part, vConfigName, False, "mgNumber of Teeth")
            If CInt(pinionTeeth) > CInt(gearTeeth) Then
                myBevelEdit02.intNumberOfTeeth = pinionTeeth
                myBevelEdit01.intNumberOfTeeth = gearTeeth
                blnBevelPinionActive = False
            Else
                myBevelEdit01.intNumberOfTeeth = pinionTeeth
                myBevelEdit02.intNumberOfTeeth = gearTeeth
                blnBevelPinionActive = True
            End If

            strType = strCustomInfo(Part, vConfigName, False, "Bevel Type")
            Bevel = [Enum].Parse(GetType(Bevel.BevelType), strType)
            myBevelEdit01.Bevel_Type = Bevel
            myBevelEdit02.Bevel_Type = Bevel

            strMethod = strCustomInfo(Part, vConfigName, False, "Manufacturing Method")
            Manufacturing_Method = [Enum].Parse(GetType(Bevel.ManuFacturingMethod), strMethod)
            myBevelEdit01.Manufacturing_Method = Manufacturing_Method
            myBevelEdit02.Manufacturing_Method = Manufacturing_Method

            ' Pitch, module and spiral angle are shared by the pair, so the same value is copied
            ' to both objects.
            myBevelEdit01.Diametral_Pitch = strCustomInfo(Part, vConfigName, False, "Diametral Pitch")
            myBevelEdit02.Diametral_Pitch = myBevelEdit01.Diametral_Pitch
            myBevelEdit01.Modular = strCustomInfo(Part, vConfigName, False, "Module")
            myBevelEdit02.Modular = myBevelEdit01.Modular
            myBevelEdit01.Spiral_Angle = strCustomInfo(Part, vConfigName, False, "Spiral Angle")
            myBevelEdit02.Spiral_Angle = myBevelEdit01.Spiral_Angle
            strSpiralDirection = strCustomInfo(Part, vConfigName, False, "Hand of Spiral, Pinion")
            SpiralDirection = [Enum].Parse(GetType(Bevel.SpiralDirection), strSpiralDirection)

            ' The spiral hand is stored only on whichever object holds the part's own values.
            If blnBevelPinionActive Then myBevelEdit01.Spiral_Direction = SpiralDirection Else myBevelEdit02.Spiral_Direction = SpiralDirection

            ' Unprefixed properties describe this part and "mg"-prefixed ones describe its mate,
            ' so the flag decides which object receives each value.
            If blnBevelPinionActive Then

                myBevelEdit01.Backlash = strCustomInfo(Part, vConfigName, False, "Backlash")
                myBevelEdit02.Backlash = strCustomInfo(Part, vConfigName, False, "mgBacklash")
                myBevelEdit01.Face_Width = strCustomInfo(Part, vConfigName, False, "Face Width")
                myBevelEdit02.Face_Width = strCustomInfo(Part, vConfigName, False, "mgFace Width")
                myBevelEdit01.Crown_To_Back = strCustomInfo(Part, vConfigName, False, "CrowntoBack")
                myBevelEdit02.Crown_To_Back = strCustomInfo(Part, vConfigName, False, "mgCrowntoBack")


            Else
                myBevelEdit02.Backlash = strCustomInfo(Part, vConfigName, False, "Backlash")
                myBevelEdit01.Backlash = strCustomInfo(Part, vConfigName, False, "mgBacklash")
                myBevelEdit02.Face_Width = strCustomInfo(Part, vConfigName, False, "Face Width")
                myBevelEdit01.Face_Width = strCustomInfo(Part, vConfigName, False, "mgFace Width")
                myBevelEdit02.Crown_To_Back = strCustomInfo(Part, vConfigName, False, "CrowntoBack")
                myBevelEdit01.Crown_To_Back = strCustomInfo(Part, vConfigName, False, "mgCrowntoBack")
            End If

            ' get TotalShaftAngle

            strTemp = strCustomInfo(Part, vConfigName, False, "Shaft Angle")
            ' The shaft angle overrides myAP.dblSumofPitchAngles only when the negative flag comes
            ' back True and the value lies strictly between -360 and 360; otherwise the existing
            ' sum is kept.
            ExtractDegreeValue(strTemp, dblTotShaftAngle, 4, blnNegative)
            If blnNegative Then
                If dblTotShaftAngle < 360.0 And dblTotShaftAngle > -360.0 Then myAP.dblSumofPitchAngles = dblTotShaftAngle
            End If

            strTemp = strCustomInfo(Part, vConfigName, False, "Lead Crowning Type")
            Dim CrownType As Bevel.Crowning = [Enum].Parse(GetType(Bevel.Crowning), strTemp)
            If blnBevelPinionActive Then myBevelEdit01.Lead_Crowning_Type = CrownType Else myBevelEdit02.Lead_Crowning_Type = CrownType

            strTemp = strCustomInfo(Part, vConfigName, False, "Lead Crowning Drop")
            ' A drop of "n/a" is skipped, leaving the stored drop unchanged.
            If strTemp <> "n/a" Then
                If blnBevelPinionActive Then
                    myBevelEdit01.Lead_Crowning_Drop = strTemp
                Else
                    myBevelEdit02.Lead_Crowning_Drop = strTemp
                End If
            End If
        Else
            ' Legacy bevel parts load no values; only the label is set before the text boxes
            ' refresh.
            Me.txtBevelActivePart.Text = "Legacy GearTrax - cannot update"
        End If

        Me.LoadTextBoxesCurrent()

    End Sub

#End Region

End Class
